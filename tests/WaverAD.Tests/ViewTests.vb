''' <summary>
''' The view, the settings with the registers they send, and the FFT window.
''' </summary>
Public Class ViewTests

    ''' <summary>
    ''' First sample, last sample and width of the view.
    ''' </summary>
    Private Function Ansicht() As Integer()
        Return Ui(Function() {AnzVon, AnzBis, AnzRange})
    End Function

    <Fact>
    Public Sub ZoomKeepsTheViewInsideThePage()
        EnsureStarted()
        NewProject()
        Dim Breite As Integer = Ui(Function() Main.Anzeige.Width)
        ' A right click near the right edge, then two zoom-ins halve 8192 to 4096 and then 2048.
        ' The range cannot pass 8191, so it ends there and starts at 6144.
        RightClickDisplay(Breite - 20, True)
        Ui(Sub() Main.MenuZoomIn.PerformClick())
        Ui(Sub() Main.MenuZoomIn.PerformClick())
        Assert.Equal({8192 - 2048, 8191, 2048}, Ansicht())
        ' The click at x=0 marks the view's first sample, 6144. Zooming to 1024 centres on it:
        ' 6144-512=5632 to 6143+512=6655.
        RightClickDisplay(0, True)
        Ui(Sub() Main.MenuZoomIn.PerformClick())
        Assert.Equal({6144 - 512, 6143 + 512, 1024}, Ansicht())
        ' Zoom out doubles the width back to 2048; the start is only checked to lie inside the
        ' page.
        Ui(Sub() Main.MenuZoomOut.PerformClick())
        Assert.Equal(2048, Ansicht()(2))
        Assert.InRange(Ansicht()(0), 0, 8192 - 2048)
        ' The scroll bar sets the start directly: 100 to 100+2048-1 = 2147.
        Ui(Sub() Main.TimeScroll.Value = 100)
        Assert.Equal({100, 2147, 2048}, Ansicht())
        ' Halving from 2048 reaches 2 after ten clicks. There the menu item is disabled, and the
        ' remaining clicks leave the view as it is.
        For i = 1 To 12
            Ui(Sub() Main.MenuZoomIn.PerformClick())
        Next
        Assert.False(Ui(Function() Main.MenuZoomIn.Enabled))
        Assert.Equal(2, Ansicht()(2))
        Ui(Sub() Main.MenuZoomFull.PerformClick())
        Assert.Equal({0, 8191, 8192}, Ansicht())
        Assert.True(Ui(Function() Main.MenuZoomIn.Enabled AndAlso Not Main.MenuZoomOut.Enabled AndAlso Not Main.MenuZoomFull.Enabled))
    End Sub

    <Fact>
    Public Sub CursorsFollowClicksAndTheReadoutsShowTheirSamples()
        EnsureStarted()
        NewProject()
        LoadWave(RampCsv("ramp.csv"))
        ' The test takes 16 pixels of the display as not holding samples when it computes samples
        ' per pixel.
        Dim ProPixel As Double = Ui(Function() 8192 / (Main.Anzeige.Width - 16))
        ' With cursor 0 sticky a click takes cursor 1, and the other way round.
        Ui(Sub()
               Sticky(0).Checked = True
               LeftClick(Main.Anzeige, 300, 20)
               Sticky(0).Checked = False
               Sticky(1).Checked = True
               LeftClick(Main.Anzeige, 100, 20)
               Sticky(1).Checked = False
           End Sub)
        Dim Links As Integer = Ui(Function() CInt(Math.Floor(CursorIdx(0))))
        ' CursorIdx(1) marks the end of the last sample it covers, so Ceiling minus 1 gives that
        ' sample's index, e.g. 8191.999 gives 8191.
        Dim Rechts As Integer = Ui(Function() CInt(Math.Ceiling(CursorIdx(1))) - 1)
        ' One sample of slack either side allows for rounding of the pixel position.
        Assert.InRange(Links, CInt(100 * ProPixel) - 1, CInt(101 * ProPixel))
        Assert.InRange(Rechts, CInt(300 * ProPixel) - 1, CInt(301 * ProPixel))
        Assert.EndsWith("s", Ui(Function() Main.L_TL.Text))
        ' A click on the time labels shows sample indexes, one on a byte value switches hex and decimal.
        Ui(Sub()
               LeftClick(Main.L_TL)
               LeftClick(Main.L_TR)
           End Sub)
        Assert.Equal({Links.ToString, Rechts.ToString}, Ui(Function() {Main.L_TL.Text, Main.L_TR.Text}))
        ' The expected channel-1 byte of the ramp at sample i. Mod binds before minus, so i=300
        ' gives 255-44=211, shown "D3" in hex and "211" in decimal.
        Dim Byte1 = Function(i As Integer) 255 - i Mod 256
        Assert.Equal(Byte1(Links).ToString("X2") & "h" & Byte1(Rechts).ToString("X2"), Ui(Function() Main.ByteVal1.Text))
        Ui(Sub() LeftClick(Main.ByteVal1))
        Assert.Equal(Byte1(Links).ToString("D3") & "d" & Byte1(Rechts).ToString("D3"), Ui(Function() Main.ByteVal1.Text))
        ' Bit 0 of the left and right bytes.
        Assert.Equal((Byte1(Links) And 1) & "/" & (Byte1(Rechts) And 1), Ui(Function() BitVal(1, 0).Text))
        Assert.EndsWith("V", Ui(Function() Main.L_V1.Text))
        ' Clicking the same labels again switches the readouts back for later tests.
        Ui(Sub()
               LeftClick(Main.L_TL)
               LeftClick(Main.L_TR)
               LeftClick(Main.ByteVal1)
           End Sub)
        ' A click on a page selects it.
        SelectPage(4)
        Assert.Equal(4, Ui(Function() CInt(ActivePage)))
        Assert.True(Ui(Function() Page(4).Checked))
        SelectPage(0)
    End Sub

    <Fact>
    Public Sub SettingsRedrawAndSendTheirRegisters()
        EnsureReady()
        NewProject()
        LoadWave(RampCsv("ramp.csv"))
        Ui(Sub()
               Main.C_FreqSelect.SelectedIndex = 0
               Main.DrehFreq.Value = 47
               ' Going through 47 makes 46 a change, so the update runs even if the knob already
               ' stood there.
               Main.DrehFreq.Value = 46
           End Sub)
        ' The knob's lowest position, 46: 2 MHz * (46 + 4) / 4 and / 16000.
        Assert.Equal({"25.000", "MHz"}, Ui(Function() {Main.T_Freq.Text, Main.L_Funit.Text}))
        ' Registers 8, 7 and 9 are read from the received register array after the change.
        Assert.Equal({4, 0, 46}, {WaverAD_Register(8), WaverAD_Register(7), WaverAD_Register(9)})
        Ui(Sub()
               Main.C_FreqSelect.SelectedIndex = 11
               Main.DrehFreq.Value = 47
               Main.DrehFreq.Value = 46
           End Sub)
        Assert.Equal({"6.250", "kHz"}, Ui(Function() {Main.T_Freq.Text, Main.L_Funit.Text}))
        Assert.Equal({125, 112}, {WaverAD_Register(8), WaverAD_Register(7)})
        ' Offset at its top and amplitude at full scale: the voltage boxes of the 0..255 ramp.
        Ui(Sub()
               Scroll(Main.TrackOff, 57)
               Main.DrehAmp.Value = Main.DrehAmp.Maximum
           End Sub)
        ' Each box has two decimals. Registers 11 and 10 carry the offset and amplitude settings.
        Assert.Equal({"4.15", "4.82", "-0.63", "5.45"}, Ui(Function() {Main.T_Off.Text, Main.T_vmax.Text, Main.T_vmin.Text, Main.T_Vpp.Text}))
        Assert.Equal({5, 0}, {WaverAD_Register(11), WaverAD_Register(10)})
        ' Mode register: digital, 3.3 V, single, sequenced, interface 1 off.
        Ui(Sub()
               Main.C_Interface0.Checked = True
               Main.C_Interface1.Checked = True
               Main.R_Digital.Checked = True
           End Sub)
        Assert.Equal(1, Ui(Function() ParamSR And 3))
        ' Digital mode shows the bit label fields and hides the offset slider.
        Assert.True(Ui(Function() IntF(0, 0).Visible AndAlso Not Main.TrackOff.Visible))
        Ui(Sub()
               Main.R_33.Checked = True
               Main.R_Single.Checked = True
               Main.C_Sequenced.Checked = True
               Main.C_Interface1.Checked = False
           End Sub)
        ' The expected low seven bits are &H10|&H20|&H8|&H4|1 = &H3D (61). Register 1 must receive
        ' the whole ParamSR unchanged.
        Assert.Equal(&H10 Or &H20 Or &H8 Or &H4 Or 1, Ui(Function() ParamSR And &H7F))
        Assert.Equal(Ui(Function() CInt(ParamSR)), WaverAD_Register(1))
        Assert.Equal("Start", Ui(Function() Main.MenuRun.ToolTipText))
        Ui(Sub() Main.R_Step.Checked = True)
        ' Step sets &H40 and clears &H20 within the &H60 pair, and the run button's tooltip
        ' follows.
        Assert.Equal(&H40, Ui(Function() ParamSR And &H60))
        Assert.Equal("Step", Ui(Function() Main.MenuRun.ToolTipText))
        NewProject()
    End Sub

    <Fact>
    Public Sub TheSpectrumOfASinePeaksAtItsFrequencyAndTheWindowShapesTheSignal()
        EnsureStarted()
        NewProject()
        Dim Sinus As String = WorkFile("sine.csv")
        ' A 64-sample period over 8192 samples gives 128 periods, so the spectrum peak is bin 128.
        ' Channel 1 stays at 128.
        IO.File.WriteAllLines(Sinus, Enumerable.Range(0, 8192).Select(Function(i) CInt(128 + 100 * Math.Sin(2 * Math.PI * i / 64)) & ",128"))
        LoadWave(Sinus)
        Drive(Sub() Main.MenuFFTAnz.PerformClick())
        ' The search starts at bin 1, skipping bin 0, which holds the 128 offset.
        Dim Spitze = Function() Ui(Function() Enumerable.Range(1, Forms.FFTForm.AnzFFT - 1).OrderByDescending(Function(i) Forms.FFTForm.FFTWert(i)).First())
        Assert.Equal(128, Spitze())
        ' Bin 128 times the bin width must equal the sine's frequency, sample rate over 64, to six
        ' decimals.
        Assert.Equal(Ui(Function() SampleFreq / 64.0), Ui(Function() Forms.FFTForm.FreqdeltaF * 128), 6)
        ' Log axis in dB: the peak is the 0 dB reference.
        Ui(Sub() LeftClick(Forms.FFTForm.L_ALinLog))
        Assert.Equal(0.0, Ui(Function() Forms.FFTForm.FFTWert(128)), 6)
        ' An empty page has no spectrum above DC to refer to: it stays at 0.
        SelectPage(1)
        Ui(Sub() Forms.FFTForm.B_Refresh.PerformClick())
        ' With nothing above DC the reference is absent, and bin 1 stays 0 instead of a division
        ' by zero result.
        Assert.Equal(0.0, Ui(Function() Forms.FFTForm.FFTWert(1)))
        SelectPage(0)
        Ui(Sub() Forms.FFTForm.B_Refresh.PerformClick())
        ' The click switches the axis back to linear before the range tests.
        Ui(Sub() LeftClick(Forms.FFTForm.L_ALinLog))
        ' Twice the range holds each sample twice: twice the bins, the peak at the same frequency.
        Ui(Sub() Forms.FFTForm.B_mal2.PerformClick())
        Assert.Equal(8192, Ui(Function() Forms.FFTForm.AnzFFT))
        Assert.Equal(128, Spitze())
        Ui(Sub() Forms.FFTForm.B_durch2.PerformClick())
        ' The windowed signal: Hamming weighs the first sample by 0.08, the middle one by 1.
        Ui(Sub() Forms.FFTForm.C_Display.SelectedIndex = 2)
        ' Bin values here are signal samples: index 0 is the first sample and 4096 the middle of
        ' 8192.
        Dim Ohne() As Double = Ui(Function() {Forms.FFTForm.FFTWert(0), Forms.FFTForm.FFTWert(4096)})
        Ui(Sub() Forms.FFTForm.C_Window.SelectedIndex = 1)
        ' Hamming at the first sample is 0.54 - 0.46 = 0.08.
        Assert.Equal(Ohne(0) * 0.08, Ui(Function() Forms.FFTForm.FFTWert(0)), 6)
        Assert.Equal(Ohne(1), Ui(Function() Forms.FFTForm.FFTWert(4096)), 6)
        ' The value under the mouse.
        Ui(Sub() Mouse(Forms.FFTForm.FFTAnzeige, "MouseMove", MouseButtons.None, 100, 40))
        Assert.StartsWith("X=", Ui(Function() Forms.FFTForm.L_XWert.Text))
        ' Shrunk to no room for the graph, and back.
        Dim Hoehe As Integer = Ui(Function() Forms.FFTForm.Height)
        Ui(Sub() Forms.FFTForm.Height = 90)
        Ui(Sub() Forms.FFTForm.Height = Hoehe)
        ' Window, display mode and visibility are set back so later tests start from the same FFT
        ' state.
        Ui(Sub()
               Forms.FFTForm.C_Window.SelectedIndex = 0
               Forms.FFTForm.C_Display.SelectedIndex = 3
               Forms.FFTForm.Hide()
           End Sub)
    End Sub
End Class
