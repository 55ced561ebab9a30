Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' First start with language and licence, the Options dialog, the Info
''' dialog and renaming a page and a signal.
''' </summary>
Public Class LanguageTests

    ''' <summary>
    ''' Prepare writes or removes this licence value, and the licence dialog sets it: the tests
    ''' expect 1 after Accept and 0 after Deny or a cancelled language dialog.
    ''' </summary>
    Private Function LicenceFlag() As Object
        Return Registry.CurrentUser.OpenSubKey("Software\FenriRo\WaverAD").GetValue("WaverAD12_001")
    End Function

    ' The language dialog offers the .kwl files beside the program, which under the test run is
    ' the test host: the language files are put there for the first start.
    Private Function LanguageFilesBesideTheProgram() As String()
        ' The files are copied, overwriting any left from an earlier run, and their full paths are
        ' returned so the caller can delete them again.
        Dim Ordner As String = Ui(Function() Application.StartupPath)
        Return {"English.kwl", "Deutsch.kwl"}.Select(Function(n)
                                                         Dim Ziel As String = Path.Combine(Ordner, n)
                                                         File.Copy(Path.Combine(AppDir, n), Ziel, True)
                                                         Return Ziel
                                                     End Function).ToArray()
    End Function

    <Fact>
    Public Sub AFirstStartInGermanShowsTheGermanLicenceAndAcceptMakesTheTickedShortcuts()
        ' Quit, then Prepare with Nothing for both, removes the licence value and the options
        ' file, so this start asks for a language and then the licence.
        Quit()
        Prepare(Nothing, Nothing)
        Dim Dateien() As String = LanguageFilesBesideTheProgram()
        ' Both shortcut folders are created and any old WaverAD.lnk is deleted, so the later
        ' checks only see files that this start writes.
        Dim Desktop As String = Path.Combine(Home, "Desktop"), Schnellstart As String = Path.Combine(Home, ".config", "Microsoft", "Internet Explorer", "Quick Launch")
        Directory.CreateDirectory(Desktop)
        Directory.CreateDirectory(Schnellstart)
        File.Delete(Path.Combine(Desktop, "WaverAD.lnk"))
        File.Delete(Path.Combine(Schnellstart, "WaverAD.lnk"))
        Dim Lizenz As String = Nothing
        Try
            ' The answers are taken in order: the language dialog comes first, then the licence
            ' dialog, whose text is kept before Accept closes it.
            Start(Sub(f)
                      Dim L As Language = Forms.Language
                      L.L_Files.SelectedItem = "Deutsch.kwl"
                      L.B_OK.PerformClick()
                  End Sub,
                  Sub(f)
                      Lizenz = Forms.License.T_LicenseText.Text
                      Forms.License.Ch_StartM.Checked = False
                      Forms.License.B_Accept.PerformClick()
                  End Sub)
        Finally
            ' The copied language files are removed even when Start throws.
            Array.ForEach(Dateien, AddressOf File.Delete)
        End Try
        Assert.StartsWith("WaverAD-Lizenz", Lizenz)
        Assert.Equal(1, LicenceFlag())
        ' Index 3 of Options.kwo holds the language file path, the same line that Prepare writes.
        Assert.EndsWith("Deutsch.kwl", File.ReadAllLines(Path.Combine(WorkDir, "Options.kwo"))(3))
        ' The shortcut's Save writes plain Name=Value lines, so the description is found as text
        ' in the file.
        Assert.Contains("Description=FenriRo WaverAD", File.ReadAllText(Path.Combine(Desktop, "WaverAD.lnk")))
        Assert.True(File.Exists(Path.Combine(Schnellstart, "WaverAD.lnk")))
        ' The German menu, status and page texts show that the chosen language was applied.
        Assert.Equal({"Optionen", "Hardware nicht bereit", "Seite 1"}, Ui(Function() {Main.MenuOptions.Text, Main.L_HWStatus.Text, PageLabel(0).Text}))
        ' The German session is ended here, because EnsureStarted would otherwise keep it running
        ' for later tests.
        Quit()
    End Sub

    <Fact>
    Public Sub DenyingTheLicenceOrCancellingTheLanguageEndsTheProgram()
        Quit()
        Prepare(Nothing, Nothing)
        ' The first start takes the preselected language and then denies the licence; the second
        ' start cancels at the language dialog. Each start must end the program and leave the
        ' licence value at 0.
        Start(Click(Function(f) Forms.Language.B_OK), Click(Function(f) Forms.License.B_Deny))
        Assert.False(Running())
        Assert.Equal(0, LicenceFlag())
        Start(Click(Function(f) Forms.Language.B_Cancel))
        Assert.False(Running())
        Assert.Equal(0, LicenceFlag())
    End Sub

    ' Chooses a language file in the Options dialog and leaves it with OK or Cancel.
    Private Sub ChooseLanguage(ByVal Datei As String, ByVal Knopf As Func(Of OptForm, Button))
        ' A left click on the language field opens a file dialog; the full path is typed into it,
        ' and the given button on Options is pressed afterwards.
        Drive(Sub() Main.MenuOptions.PerformClick(),
              Sub(f) LeftClick(Forms.OptForm.T_LFile),
              FileName(Function() Forms.OptForm.OpenFileDialog1, Path.Combine(AppDir, Datei)),
              Sub(f) Knopf(Forms.OptForm).PerformClick())
    End Sub

    <Fact>
    Public Sub TheOptionsDialogSwitchesTheLanguageOnOkOnly()
        EnsureStarted()
        ChooseLanguage("Deutsch.kwl", Function(o) o.OptionOK)
        Assert.Equal({"Optionen", "Hardware nicht bereit", "Keine Aktion"}, Ui(Function() {Main.MenuOptions.Text, Main.L_HWStatus.Text, Main.L_Status.Text}))
        Assert.EndsWith("Deutsch.kwl", File.ReadAllLines(Path.Combine(WorkDir, "Options.kwo"))(3))
        ChooseLanguage("English.kwl", Function(o) o.OptionCancel)
        Assert.Equal("Optionen", Ui(Function() Main.MenuOptions.Text))
        Assert.EndsWith("Deutsch.kwl", File.ReadAllLines(Path.Combine(WorkDir, "Options.kwo"))(3))
        ChooseLanguage("English.kwl", Function(o) o.OptionOK)
        Assert.Equal({"Options", "Hardware offline"}, Ui(Function() {Main.MenuOptions.Text, Main.L_HWStatus.Text}))
    End Sub

    <Fact>
    Public Sub TheInfoDialogShowsTheProgramAndItsVersion()
        EnsureStarted()
        Dim Texte() As String = Nothing
        ' The dialog's texts are read inside the answer because its form can only be reached on
        ' the program's thread.
        Drive(Sub() Main.MenuInfo.PerformClick(), Sub(f)
                                                      Texte = {f.Text, Forms.InfoForm.Label1.Text, Forms.InfoForm.Label2.Text}
                                                      Forms.InfoForm.B_Danke.PerformClick()
                                                  End Sub)
        Assert.Equal({"Info", "WaverAD rel.1.4", "Waveform generator with two 8-bit interfaces"}, Texte)
    End Sub

    <Fact>
    Public Sub APageIsRenamedByRightClickAndASignalByClickingItsLabel()
        EnsureStarted()
        Dim Titel As New List(Of String)
        ' Each answer records the dialog's title together with the current name, then types the
        ' new name and confirms.
        Dim Umbenennen = Function(Name As String) Sub(f As Form)
                                                      Titel.Add(f.Text & ":" & Forms.LabelRename.LabelName.Text)
                                                      Forms.LabelRename.LabelName.Text = Name
                                                      Forms.LabelRename.B_LabOK.PerformClick()
                                                  End Sub
        ' The third page label is renamed through a right click; the signal label comes back with
        ' "1." before the typed name.
        Drive(Sub() Mouse(PageLabel(2), "MouseClick", MouseButtons.Right, 3, 3), Umbenennen("Sine"))
        Drive(Sub() LeftClick(IntF(1, 3)), Umbenennen("Clock"))
        Assert.Equal({"Rename Page Label:Page 3", "Rename Signal Label:Bit(3)"}, Titel)
        Assert.Equal({"Sine", "1.Clock"}, Ui(Function() {PageLabel(2).Text, IntF(1, 3).Text}))
    End Sub
End Class
