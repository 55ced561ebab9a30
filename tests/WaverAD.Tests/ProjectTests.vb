Imports System.IO

''' <summary>
''' A new project, and a project saved and loaded back; the files that are refused.
''' </summary>
Public Class ProjectTests

    ' What a project holds, as the program shows it.
    Private Function Zustand() As String()
        ' Runs on the UI thread and returns the project as strings so two snapshots compare
        ' element by element with Assert.Equal. It takes window size, view range, active page,
        ' cursors, sticky flags, every mode box, knob and offset values and the control count,
        ' then each page's label, interface texts, fill flag and samples, then each user control's
        ' settings.
        Return Ui(Function()
                      Dim M = Main
                      Dim Liste As New List(Of String) From {M.Width, M.Height, AnzVon, AnzBis, ActivePage, CursorIdx(0), CursorIdx(1), Sticky(0).Checked, Sticky(1).Checked,
                          M.C_Interface0.Checked, M.C_Interface1.Checked, M.R_Digital.Checked, M.R_33.Checked, M.R_Single.Checked, M.R_Step.Checked, M.R_Manuell.Checked, M.C_Sequenced.Checked,
                          M.TrackOff.Value, M.DrehAmp.Value, M.DrehFreq.Value, M.C_FreqSelect.SelectedIndex, AnzCtrl}
                      For p = 0 To 7
                          Liste.Add(PageLabel(p).Text & "|" & IntF(0, p).Text & "|" & IntF(1, p).Text & "|" & PageFilled(p))
                          For s = 0 To 1
                              ' Every 97th sample (0, 97, … 8148, 85 values per channel) spans the
                              ' whole page while keeping the snapshot short.
                              Liste.Add(String.Join(",", Enumerable.Range(0, 8192).Where(Function(i) i Mod 97 = 0).Select(Function(i) DataSet(p, s, i))))
                          Next
                      Next
                      For c = 0 To AnzCtrl - 1
                          ' Each entry records the group box position, so a move lost on reload
                          ' shows. It also records the drop-down entries joined, so a list control
                          ' must come back with its items.
                          Liste.Add(String.Join("|", GBox(c).Text, GBox(c).Left, GBox(c).Top, Lbl(c).Text, UserCtrl(c).Typ, UserCtrl(c).AByte, UserCtrl(c).ButVal, UserCtrl(c).MaxDVal, UserCtrl(c).MinDVal, CtrlD(c).Minimum, CtrlD(c).Maximum, String.Join(",", CtrlC(c).Items.Cast(Of String))))
                      Next
                      Return Liste.Select(Function(x) CStr(x)).ToArray()
                  End Function)
    End Function

    ' A project with something changed in every part it holds.
    Private Sub Fill()
        ' Starting from New makes every change below a departure from the defaults that the second
        ' test checks. The ramp goes to page 0, which New makes active, and again to page 5 after
        ' selecting it.
        NewProject()
        LoadWave(RampCsv("ramp.csv"))
        SelectPage(5)
        LoadWave(RampCsv("ramp.csv"))
        Drive(Sub() Main.MenuSwapWave.PerformClick())
        ' The Add dialog stays open after B_Add, so one session adds two controls: the default
        ' type with address 30, default 70 and units mV, then type 2 with two list rows. Both are
        ' set before f.Close().
        Drive(Sub() Main.MenuAddControl.PerformClick(), Sub(f)
                                                            Forms.AddControl.T_AByte.Value = 30
                                                            Forms.AddControl.T_StdDat.Value = 70
                                                            Forms.AddControl.T_Units.Text = "mV"
                                                            Forms.AddControl.B_Add.PerformClick()
                                                            Forms.AddControl.C_ControlSelect.SelectedIndex = 2
                                                            Forms.AddControl.DataGridView.Rows.Add("Low", "7")
                                                            Forms.AddControl.DataGridView.Rows.Add("High", "9")
                                                            Forms.AddControl.B_Add.PerformClick()
                                                            f.Close()
                                                        End Sub)
        ' The right click at x=200 comes before the zoom-in below, so the saved view is a zoomed
        ' range away from the default 0..8191.
        RightClickDisplay(200, True)
        ' Each value here differs from its default after New: offset 30, amplitude 63, frequency
        ' 121, selection 4, R_Manuell ticked. A lost field on reload therefore changes the
        ' snapshot.
        Ui(Sub()
               Main.Width = 900
               Main.Height = 700
               PageLabel(5).Text = "Sine"
               IntF(0, 1).Text = "0.Data"
               IntF(1, 7).Text = "1.Clock"
               Main.MenuZoomIn.PerformClick()
               Sticky(1).Checked = True
               ' With cursor 1 sticky, this click moves cursor 0 to x=120.
               LeftClick(Main.Anzeige, 120, 20)
               Main.C_Interface0.Checked = True
               Main.R_Digital.Checked = True
               Main.R_33.Checked = True
               Main.R_Single.Checked = True
               Main.R_Extern.Checked = True
               Main.C_Sequenced.Checked = True
               Scroll(Main.TrackOff, 40)
               Main.DrehAmp.Value = 20
               Main.DrehFreq.Value = 50
               Main.C_FreqSelect.SelectedIndex = 7
           End Sub)
    End Sub

    <Fact>
    Public Sub AProjectSavedAndLoadedBackShowsEverythingAsItWas()
        ' Snapshot, save, reset, then load. The NotEqual after the reset shows that the final
        ' Equal is not met by a project that never changed.
        EnsureStarted()
        Fill()
        Dim Vorher() As String = Zustand()
        Dim Datei As String = WorkFile("project.kwp")
        ' The handlers after the click are applied in turn to the windows it opens. FileName
        ' answers the save dialog with the work file path.
        Drive(Sub() Main.MenuProjectSave.PerformClick(), FileName(Function() Main.SaveFileDialog1, Datei))
        NewProject()
        Assert.NotEqual(Vorher, Zustand())
        Drive(Sub() Main.MenuProjectLoad.PerformClick(), FileName(Function() Main.OpenFileDialog1, Datei))
        Assert.Equal(Vorher, Zustand())
        ' The loaded project holds user controls, so the console is shown again.
        Assert.True(Ui(Function() Forms.User_Console.Visible))
    End Sub

    <Fact>
    Public Sub NewProjectResetsPagesLabelsViewSettingsAndUserControls()
        EnsureStarted()
        Fill()
        NewProject()
        ' After New the view covers 0..8191 (8192 samples). CursorIdx(1) is 8191.999, just under
        ' 8192, so it marks the last sample.
        Assert.Equal({"0", "8191", "8192", "0", "0", "8191.999", "False", "False"}, Ui(Function() New String() {AnzVon, AnzBis, AnzRange, ActivePage, CursorIdx(0), CursorIdx(1), Sticky(0).Checked, Sticky(1).Checked}))
        Assert.Equal({"Page 6", "0.Bit(1)", "1.Bit(7)"}, Ui(Function() {PageLabel(5).Text, IntF(0, 1).Text, IntF(1, 7).Text}))
        Assert.Equal({False, False, True, True, True, False, True}, Ui(Function() {Main.C_Interface0.Checked, Main.C_Interface1.Checked, Main.R_Analog.Checked, Main.R_33.Checked, Main.R_Continuous.Checked, Main.C_Sequenced.Checked, Main.R_Manuell.Checked}))
        Assert.Equal({30, 63, 121, 4}, Ui(Function() {Main.TrackOff.Value, CInt(Main.DrehAmp.Value), CInt(Main.DrehFreq.Value), Main.C_FreqSelect.SelectedIndex}))
        ' Sample 100 stands for the page: every page is unfilled and both channels sit at 128, the
        ' middle of a byte.
        Assert.True(Ui(Function() Enumerable.Range(0, 8).All(Function(p) Not PageFilled(p) AndAlso DataSet(p, 0, 100) = 128 AndAlso DataSet(p, 1, 100) = 128)))
        Assert.Equal(0, Ui(Function() CInt(AnzCtrl)))
        Assert.False(Ui(Function() Forms.User_Console.Visible))
        ' The full view can only be zoomed in.
        Assert.True(Ui(Function() Main.MenuZoomIn.Enabled AndAlso Not Main.MenuZoomOut.Enabled))
        ' Interface 0 ticked after New brings back the start's offset, not the old project's.
        Ui(Sub()
               Main.C_Interface0.Checked = True
               Scroll(Main.TrackOff, 50)
           End Sub)
        NewProject()
        Ui(Sub() Main.C_Interface0.Checked = True)
        ' Interface 0, ticked after the second New, restores offset 30 and not the 50 set before.
        Assert.Equal(30, Ui(Function() Main.TrackOff.Value))
        ' The program instance is shared between tests, so each test ends with a fresh project.
        NewProject()
    End Sub

    <Fact>
    Public Sub FilesWithAWrongHeaderOrANewerVersionAreRefused()
        EnsureStarted()
        NewProject()
        ' Add takes a type index and an address byte; here it adds a type 0 control at address 40
        ' with defaults.
        Add(0, 40, Sub(A)
                   End Sub)
        Dim Texte As New List(Of String)
        ' Writes a four-line file whose first line is the header under test. The version and tag
        ' before the text decide the outcome.
        Dim Datei = Function(Name As String, Kopf As String)
                        Dim Pfad As String = WorkFile(Name)
                        File.WriteAllLines(Pfad, {Kopf, "Do not modify", "1Page", "x"})
                        Return Pfad
                    End Function
        ' The tag differs from the wave-file one, so "File not valid". In the next call the tag
        ' matches but version 2.0 gives the newer-version message.
        LoadWave(Datei("wrong.ixsaza", "1.0:WAV-WaverAD WaveForm File"), Message(Texte))
        LoadWave(Datei("newer.ixsaza", "2.0:IXSAZA-WaverAD WaveForm File"), Message(Texte))
        ' The same pair for project files. The four messages arrive in the order of the loads.
        For Each Pfad In {Datei("wrong.kwp", "1.0:ALVEDOR-WaverAD Project File"), Datei("newer.kwp", "2.0:KWP-WaverAD Project File")}
            Drive(Sub() Main.MenuProjectLoad.PerformClick(), FileName(Function() Main.OpenFileDialog1, Pfad), Message(Texte))
        Next
        Dim Neuer As String = "File is for a newer SW-version. Please consider installing the latest Waver Software."
        Assert.Equal({"File not valid", Neuer, "File not valid", Neuer}, Texte)
        ' A refused file leaves the open project untouched: page 0 stays empty and keeps its name.
        Assert.False(Ui(Function() PageFilled(0)))
        Assert.Equal("Page 1", Ui(Function() PageLabel(0).Text))
        ' The open project's user control stays on the console.
        Assert.True(Ui(Function() AnzCtrl = 1 AndAlso GBox(0).Parent Is Forms.User_Console AndAlso Forms.User_Console.Visible))
    End Sub
End Class
