<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Permissions
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Permissions))
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.chkOwnerExecute = New DevExpress.XtraEditors.CheckEdit
        Me.chkOwnerWrite = New DevExpress.XtraEditors.CheckEdit
        Me.chkOwnerRead = New DevExpress.XtraEditors.CheckEdit
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.chkGroupExecute = New DevExpress.XtraEditors.CheckEdit
        Me.chkGroupRead = New DevExpress.XtraEditors.CheckEdit
        Me.chkGroupWrite = New DevExpress.XtraEditors.CheckEdit
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl
        Me.chkWorldExecute = New DevExpress.XtraEditors.CheckEdit
        Me.chkWorldRead = New DevExpress.XtraEditors.CheckEdit
        Me.chkWorldWrite = New DevExpress.XtraEditors.CheckEdit
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtNumValue = New DevExpress.XtraEditors.TextEdit
        Me.lblFFname = New System.Windows.Forms.Label
        Me.pbIcon = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblServerAddress = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblFormat = New System.Windows.Forms.Label
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.chkOwnerExecute.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOwnerWrite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOwnerRead.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.chkGroupExecute.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGroupRead.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGroupWrite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.chkWorldExecute.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWorldRead.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWorldWrite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.chkOwnerExecute)
        Me.GroupControl1.Controls.Add(Me.chkOwnerWrite)
        Me.GroupControl1.Controls.Add(Me.chkOwnerRead)
        Me.GroupControl1.Location = New System.Drawing.Point(13, 176)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(87, 134)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "Owner"
        '
        'chkOwnerExecute
        '
        Me.chkOwnerExecute.Location = New System.Drawing.Point(5, 99)
        Me.chkOwnerExecute.Name = "chkOwnerExecute"
        Me.chkOwnerExecute.Properties.Caption = "Execute"
        Me.chkOwnerExecute.Size = New System.Drawing.Size(75, 18)
        Me.chkOwnerExecute.TabIndex = 0
        Me.chkOwnerExecute.Tag = "100"
        '
        'chkOwnerWrite
        '
        Me.chkOwnerWrite.Location = New System.Drawing.Point(5, 67)
        Me.chkOwnerWrite.Name = "chkOwnerWrite"
        Me.chkOwnerWrite.Properties.Caption = "Write"
        Me.chkOwnerWrite.Size = New System.Drawing.Size(75, 18)
        Me.chkOwnerWrite.TabIndex = 0
        Me.chkOwnerWrite.Tag = "200"
        '
        'chkOwnerRead
        '
        Me.chkOwnerRead.Location = New System.Drawing.Point(5, 35)
        Me.chkOwnerRead.Name = "chkOwnerRead"
        Me.chkOwnerRead.Properties.Caption = "Read"
        Me.chkOwnerRead.Size = New System.Drawing.Size(75, 18)
        Me.chkOwnerRead.TabIndex = 0
        Me.chkOwnerRead.Tag = "400"
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.chkGroupExecute)
        Me.GroupControl2.Controls.Add(Me.chkGroupRead)
        Me.GroupControl2.Controls.Add(Me.chkGroupWrite)
        Me.GroupControl2.Location = New System.Drawing.Point(109, 176)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(87, 134)
        Me.GroupControl2.TabIndex = 0
        Me.GroupControl2.Text = "Group"
        '
        'chkGroupExecute
        '
        Me.chkGroupExecute.Location = New System.Drawing.Point(7, 99)
        Me.chkGroupExecute.Name = "chkGroupExecute"
        Me.chkGroupExecute.Properties.Caption = "Execute"
        Me.chkGroupExecute.Size = New System.Drawing.Size(75, 18)
        Me.chkGroupExecute.TabIndex = 0
        Me.chkGroupExecute.Tag = "10"
        '
        'chkGroupRead
        '
        Me.chkGroupRead.Location = New System.Drawing.Point(7, 35)
        Me.chkGroupRead.Name = "chkGroupRead"
        Me.chkGroupRead.Properties.Caption = "Read"
        Me.chkGroupRead.Size = New System.Drawing.Size(75, 18)
        Me.chkGroupRead.TabIndex = 0
        Me.chkGroupRead.Tag = "40"
        '
        'chkGroupWrite
        '
        Me.chkGroupWrite.Location = New System.Drawing.Point(7, 67)
        Me.chkGroupWrite.Name = "chkGroupWrite"
        Me.chkGroupWrite.Properties.Caption = "Write"
        Me.chkGroupWrite.Size = New System.Drawing.Size(75, 18)
        Me.chkGroupWrite.TabIndex = 0
        Me.chkGroupWrite.Tag = "20"
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.chkWorldExecute)
        Me.GroupControl3.Controls.Add(Me.chkWorldRead)
        Me.GroupControl3.Controls.Add(Me.chkWorldWrite)
        Me.GroupControl3.Location = New System.Drawing.Point(205, 176)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(87, 134)
        Me.GroupControl3.TabIndex = 0
        Me.GroupControl3.Text = "World"
        '
        'chkWorldExecute
        '
        Me.chkWorldExecute.Location = New System.Drawing.Point(7, 99)
        Me.chkWorldExecute.Name = "chkWorldExecute"
        Me.chkWorldExecute.Properties.Caption = "Execute"
        Me.chkWorldExecute.Size = New System.Drawing.Size(75, 18)
        Me.chkWorldExecute.TabIndex = 0
        Me.chkWorldExecute.Tag = "1"
        '
        'chkWorldRead
        '
        Me.chkWorldRead.Location = New System.Drawing.Point(7, 35)
        Me.chkWorldRead.Name = "chkWorldRead"
        Me.chkWorldRead.Properties.Caption = "Read"
        Me.chkWorldRead.Size = New System.Drawing.Size(75, 18)
        Me.chkWorldRead.TabIndex = 0
        Me.chkWorldRead.Tag = "4"
        '
        'chkWorldWrite
        '
        Me.chkWorldWrite.Location = New System.Drawing.Point(7, 67)
        Me.chkWorldWrite.Name = "chkWorldWrite"
        Me.chkWorldWrite.Properties.Caption = "Write"
        Me.chkWorldWrite.Size = New System.Drawing.Size(75, 18)
        Me.chkWorldWrite.TabIndex = 0
        Me.chkWorldWrite.Tag = "2"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(13, 327)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(132, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(160, 327)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(132, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(160, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Only aplicable for UNIX *"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Numeric value"
        '
        'txtNumValue
        '
        Me.txtNumValue.EditValue = "0"
        Me.txtNumValue.Location = New System.Drawing.Point(91, 140)
        Me.txtNumValue.Name = "txtNumValue"
        Me.txtNumValue.Properties.Mask.EditMask = "000"
        Me.txtNumValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtNumValue.Size = New System.Drawing.Size(63, 20)
        Me.txtNumValue.TabIndex = 6
        '
        'lblFFname
        '
        Me.lblFFname.AutoSize = True
        Me.lblFFname.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFFname.Location = New System.Drawing.Point(78, 36)
        Me.lblFFname.Name = "lblFFname"
        Me.lblFFname.Size = New System.Drawing.Size(78, 14)
        Me.lblFFname.TabIndex = 8
        Me.lblFFname.Text = "Label1.mp3"
        '
        'pbIcon
        '
        Me.pbIcon.Location = New System.Drawing.Point(13, 12)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(57, 61)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbIcon.TabIndex = 7
        Me.pbIcon.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Web site:"
        '
        'lblServerAddress
        '
        Me.lblServerAddress.AutoSize = True
        Me.lblServerAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerAddress.Location = New System.Drawing.Point(76, 102)
        Me.lblServerAddress.Name = "lblServerAddress"
        Me.lblServerAddress.Size = New System.Drawing.Size(37, 13)
        Me.lblServerAddress.TabIndex = 4
        Me.lblServerAddress.Text = "www."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(10, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(282, 1)
        Me.Label5.TabIndex = 9
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormat.Location = New System.Drawing.Point(232, 13)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(0, 13)
        Me.lblFormat.TabIndex = 10
        '
        'Permissions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 362)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFFname)
        Me.Controls.Add(Me.pbIcon)
        Me.Controls.Add(Me.txtNumValue)
        Me.Controls.Add(Me.lblServerAddress)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupControl3)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GroupControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(310, 394)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(310, 394)
        Me.Name = "Permissions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Permissions"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.chkOwnerExecute.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOwnerWrite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOwnerRead.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        CType(Me.chkGroupExecute.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGroupRead.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGroupWrite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.chkWorldExecute.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWorldRead.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWorldWrite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkOwnerExecute As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkOwnerWrite As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkOwnerRead As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkGroupExecute As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkGroupRead As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkGroupWrite As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkWorldExecute As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkWorldRead As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkWorldWrite As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNumValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblFFname As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblServerAddress As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblFormat As System.Windows.Forms.Label
End Class
