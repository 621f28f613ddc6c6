Imports System.IO

Namespace IconHandler

    Public Enum IconSize
        ''' <summary>32 by 32 pixels.</summary>
        Large
        ''' <summary>16 by 16 pixels.</summary>
        Small
    End Enum

    ''' <summary>
    ''' The icon this machine shows for a kind of file, found through the managed
    ''' Icon.ExtractAssociatedIcon on an empty temporary file with that extension (there is no
    ''' shell32 under Mono, where every kind gets the system's generic icon). A Module, so that
    ''' both IconHandler.IconHandler.IconFromExtension and, where FtpUpgradeKit.IconHandler is
    ''' imported, IconHandler.IconFromExtension reach it.
    ''' </summary>
    Public Module IconHandler

        Private ReadOnly lockTemp As New Object

        ''' <summary>extension may come with or without its dot: ".mp3" and "mp3" are the same.</summary>
        Public Function IconFromExtension(ByVal extension As String, ByVal size As IconSize) As Icon
            If extension Is Nothing Then
                extension = String.Empty
            End If
            If extension <> String.Empty AndAlso Not extension.StartsWith(".") Then
                extension = "." & extension
            End If

            Dim associated As Icon
            ' The icon passes run on several threads, and they share the temporary file's name.
            SyncLock lockTemp
                Dim tempFile As String = Path.Combine(Path.GetTempPath(), "IconHandler" & extension)
                File.WriteAllBytes(tempFile, New Byte() {})
                Try
                    associated = Icon.ExtractAssociatedIcon(tempFile)
                Finally
                    File.Delete(tempFile)
                End Try
            End SyncLock

            Dim pixels As Integer = 32
            If size = IconSize.Small Then
                pixels = 16
            End If
            Using bmp As New Bitmap(associated.ToBitmap(), pixels, pixels)
                Return Icon.FromHandle(bmp.GetHicon())
            End Using
        End Function

    End Module

End Namespace
