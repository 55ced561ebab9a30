''' <summary>
''' MainForm uses its default instance as the dialog for renaming labels.
''' </summary>
Public Class LabelRename
End Class
