''' <summary>
''' Stand-in for the Windows Script Host shell object (WScript.Shell, a COM component that can't be
''' had here), found by CreateObject("WScript.Shell") through its ProgId. It holds only what
''' MainForm_Load calls: CreateShortcut, and the shortcut's TargetPath, WorkingDirectory,
''' Description, WindowStyle and Save. Save writes the shortcut file at its path as plain text,
''' one "Name=Value" line per field.
''' </summary>
<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshShortcut
    Public ReadOnly Property FullName As String
    Public Property TargetPath As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Description As String = ""
    Public Property WindowStyle As Integer = 1

    Public Sub New(ByVal PathLink As String)
        FullName = PathLink
    End Sub

    Public Sub Save()
        IO.File.WriteAllLines(FullName, New String() {"[Shortcut]", "TargetPath=" & TargetPath,
            "WorkingDirectory=" & WorkingDirectory, "Description=" & Description, "WindowStyle=" & WindowStyle})
    End Sub
End Class
