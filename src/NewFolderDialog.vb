'Asks for the name of the new folder; the caller reads txtNewFolder when OK closes the dialog.
Public Class NewFolderDialog

End Class
