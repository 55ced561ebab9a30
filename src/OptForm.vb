''' <summary>
''' Fills three option text boxes by clicking them: one opens a .kwl file picker in the program
''' folder, and the other two share one folder picker. Each writes the chosen path into the clicked
''' box, and a cancelled dialog leaves the box unchanged.
''' </summary>
Public Class OptForm

    Private Sub T_LFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_LFile.Click

        With Me.OpenFileDialog1
            .Filter = Text_LanguageFile & " (*.kwl)|*.kwl"
            .FilterIndex = 1
            .InitialDirectory = Application.StartupPath
            .Title = Text_LanguageFile
            .FileName = ""
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.T_LFile.Text = .FileName
            End If
        End With

    End Sub

    Private Sub T_WaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_WaveDir.Click

        With Me.FolderBrowserDialog1
            .ShowNewFolderButton = True
            'Is there a Selected Path?

            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.T_WaveDir.Text = .SelectedPath
            End If
        End With

    End Sub

    Private Sub T_ProjDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_ProjDir.Click

        ' This is the same dialog object as the wave folder picker, so it opens at whichever
        ' folder was chosen last in either box.
        With Me.FolderBrowserDialog1
            .ShowNewFolderButton = True
            'Is there a Selected Path?
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.T_ProjDir.Text = .SelectedPath
            End If
        End With

    End Sub

End Class
