'Asks before the selected folder is deleted: OK deletes it, Cancel keeps it.
Public Class DeleteFolderDialog

End Class
