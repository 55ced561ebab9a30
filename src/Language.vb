Public Class Language

    ''' <summary>
    ''' Offers the language files beside the program; the first one is preselected.
    ''' </summary>
    Private Sub Language_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        L_Files.Items.Clear()
        For Each Datei As String In IO.Directory.GetFiles(Application.StartupPath, "*.kwl")
            L_Files.Items.Add(IO.Path.GetFileName(Datei))
        Next
        If L_Files.Items.Count > 0 Then L_Files.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The chosen file becomes OpStrings(0), which MainForm_Load writes to the options file.
    ''' </summary>
    Private Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        If L_Files.SelectedIndex >= 0 Then OpStrings(0) = IO.Path.Combine(Application.StartupPath, L_Files.SelectedItem)
    End Sub
End Class
