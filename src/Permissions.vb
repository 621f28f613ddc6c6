' Lets the user view and edit a remote file's or folder's permissions as nine check boxes plus a
' running numeric total. On load it reads the shared strPermFormat, strFFname and strWEBname,
' ticks boxes from the permission text and adds each ticked box's Tag to txtNumValue. Toggle
' handlers are attached afterwards, so each later change adds or subtracts one Tag. OK stores the
' total in the shared intCommand; Cancel leaves it untouched.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms

Public Class Permissions

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The value parsed here equals the sum of Tags over all ticked boxes.
        intCommand = Integer.Parse(txtNumValue.Text)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Permissions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With an empty format no box is ticked and the total text stays as it was.
        If strPermFormat <> String.Empty Then
            lblFormat.Text = strPermFormat
            AssignPermissionsToCheckBoxes()
        End If

        lblFFname.Text = strFFname
        lblServerAddress.Text = strWEBname

        Dim strExtension As String = String.Empty
        ' The extension runs from the last dot to the end and keeps the dot, e.g. "notes.txt"
        ' gives ".txt". A name without a dot gets the folder icon.
        If lblFFname.Text.Contains(".") Then
            strExtension = lblFFname.Text.Substring(lblFFname.Text.LastIndexOf("."), lblFFname.Text.Length - lblFFname.Text.LastIndexOf("."))
            pbIcon.Image = IconHandler.IconHandler.IconFromExtension(strExtension, IconHandler.IconSize.Large).ToBitmap
        Else
            pbIcon.Image = New Bitmap(My.Resources.folder)
        End If

        ' Handlers are attached only after the initial ticking; attached earlier, each tick would
        ' add its Tag a second time.
        addHandlerToAllCheckBoxes()

    End Sub

    ''' <summary>
    ''' strPermFormat is read as owner, group and world r/w/x triples at positions 0 to 8, so it
    ''' needs at least nine characters. Any other character, such as "-", leaves that box clear. For
    ''' "rw-r--r--" the owner read, owner write, group read and world read boxes are ticked, and
    ''' their four Tags are added.
    ''' </summary>
    Private Sub AssignPermissionsToCheckBoxes()
        Dim strOwnerRead As String = strPermFormat.Substring(0, 1)
        If strOwnerRead = "r" Then
            chkOwnerRead.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkOwnerRead.Tag.ToString)
        End If

        Dim strOwnerWrite As String = strPermFormat.Substring(1, 1)
        If strOwnerWrite = "w" Then
            chkOwnerWrite.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkOwnerWrite.Tag.ToString)
        End If

        Dim strOwnerExecute As String = strPermFormat.Substring(2, 1)
        If strOwnerExecute = "x" Then
            chkOwnerExecute.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkOwnerExecute.Tag.ToString)
        End If


        Dim strGroupRead As String = strPermFormat.Substring(3, 1)
        If strGroupRead = "r" Then
            chkGroupRead.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkGroupRead.Tag.ToString)
        End If


        Dim strGroupWrite As String = strPermFormat.Substring(4, 1)
        If strGroupWrite = "w" Then
            chkGroupWrite.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkGroupWrite.Tag.ToString)
        End If


        Dim strGroupExecute As String = strPermFormat.Substring(5, 1)
        If strGroupExecute = "x" Then
            chkGroupExecute.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkGroupExecute.Tag.ToString)
        End If


        Dim strWorldRead As String = strPermFormat.Substring(6, 1)
        If strWorldRead = "r" Then
            chkWorldRead.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkWorldRead.Tag.ToString)
        End If


        Dim strWorldWrite As String = strPermFormat.Substring(7, 1)
        If strWorldWrite = "w" Then
            chkWorldWrite.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkWorldWrite.Tag.ToString)
        End If


        Dim strWorldExecute As String = strPermFormat.Substring(8, 1)
        If strWorldExecute = "x" Then
            chkWorldExecute.Checked = True
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(chkWorldExecute.Tag.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Only direct children of top-level GroupControls whose type is exactly CheckEdit are wired.
    ''' Other check boxes never change the total.
    ''' </summary>
    Private Sub addHandlerToAllCheckBoxes()
        For Each ctl As Control In Me.Controls
            If ctl.GetType Is GetType(GroupControl) Then
                For Each gctl As Control In ctl.Controls
                    If gctl.GetType Is GetType(CheckEdit) Then
                        Dim chk As CheckEdit = DirectCast(gctl, CheckEdit)
                        AddHandler chk.CheckedChanged, AddressOf chksCheckedChanged
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adding on tick and subtracting on untick keeps the total equal to the sum of the ticked
    ''' boxes' Tags.
    ''' </summary>
    Private Sub chksCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If DirectCast(sender, CheckEdit).Checked Then
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) + Integer.Parse(DirectCast(sender, CheckEdit).Tag.ToString)
        Else
            txtNumValue.Text = Integer.Parse(txtNumValue.Text) - Integer.Parse(DirectCast(sender, CheckEdit).Tag.ToString)
        End If
    End Sub

End Class
