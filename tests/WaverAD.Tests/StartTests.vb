''' <summary>
''' Starts the program with the English language file and checks that the main window opens offline
''' and idle, and that texts only that file supplies appear: status lines, info text, page label and
''' bit labels.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheMainWindowWithTheTextsOfTheLanguageFile()
        Prepare(1, "English.kwl")
        Start()
        Assert.True(Running())
        Assert.Equal("Hardware offline", Ui(Function() Main.L_HWStatus.Text))
        Assert.Equal("No operation", Ui(Function() Main.L_Status.Text))
        ' Only the language file sets these texts; the designer leaves them empty.
        Assert.Equal("Waveform generator with two 8-bit interfaces", Ui(Function() Forms.InfoForm.Label2.Text))
        Assert.Equal("Page 1", Ui(Function() PageLabel(0).Text))
        ' Sixteen labels are two interfaces times eight bits.
        Assert.Equal(16, Ui(Function() Main.Controls.OfType(Of Label)().Count(Function(l) l.Text.Contains(".Bit("))))
        Quit()
    End Sub
End Class
