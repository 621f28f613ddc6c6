'Asks before the selected file is deleted: OK deletes it, Cancel keeps it.
Public Class DeleteFileDialog

End Class
