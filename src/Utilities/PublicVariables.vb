Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports MySql.Data.MySqlClient

Namespace Utilities

    ''' <summary>
    ''' What the login window learns about the member, the database objects the forms share, and the
    ''' values FTPClient hands to the Permissions dialog.
    ''' </summary>
    Public Module PublicVariables

#Region "Member"
        Public Customer_ID As Integer
        Public CustomerFullName As String = String.Empty
        Public CustomerNickName As String = String.Empty
        Public CustomerUserName As String = String.Empty
        Public CustomerPassword As String = String.Empty
        Public CustomerEmail As String = String.Empty
        Public CustomerBanned As Byte
        Public CustomerPermitLevel As Byte
        Public CustomerRememberMe As Byte
        Public EncryptionKEY As String = String.Empty
        Public ApplicationName As String = String.Empty
        Public CustomerUniqueID As String = String.Empty
        Public CustomerUpgrade As String = String.Empty
        Public CustomerCompany As String = String.Empty
        Public CustomerLogo As String = String.Empty
        Public ProductDescription As String = String.Empty
        Public CurrentLanguage As String = String.Empty
#End Region

#Region "Database"
        Public mysqlcon As New MySqlConnection(My.Settings.ConnectionString)
        Public cmd As MySqlCommand
        Public objread As MySqlDataReader
        Public da As MySqlDataAdapter
        Public strSQL As String = String.Empty

        ''' <summary>
        ''' Runs sql on mysqlcon. An open connection is used as it is; a closed one is opened for
        ''' the statement and closed again.
        ''' </summary>
        Public Sub Inserting(ByVal sql As String)
            Dim wasClosed As Boolean = (mysqlcon.State = ConnectionState.Closed)
            If wasClosed Then
                mysqlcon.Open()
            End If
            Try
                cmd = New MySqlCommand(sql, mysqlcon)
                cmd.ExecuteNonQuery()
            Finally
                If wasClosed Then
                    mysqlcon.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' True when there is a network to reach the members database over: for a database on this
        ''' machine (localhost, 127.0.0.1, ::1) the loopback interface, otherwise any interface that
        ''' is up.
        ''' </summary>
        Public Function IsConnectionAvailable() As Boolean
            Dim host As String = mysqlcon.DataSource
            Dim address As IPAddress = Nothing
            If String.Compare(host, "localhost", True) = 0 OrElse (IPAddress.TryParse(host, address) AndAlso IPAddress.IsLoopback(address)) Then
                For Each ni As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    ' Mono reports the loopback interface as Unknown rather than Up.
                    If ni.NetworkInterfaceType = NetworkInterfaceType.Loopback AndAlso ni.OperationalStatus <> OperationalStatus.Down Then
                        Return True
                    End If
                Next
                Return False
            End If
            Return NetworkInterface.GetIsNetworkAvailable()
        End Function
#End Region

#Region "Saved choices"
        ''' <summary>
        ''' The language code SaveLanguage wrote to Language.txt beside the program, or "en".
        ''' </summary>
        Public Function findLanguage() As String
            Return ReadSaved("Language.txt", "en")
        End Function

        ''' <summary>
        ''' The skin name SaveLookAndFeel wrote to Skin.txt beside the program, or "Black", the
        ''' skin the main window is designed with.
        ''' </summary>
        Public Function findLookAndFeel() As String
            Return ReadSaved("Skin.txt", "Black")
        End Function

        Private Function ReadSaved(ByVal fileName As String, ByVal defaultValue As String) As String
            Dim filePath As String = Path.Combine(Application.StartupPath, fileName)
            If File.Exists(filePath) Then
                Dim saved As String = File.ReadAllText(filePath).Trim()
                If saved <> String.Empty Then
                    Return saved
                End If
            End If
            Return defaultValue
        End Function
#End Region

#Region "Permissions dialog"
        ''' <summary>The selected remote file's name.</summary>
        Public strFFname As String = String.Empty
        ''' <summary>The selected remote file's rights as the remote list shows them, e.g. "rw-r--r--".</summary>
        Public strPermFormat As String = String.Empty
        ''' <summary>The selected tab's server.</summary>
        Public strWEBname As String = String.Empty
        ''' <summary>The new mode the dialog returns, its decimal digits being the octal digits (644).</summary>
        Public intCommand As Integer
#End Region

    End Module

End Namespace
