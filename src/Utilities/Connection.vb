Namespace Utilities

    ''' <summary>
    ''' One FTP connection of the main window: the server (host and folder), user and password.
    ''' </summary>
    Public Class Connection
        Public Property Server As String
        Public Property User As String
        Public Property Pass As String

        Public Sub New(ByVal server As String, ByVal user As String, ByVal pass As String)
            Me.Server = server
            Me.User = user
            Me.Pass = pass
        End Sub
    End Class

End Namespace
