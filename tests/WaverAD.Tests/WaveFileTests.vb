''' <summary>
''' Waveform files, clear, swap; and Exit.
''' </summary>
Public Class WaveFileTests

    ' Saves the active page through the Select Interface dialog and the file dialog.
    Private Sub SaveWave(ByVal Datei As String, ByVal Schnittstelle0 As Boolean, ByVal Schnittstelle1 As Boolean)
        ' The save menu opens two dialogs in turn: the first callback ticks the interface boxes
        ' and confirms, and the file-dialog callback supplies the path.
        Drive(Sub() Main.MenuSaveWave.PerformClick(),
              Sub(f)
                  Forms.SaveNachfrage.C_SaveIF1.Checked = Schnittstelle0
                  Forms.SaveNachfrage.C_SaveIF2.Checked = Schnittstelle1
                  Forms.SaveNachfrage.OK_Button.PerformClick()
              End Sub,
              FileName(Function() Main.SaveFileDialog1, Datei))
    End Sub

    ''' <summary>
    ''' Leer is 8192 samples of 128, which is what a cleared interface holds; the tests compare
    ''' against it after clearing or after a one-interface load.
    ''' </summary>
    Private ReadOnly Leer() As Byte = Enumerable.Repeat(CByte(128), 8192).ToArray()

    <Fact>
    Public Sub IxsazaFilesWithOneAndWithTwoInterfacesLoadBackAsTheyWereSaved()
        EnsureStarted()
        NewProject()
        LoadWave(RampCsv("ramp.csv"))
        Assert.Equal(Color.LightGreen, Ui(Function() PageLabel(0).BackColor))
        ' At sample 200 the two interfaces differ (200 and 55), so a swapped or one-sided load
        ' cannot pass by accident.
        Assert.Equal({CByte(200), CByte(55)}, Ui(Function() {Data(0, 0, 200), Data(0, 1, 200)}))
        Ui(Sub()
               PageLabel(0).Text = "Ramp"
               IntF(0, 2).Text = "0.Clock"
           End Sub)
        Dim Vorher0() As Byte = PageData(0, 0), Vorher1() As Byte = PageData(0, 1)
        Dim Beide As String = WorkFile("both.ixsaza"), Eins As String = WorkFile("one.ixsaza")
        SaveWave(Beide, True, True)
        ' Only the second box is ticked, so Eins holds interface 1 alone. In the CSV test, Eine
        ' holds interface 0 alone.
        SaveWave(Eins, False, True)
        Drive(Sub() Main.MenuClearPage.PerformClick())
        LoadWave(Beide)
        Assert.Equal(Vorher0, PageData(0, 0))
        Assert.Equal(Vorher1, PageData(0, 1))
        Assert.Equal({"Ramp", "0.Clock"}, Ui(Function() {PageLabel(0).Text, IntF(0, 2).Text}))
        ' One interface goes to interface 1, unless the display's upper half was clicked.
        Drive(Sub() Main.MenuClearPage.PerformClick())
        ' The lower half is clicked here, so the saved interface returns to interface 1 and
        ' interface 0 stays at Leer.
        RightClickDisplay(10, False)
        LoadWave(Eins)
        Assert.Equal(Vorher1, PageData(0, 1))
        Assert.Equal(Leer, PageData(0, 0))
    End Sub

    <Fact>
    Public Sub CsvFilesWithOneAndWithTwoColumnsLoadBackAsTheyWereSaved()
        EnsureStarted()
        NewProject()
        LoadWave(RampCsv("ramp.csv"))
        Dim Vorher0() As Byte = PageData(0, 0), Vorher1() As Byte = PageData(0, 1)
        Dim Zwei As String = WorkFile("two.csv"), Eine As String = WorkFile("one.csv")
        SaveWave(Zwei, True, True)
        SaveWave(Eine, True, False)
        Drive(Sub() Main.MenuClearPage.PerformClick())
        LoadWave(Zwei)
        Assert.Equal(Vorher0, PageData(0, 0))
        Assert.Equal(Vorher1, PageData(0, 1))
        Drive(Sub() Main.MenuClearPage.PerformClick())
        ' The upper half is clicked, so the one-column CSV loads into interface 0.
        RightClickDisplay(10, True)
        LoadWave(Eine)
        Assert.Equal(Vorher0, PageData(0, 0))
        Assert.Equal(Leer, PageData(0, 1))
    End Sub

    <Fact>
    Public Sub ClearWaveClearPageAndSwapActOnTheActivePage()
        EnsureStarted()
        NewProject()
        SelectPage(2)
        LoadWave(RampCsv("ramp.csv"))
        Dim Vorher0() As Byte = PageData(2, 0), Vorher1() As Byte = PageData(2, 1)
        Drive(Sub() Main.MenuSwapWave.PerformClick())
        Assert.Equal(Vorher1, PageData(2, 0))
        Assert.Equal(Vorher0, PageData(2, 1))
        ' The lower-half click picks interface 1, which Clear Wave then empties while the swapped
        ' data in interface 0 survives.
        RightClickDisplay(10, False)
        Drive(Sub() Main.MenuClearWave.PerformClick())
        Assert.Equal(Leer, PageData(2, 1))
        Assert.Equal(Vorher1, PageData(2, 0))
        Assert.Equal({CByte(128), CByte(128)}, Ui(Function() {DataMin(2, 1), DataMax(2, 1)}))
        ' The page still counts as filled because interface 0 holds data.
        Assert.True(Ui(Function() PageFilled(2)))
        Drive(Sub() Main.MenuClearPage.PerformClick())
        Assert.Equal(Leer, PageData(2, 0))
        Assert.False(Ui(Function() PageFilled(2)))
        ' Clearing the whole page restores the default label: index 2 shows as "Page 3".
        Assert.Equal("Page 3", Ui(Function() PageLabel(2).Text))
        Assert.Equal(Leer, PageData(0, 0))
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramAndTheDevice()
        EnsureStarted()
        ' The handle is read before quitting so that it can be passed to FT_Close afterwards.
        Dim Handle As IntPtr = Ui(Function() FTD2XX.FT_Handle)
        Quit()
        Assert.False(Running())
        ' FT_INVALID_HANDLE: the program has closed the device already.
        Assert.Equal(1, FT_Close(Handle))
    End Sub
End Class
