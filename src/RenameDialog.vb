'Asks for the new name of a folder (RenameDialog) or of a file (RenameFileDialog); the caller reads txtNewName
'when OK closes the dialog.
Public Class RenameDialog

End Class

Public Class RenameFileDialog
    Inherits RenameDialog

End Class
