'Asks before the selected folder is deleted: the file's dialog with the folder's texts. OK deletes it,
'Cancel keeps it.
Public Class DeleteFolderDialog
    Inherits DeleteFileDialog

    Public Sub New()
        Text = "Delete folder"
        LabelControl1.Text = "Delete the selected folder from the server?"
    End Sub
End Class
