''' <summary>
''' Computes and plots, from a selected range of byte samples, one of six views: the raw voltage
''' signal, the window, the windowed signal, a resampled signal, or the magnitude or phase spectrum
''' from a recursive FFT. Each refresh runs CalcAndDrawGraph. MakeWindow turns the samples into
''' windowed voltages in BaseWert. CalcOutput resamples them into ZeitWert according to FmaxPerc and
''' fills FFTWert, AnzFFT, FFTmin and FFTmax for the current DisplayMode. DrawGraph then builds a
''' fresh bitmap, draws the axes with MakeScale and the curve with DrawFFT. MakeScale sets pnull,
''' range, AnzWidth, AnzHeight and xlog, which every pixel/value converter and the mouse readout
''' depend on, so it must run before DrawFFT or any mouse handling. Mouse moves draw a marker on a
''' clone of the bitmap, so the plotted picture itself is never marked.
''' </summary>
Public Class FFTForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays False while Load fills the combo boxes, whose selection events fire during Load; the
    ''' handlers check it so no computation runs before the labels and defaults exist.
    ''' </summary>
    Public FormInitialized As Boolean = False
    'Global Screen and Copy for the Display
    Public FFTscreen As Bitmap
    ''' <summary>
    ''' FFTscreen plus the current mouse marker. It is rebuilt from a clone of FFTscreen on every
    ''' mouse move, so only one marker is ever visible.
    ''' </summary>
    Public FFTcopy As Bitmap

    ''' <summary>
    ''' Top of the displayed spectrum as a percentage of the sample rate. At 50 the samples are used
    ''' as they are, so the spectrum reaches half the sample rate. The halve and double buttons keep
    ''' it between about 0.2 and 800.
    ''' </summary>
    Public FmaxPerc As Single
    ''' <summary>
    ''' Voltages of the selected samples multiplied by the window, one per sample. MakeWindow fills
    ''' it, and CalcOutput and the "WSg" view read it.
    ''' </summary>
    Public BaseWert() As Double
    Public Window() As Double
    Public AnzBase As Integer

    ''' <summary>
    ''' Signal fed to the FFT. It is BaseWert either decimated and repeated, or with each sample
    ''' repeated, so that AnzZeit points at rate ZeitFSample cover the chosen frequency range.
    ''' </summary>
    Public ZeitWert() As Double     'Sample Values
    Public AnzZeit As Integer
    Public FFTWert() As Double      'FFT-Values for Display
    Public AnzFFT As Integer
    ''' <summary>
    ''' For the spectrum views these are the bounds of the vertical scale. MakeScale maps FFTmax to
    ''' the top margin row and FFTmin to the bottom one.
    ''' </summary>
    Public FFTmax As Double : Public FFTmin As Double    'min und max in Frequenzspektrum
    Public FreqdeltaF As Double 'delta Freq zwischen 2 Samples
    Public ZeitFSample As Integer   'F-Sample Freq for AnzZeit

    ''' <summary>
    ''' pnull is the bitmap row where the value 0 lies. It can fall outside the bitmap when zero is
    ''' not within FFTmin..FFTmax.
    ''' </summary>
    Public pnull As Integer : Public range As Double    'range between max and min Values
    ''' <summary>
    ''' log10 of AnzFFT. In log mode the X converters divide by it, so that index AnzFFT falls on
    ''' the right edge of the plot area.
    ''' </summary>
    Public xlog As Double   'ln of number of FFT Samples
    Public AnzWidth As Integer : Public AnzHeight As Integer    'Height and width in Pixels minus Border
    Public DisplayMode As String    'Which graph on Screen? (set by Setup)
    Public YLbl() As Label
    Public XLbl() As Label
    ''' <summary>
    ''' Used in pixels as well: it is the top and left margin of the plot, the x of the vertical
    ''' axis line and the half-size of the mouse marker.
    ''' </summary>
    Private Const ANZYRANDOB As Byte = 5    'Number of ScalePoints for Y-Axis
    ''' <summary>
    ''' Subtracted from the picture height to give the drawing height, so that a margin of
    ''' ANZYRANDOB pixels stays at the top and at the bottom.
    ''' </summary>
    Private Const ANZYRANDTOT As Byte = 10  'For nice Display must be ANZYRANDOB*2
    Private Const ANZXRANDL As Byte = 5     'Number of ScalePoints for X-Axis
    Private Const ANZXRANDTOT As Byte = 5   'For nice Display must be ANZXRANDL*1
    Private Const LLIN As String = "Lin"
    Private Const LLOG As String = "Log"

    Private Sub FFTForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FmaxPerc = 50
        C_Window.Items.Add(Text_Window0)
        C_Window.Items.Add("Hamming")
        C_Window.Items.Add("von Hann")
        C_Window.Items.Add("Blackman")
        C_Window.Items.Add("Bartlett")
        C_Window.Items.Add(Text_Window5)
        ' Setting the index raises SelectedIndexChanged while FormInitialized is still False, so
        ' the handler does nothing here.
        C_Window.SelectedIndex = 0
        C_Window.Text = Text_Window0
        C_Display.Items.Add(Text_AnalysSig0)
        C_Display.Items.Add(Text_AnalysSig1)
        C_Display.Items.Add(Text_AnalysSig2)
        C_Display.Items.Add(Text_AnalysSig3)
        ' Index 3 runs the frequency-spectrum branch of C_Display_SelectedIndexChanged. That
        ' branch sets labels and enables the range buttons but does not compute yet.
        C_Display.SelectedIndex = 3
        C_Display.Text = Text_AnalysSig3
        DisplayMode = "FSp"
        ' Each label array gets one spare slot plus a placeholder label at index 0. MakeScale
        ' disposes every entry except the last before building new ones, so the first call
        ' disposes these placeholders.
        ReDim YLbl(1)
        YLbl(0) = New Label
        ReDim XLbl(1)
        XLbl(0) = New Label
        FormInitialized = True
        CalcAndDrawGraph()
    End Sub

    Private Sub FFTForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        FormResize()
        ' MakeScale needs YLbl, XLbl and the computed values, which exist only after Load. While
        ' dragging, only the scale is redrawn; the curve returns in ResizeEnd. A picture with no
        ' height left inside its margins (minimised or shrunk) is not drawn.
        If FormInitialized = True And FFTAnzeige.Height > ANZYRANDTOT Then
            Dim Alt As Bitmap = FFTscreen
            FFTscreen = New Bitmap(FFTAnzeige.Width, FFTAnzeige.Height)
            MakeScale()
            FFTAnzeige.Image = FFTscreen
            ' The old bitmap is disposed only after the picture box shows the new one, so the
            ' control never displays a disposed image.
            If Alt IsNot Nothing Then Alt.Dispose()
        End If
    End Sub

    Private Sub FFTForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        FormResize()
        ' The curve needs the full redraw that the Resize handler skips while dragging. DrawGraph
        ' reuses the FFTWert already computed instead of recalculating.
        If FormInitialized = True Then DrawGraph()
    End Sub

    Private Sub FormResize()    'Plazierung einstellen
        FFTAnzeige.Top = 17
        ' Fixed pixel offsets keep room for the Y labels on the left and for the row of controls
        ' underneath. The controls below are positioned relative to the picture and to T_FRange.
        FFTAnzeige.Height = Me.Height - FFTAnzeige.Top - 85
        FFTAnzeige.Left = 35
        FFTAnzeige.Width = Me.Width - FFTAnzeige.Left - 35
        YLabel.Top = 0
        YLabel.Left = FFTAnzeige.Left
        L_ALinLog.Top = 0
        L_ALinLog.Left = FFTAnzeige.Left - 30
        L_TLinLog.Top = Me.Height - 113
        L_TLinLog.Left = Me.Width - 34
        XLabel.Top = Me.Height - 100
        XLabel.Left = L_TLinLog.Left
        L_XWert.Top = 0
        L_XWert.Left = 200
        L_YWert.Top = 0
        L_YWert.Left = 100
        T_FRange.Top = Me.Height - 50
        ' Centres the range text box under the plot. The halve and double buttons sit on either
        ' side of it, and the two combo boxes stretch to fill the remaining width on each side.
        T_FRange.Left = FFTAnzeige.Left + FFTAnzeige.Width / 2 - T_FRange.Width / 2
        Label1.Top = Me.Height - 66
        Label1.Left = T_FRange.Left + 1
        B_durch2.Top = T_FRange.Top
        B_durch2.Left = T_FRange.Left - 36
        B_mal2.Top = T_FRange.Top
        B_mal2.Left = T_FRange.Left + 44
        B_Refresh.Top = Label1.Top
        B_Refresh.Left = FFTAnzeige.Right - B_Refresh.Width
        C_Display.Top = T_FRange.Top
        C_Display.Left = FFTAnzeige.Left
        C_Display.Width = B_durch2.Left - C_Display.Left - 15
        L_Display.Top = Label1.Top
        L_Display.Left = C_Display.Left
        C_Window.Top = T_FRange.Top
        C_Window.Left = B_mal2.Right + 15
        C_Window.Width = B_Refresh.Left - C_Window.Left - 15
        L_Window.Top = Label1.Top
        L_Window.Left = C_Window.Left
    End Sub

    Structure Complex  'Define Complex Struct (3.12)
        Dim r As Double	' real part 
        Dim i As Double	' imaginary part 
    End Structure


    Private Function ComplAdd(ByVal a As Complex, ByVal b As Complex) As Complex    'Complexe Addition
        ComplAdd.r = a.r + b.r : ComplAdd.i = a.i + b.i
    End Function

    Private Function ComplSub(ByVal a As Complex, ByVal b As Complex) As Complex    'Complexe Subtraktion
        ComplSub.r = a.r - b.r : ComplSub.i = a.i - b.i
    End Function

    Private Function ComplMlt(ByVal a As Complex, ByVal b As Complex) As Complex   'Complexe Multiplikation
        ComplMlt.r = a.r * b.r - a.i * b.i : ComplMlt.i = a.r * b.i + a.i * b.r
    End Function

    ''' <summary>
    ''' Fills FFTWert with the magnitude of the lower half of the spectrum. Bin i stands for
    ''' frequency i × FreqdeltaF. For example, 1024 samples at 10000 Hz give 512 bins about 9.77 Hz
    ''' apart.
    ''' </summary>
    Private Sub doFFT() 'Hilfsfunktion FFT (4.4)
        Dim i As Integer : Dim j As Integer
        AnzFFT = AnzZeit / 2
        ' Scale divisor for the magnitudes: a quarter of the sample count, e.g. 256 for 1024
        ' samples.
        j = AnzFFT / 2

        ReDim FFTWert(AnzFFT)
        FreqdeltaF = ZeitFSample / AnzZeit
        ' The imaginary parts are zero because the input is real. Only the first AnzZeit entries
        ' are used by fft.
        Dim Complexbase() As Complex : ReDim Complexbase(AnzZeit)
        Dim Erg() As Complex : ReDim Erg(AnzZeit)
        For i = 0 To AnzZeit - 1
            Complexbase(i).r = ZeitWert(i) : Complexbase(i).i = 0   'Fillbase: Komplex: ZeitWert + j * 0
        Next
        'Schnelle Spektralanalse durch FFT Berechnen
        Erg = fft(Complexbase, AnzZeit)         'recursive FFT from a Book
        FFTmax = -1 : FFTmin = 20
        For i = 0 To AnzFFT - 1		'loop für Absolutbetrag aller Fourier-Koeffizienten berechnen
            ' Bin 0 (DC) is left out of the maximum so that a DC offset does not set the scale. It
            ' is still taken into account for the minimum.
            FFTWert(i) = Math.Sqrt(Erg(i).r ^ 2 + Erg(i).i ^ 2) / j : If i > 0 And FFTWert(i) > FFTmax Then FFTmax = FFTWert(i)
            If FFTWert(i) < FFTmin Then FFTmin = FFTWert(i)
        Next
        ' With nothing above DC (FFTmax 0) there is no reference, and the values stay as they are.
        If L_ALinLog.Text = LLOG And FFTmax > 0 Then
            ' Magnitudes are floored at FFTmax/100000, so after 10·log10 the scale bottoms out at
            ' -50 dB. The largest non-DC bin becomes 0 dB, and a DC bin above it gives a positive
            ' value.
            Dim ReferenceVolt As Double = 1.0 / 100000 * FFTmax
            For i = 0 To AnzFFT - 1
                'Change to LOG
                If FFTWert(i) < ReferenceVolt Then FFTWert(i) = ReferenceVolt
                FFTWert(i) = 10 * Math.Log10(FFTWert(i) / FFTmax)
            Next
            If FFTmin < ReferenceVolt Then FFTmin = 10 * Math.Log10(ReferenceVolt / FFTmax) Else FFTmin = 10 * Math.Log10(FFTmin / FFTmax)
            ' Top of the scale becomes 0 dB, which is the largest non-DC bin after normalisation.
            FFTmax = 0
        End If
    End Sub

    ''' <summary>
    ''' Recursive radix-2 FFT. The input is split into even and odd samples, each half is
    ''' transformed, and the halves are combined with the twiddle factor w = e^(-2πik/n). Halving
    ''' stays exact down to 1 only when n is a power of two, e.g. 8 → 4 → 2 → 1.
    ''' </summary>
    Private Function fft(ByVal f() As Complex, ByVal n As Integer) As Complex()
        If n > 1 Then
            Dim i As Integer = CInt(n / 2)
            Dim w As Complex
            Dim a(n) As Complex, d(i) As Complex, e(i) As Complex, g(i) As Complex
            Dim Winkel As Double
            Dim h(i) As Complex
            ' The sub-arrays are one element longer than needed, and only indices 0..n/2-1 are
            ' filled.
            For i = 0 To CInt(n / 2) - 1
                d(i) = f(2 * i)
                e(i) = f(2 * i + 1)
            Next
            g = fft(d, n / 2)
            h = fft(e, n / 2)
            For i = 0 To CInt(n / 2) - 1
                Winkel = -2.0 * Math.PI * i / n
                w.r = Math.Cos(Winkel) : w.i = Math.Sin(Winkel)
                a(i) = ComplAdd(g(i), ComplMlt(h(i), w))
                ' Butterfly: bin i and bin i+n/2 share g(i) and h(i)·w. They differ only in the
                ' sign of the odd part.
                a(i + n / 2) = ComplSub(g(i), ComplMlt(h(i), w))
            Next
            Return (a)
        Else : Return (f)
        End If
    End Function


    ''' <summary>
    ''' Same transform as doFFT, but FFTWert receives each bin's phase in degrees, in the range -180
    ''' to 180.
    ''' </summary>
    Private Sub doPhase()
        Dim i As Integer : Dim j As Integer
        AnzFFT = AnzZeit / 2
        j = AnzFFT / 2

        ReDim FFTWert(AnzFFT)
        FreqdeltaF = ZeitFSample / AnzZeit
        Dim Complexbase() As Complex : ReDim Complexbase(AnzZeit)
        Dim Erg() As Complex : ReDim Erg(AnzZeit)
        For i = 0 To AnzZeit - 1
            Complexbase(i).r = ZeitWert(i) : Complexbase(i).i = 0   'Fillbase: Komplex: ZeitWert + j * 0
        Next
        'Schnelle Spektralanalse durch FFT Berechnen
        Erg = fft(Complexbase, AnzZeit)         'recursive FFT from a Book
        ' Start values outside ±180 so that the first angle always replaces both bounds.
        FFTmax = -181 : FFTmin = 181
        For i = 0 To AnzFFT - 1
            ' Purely imaginary bins have no tangent quotient, so they are set directly to ±90° (or
            ' 0° when the bin is zero).
            If Erg(i).r = 0 Then
                If Erg(i).i = 0 Then
                    FFTWert(i) = 0
                ElseIf Erg(i).i > 0 Then
                    FFTWert(i) = 90
                Else
                    FFTWert(i) = -90
                End If

            ElseIf Erg(i).r > 0 Then
                FFTWert(i) = Math.Atan(Erg(i).i / Erg(i).r) * 180 / Math.PI
            ElseIf (Erg(i).r < 0) And (Erg(i).i < 0) Then
                FFTWert(i) = Math.Atan(Erg(i).i / Erg(i).r) * 180 / Math.PI - 180
            Else
                FFTWert(i) = Math.Atan(Erg(i).i / Erg(i).r) * 180 / Math.PI + 180
            End If
            If FFTWert(i) > FFTmax Then FFTmax = FFTWert(i)
            If FFTWert(i) < FFTmin Then FFTmin = FFTWert(i)
        Next
    End Sub

    Private Sub MakeWindow()    'Windowing (Wikipedia)
        ' The sample range is inclusive. For example, AnzVon = 0 and AnzBis = 1023 give 1024
        ' samples.
        AnzBase = AnzBis - AnzVon + 1
        ReDim BaseWert(AnzBase)
        ReDim Window(AnzBase)   'Window for Impulsresponse
        Dim i As Integer, N As Integer, c As Double

        Select Case C_Window.Text
            Case Text_Window0 : For i = 0 To AnzBase - 1
                    Window(i) = 1
                Next
            ' Hamming and von Hann are centred on N, where the cosine is 1. For AnzBase = 8 and N
            ' = 4, Hamming gives 1 at i = 4 and 0.54 - 0.46 = 0.08 at i = 0.
            Case "Hamming" : N = CInt(AnzBase / 2)
                For i = 0 To AnzBase - 1
                    Window(i) = 0.54 + (0.46 * Math.Cos((2 * Math.PI * (i - N)) / AnzBase))
                Next
            Case "von Hann" : N = CInt(AnzBase / 2)
                For i = 0 To AnzBase - 1
                    Window(i) = 0.5 * (1 + Math.Cos((2 * Math.PI * (i - N)) / AnzBase))
                Next
            Case "Blackman"
                For i = 0 To AnzBase - 1
                    Window(i) = 0.42 - (0.5 * Math.Cos((2 * Math.PI * i) / (AnzBase - 1))) + (0.08 * Math.Cos((4 * Math.PI * i) / (AnzBase - 1)))
                Next
            ' Triangle that peaks at the centre c. For AnzBase = 5, c = 2 and the weights are 0,
            ' 0.5, 1, 0.5, 0.
            Case "Bartlett" : c = (AnzBase - 1) / 2
                For i = 0 To AnzBase - 1
                    Window(i) = (c - Math.Abs(i - c)) / c
                Next
            Case Text_Window5 : For i = 0 To AnzBase - 1
                    ' Half a sine period across the selection: 0 at both ends and 1 in the middle.
                    Window(i) = Math.Sin((Math.PI * i) / (AnzBase - 1))
                Next
            Case Else : For i = 0 To AnzBase - 1
                    Window(i) = 1
                Next
        End Select
        For i = 0 To AnzBase - 1
            ' Converts each raw byte of the selected range to volts and weights it, so BaseWert(i)
            ' belongs to sample AnzVon+i.
            BaseWert(i) = VoltFromValueX(DataSet(ActivePage, 0, AnzVon + i)) * Window(i)
        Next
    End Sub

    Private Sub CalcOutput()    'Calculating the FFT Wert from Samples Wert
        AnzBase = AnzBis - AnzVon + 1
        ' Reset on every call, because the branches below scale it by the resampling factor.
        ZeitFSample = SampleFreq
        Dim i As Integer, j As Integer, k As Integer, n As Integer
        ' Only these modes resample. The time, window and windowed-signal views read the
        ' unresampled data directly.
        If DisplayMode = "FSp" Or DisplayMode = "PSp" Or DisplayMode = "Els" Then
            If FmaxPerc = 50 Then       'Calculate ZeitWert
                AnzZeit = AnzBase   'minimize Zeitwert Frange 50*Fsample
                ReDim ZeitWert(AnzZeit) : For i = 0 To AnzZeit - 1
                    ZeitWert(i) = BaseWert(i)
                Next
            ElseIf FmaxPerc < 50 Then   'Frange < 50 * Fsample
                AnzZeit = AnzBase   'gleiches Anz Zeitwert
                ReDim ZeitWert(AnzZeit)
                ' Every k-th sample is taken, and this decimated series is written k times back to
                ' back, which keeps the FFT length at AnzZeit. For FmaxPerc 25 and 1024 samples: k
                ' = 2 and n = 512, so ZeitWert(0..511) = BaseWert(0, 2, …, 1022), repeated in
                ' 512..1023. When AnzZeit is not a multiple of k, the tail stays 0.
                k = Math.Round(50 / FmaxPerc, 0) : n = AnzZeit \ k
                For i = 0 To k - 1
                    For j = 0 To n - 1
                        ZeitWert(i * n + j) = BaseWert(j * k)
                    Next
                Next
                ' The rate falls by k, so the top FFT bin, at ZeitFSample/2, lies at FmaxPerc
                ' percent of the original rate (25% in the example above).
                ZeitFSample = CInt(ZeitFSample / k)    'FBase = FSample/FrangeProz, FZeit = FBase/Faktor (AnzZeit=AnzBase/Faktor)
            Else    'Frange > 50 * Fsample
                ' Each sample is repeated k times, which multiplies both the length and the rate
                ' by k. FmaxPerc 100 gives k = 2, and the spectrum reaches the full original
                ' sample rate.
                k = Math.Round(FmaxPerc / 50, 0) : AnzZeit = AnzBase * k
                ReDim ZeitWert(AnzZeit) : For i = 0 To AnzBase - 1
                    For j = 0 To k - 1
                        ZeitWert(i * k + j) = BaseWert(i)
                    Next
                Next
                ZeitFSample = ZeitFSample * k   'F-Base = FSample/FRangeProz (k), F-Zeit= FBase * Faktor (AnzZeit = AnzBase*Faktor)
            End If
        End If

        If DisplayMode = "FSp" Then
            doFFT()
        ElseIf DisplayMode = "PSp" Then
            doPhase()
        ElseIf DisplayMode = "TSg" Then
            ' The time signal is converted again from the raw bytes without the window. The
            ' initial bounds ±10 mean the scale always reaches at least to -10 above and 10 below
            ' the data extremes, whichever is wider.
            AnzFFT = AnzBase 'wie Signal
            ReDim FFTWert(AnzFFT) : FFTmax = -10 : FFTmin = 10 '-10,10 für MaxMin
            For i = 0 To AnzBase - 1
                FFTWert(i) = VoltFromValueX(DataSet(ActivePage, 0, AnzVon + i))
                If FFTWert(i) > FFTmax Then FFTmax = FFTWert(i)
                If FFTWert(i) < FFTmin Then FFTmin = FFTWert(i)
            Next
        ElseIf DisplayMode = "Wdw" Then
            AnzFFT = AnzBase 'wie Signal
            ReDim FFTWert(AnzFFT) : FFTmax = 1 : FFTmin = 0 '0,1 für MaxMin
            For i = 0 To AnzBase - 1
                FFTWert(i) = Window(i)
            Next
        ElseIf DisplayMode = "WSg" Then
            AnzFFT = AnzBase 'wie Buffer
            ReDim FFTWert(AnzFFT) : FFTmax = -10 : FFTmin = 10
            For i = 0 To AnzBase - 1
                FFTWert(i) = BaseWert(i)
                If FFTWert(i) > FFTmax Then FFTmax = FFTWert(i)
                If FFTWert(i) < FFTmin Then FFTmin = FFTWert(i)
            Next
        Else 'Els ElseSignal
            AnzFFT = AnzZeit
            ReDim FFTWert(AnzFFT) : FFTmax = -10 : FFTmin = 10
            For i = 0 To AnzZeit - 1
                FFTWert(i) = ZeitWert(i)
                If FFTWert(i) > FFTmax Then FFTmax = FFTWert(i)
                If FFTWert(i) < FFTmin Then FFTmin = FFTWert(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Formats val with an SI prefix and with enough decimals to show steps of size res. For
    ''' example, val 2500 and res 500 give 2.5 with "K" and ceil(log10(1000/500)) = 1 decimal, which
    ''' is "2.5K". When res ≤ 0 no decimals are shown, and a negative count is clamped to 0.
    ''' </summary>
    Private Function ScaleLabel(ByVal val As Double, ByVal res As Double) As String
        Dim a As Double, i As Integer = 0
        Dim s1 As String, s2 As String, x As Double
        a = Math.Abs(val)
        If a >= 10 ^ 9 Then
            x = val / 10 ^ 9 : s1 = "G"
            If res > 0 Then i = Math.Ceiling(Math.Log10(10 ^ 9 / res))
        ElseIf a >= 10 ^ 6 Then
            x = val / 10 ^ 6 : s1 = "M"
            If res > 0 Then i = Math.Ceiling(Math.Log10(10 ^ 6 / res))
        ElseIf a >= 1000 Then
            x = val / 1000 : s1 = "K"
            If res > 0 Then i = Math.Ceiling(Math.Log10(1000 / res))
        ElseIf a >= 0.1 Then
            x = val : s1 = ""
            If res > 0 Then i = Math.Ceiling(Math.Log10(1 / res))
        ElseIf a >= 10 ^ -4 Then
            x = val * 1000 : s1 = "m"
            If res > 0 Then i = Math.Ceiling(Math.Log10(1 / 1000 / res))
        ElseIf a >= 10 ^ -7 Then
            x = val * 10 ^ 6 : s1 = "u"
            If res > 0 Then i = Math.Ceiling(Math.Log10(1 / 10 ^ 6 / res))
        ElseIf a >= 10 ^ -10 Then
            x = val * 10 ^ 9 : s1 = "n"
            If res > 0 Then i = Math.Ceiling(Math.Log10(1 / 10 ^ 9 / res))
        Else
            x = val : s1 = "" : i = 0
        End If
        If i < 0 Then i = 0
        s2 = "F" + i.ToString
        Return (x.ToString(s2) + s1)
    End Function

    Private Sub MakeScale() 'Make new Scales for each Change of Size (X and Yscale)
        Dim g As Graphics = Graphics.FromImage(FFTscreen)
        Dim X As Double, Y As Double, LogWert As Double, i As Integer, Index As Integer, ActVal As Double, ssYDelta As Double
        Dim YHalbe As Double, YLinien As Double, actY As Integer, ssXDelta As Double, ActXVal As Double, ActX As Integer
        ' Logarithmic X mapping spans from index 1 up to AnzFFT.
        xlog = Math.Log10(AnzFFT)
        AnzWidth = FFTAnzeige.Width - ANZYRANDOB
        AnzHeight = FFTAnzeige.Height - ANZYRANDTOT

        'Calculate Y-Scale
        If FFTmax = FFTmin Then
            range = 1
        Else
            range = FFTmax - FFTmin
        End If
        ' pnull = FFTmax·AnzHeight/range + 5 puts FFTmax on row 5 and FFTmin on row AnzHeight+5.
        ' This is how YfromValue maps values.
        ssYDelta = range / AnzHeight : pnull = CInt((1 / ssYDelta) * FFTmax + ANZYRANDOB)

        ' Only the labels MakeScale created are disposed. The last slot of each array is always
        ' unfilled because of ReDim Preserve (i + 1).
        For i = 0 To YLbl.Length - 2
            YLbl(i).Dispose()
        Next i
        For i = 0 To XLbl.Length - 2
            XLbl(i).Dispose()
        Next i

        ' Tick step in 1-2-5 steps, close to 30 pixels. Take the power of ten at or above the
        ' value per 30 pixels, then divide by 2 or by 2.5 while it exceeds twice that value. For
        ' 0.12 per 30 px: 1 → 0.5 → 0.2.
        YLinien = ssYDelta * 30 : YHalbe = YLinien * 2
        X = 10 ^ (Math.Ceiling(Math.Log10(YLinien)))
        If X > YHalbe Then X = X / 2
        If X > YHalbe Then X = X / 2.5

        g.DrawLine(Pens.Gray, ANZYRANDOB, 0, ANZYRANDOB, FFTAnzeige.Height)
        ' The first tick is the largest multiple of the step not above FFTmax. Ticks then step
        ' downwards until they pass the bottom margin.
        ActVal = Math.Floor(FFTmax / X) * X
        actY = YfromValue(ActVal)
        i = 0
        Do Until actY > FFTAnzeige.Height - ANZYRANDTOT + ANZYRANDOB
            g.DrawLine(Pens.Gray, 0, actY, ANZYRANDOB, actY)
            ReDim Preserve YLbl(i + 1)
            YLbl(i) = New Label : YLbl(i).Text = ScaleLabel(ActVal, X)
            YLbl(i).Width = 86 : YLbl(i).Height = 20
            YLbl(i).Left = FFTAnzeige.Left - YLbl(i).Width : YLbl(i).Top = FFTAnzeige.Top + actY - YLbl(i).Height / 2
            YLbl(i).TextAlign = ContentAlignment.MiddleRight : YLbl(i).Visible = True : Me.Controls.Add(YLbl(i))
            i = i + 1 : ActVal = ActVal - X : actY = YfromValue(ActVal)
        Loop : Index = FFTAnzeige.Height - ANZYRANDOB

        g.DrawLine(Pens.Gray, ANZYRANDOB, Index, FFTAnzeige.Width, Index)        'X-Achse
        If L_TLinLog.Text = LLIN Then
            'Linear Scale
            'Calculate X-Scale (Index1=Frequency, Index2=deltaF*Index1)
            ssXDelta = XWrtProPix()     'DisplayMode = FSp,Phase, else scale = Index1 between Zeitwerte
            ' Same 1-2-5 rounding, aimed at about 50 pixels per tick. Each label is as wide as one
            ' tick spacing (ActXVal / ssXDelta pixels).
            X = ssXDelta * 50 : ActXVal = 10 ^ (Math.Ceiling(Math.Log10(X)))
            If ActXVal > X * 2 Then ActXVal = ActXVal / 2
            If ActXVal > X * 2 Then ActXVal = ActXVal / 2.5
            ActVal = 0
            ActX = XfromValue(ActVal)
            i = 0
            Do Until ActX > ANZYRANDOB + AnzWidth
                g.DrawLine(Pens.Gray, ActX, FFTAnzeige.Height, ActX, Index)
                ReDim Preserve XLbl(i + 1)
                XLbl(i) = New Label : XLbl(i).Text = ScaleLabel(ActVal, ActXVal)
                XLbl(i).Width = ActXVal / ssXDelta : XLbl(i).Height = 20
                XLbl(i).Left = FFTAnzeige.Left + ActX - 2 : XLbl(i).Top = FFTAnzeige.Bottom
                XLbl(i).TextAlign = ContentAlignment.MiddleLeft : XLbl(i).Visible = True : Me.Controls.Add(XLbl(i))
                i = i + 1 : ActVal = ActVal + ActXVal : ActX = XfromValue(ActVal)
            Loop
        Else
            'Logarithmischer Maßstab
            ActVal = Math.Ceiling(FreqdeltaF / Math.Pow(10, Math.Floor(Math.Log10(FreqdeltaF)))) * Math.Pow(10, Math.Floor(Math.Log10(FreqdeltaF)))
            ActX = XfromValue(ActVal)
            i = 0
            Do Until ActX > ANZYRANDOB + AnzWidth
                g.DrawLine(Pens.Gray, ActX, FFTAnzeige.Height, ActX, Index)
                LogWert = Math.Log10(ActVal) : Y = Math.Floor(LogWert)
                ' Only exact powers of ten are labelled. The ticks between them get a line only.
                If LogWert = Y Then
                    ReDim Preserve XLbl(i + 1)
                    XLbl(i) = New Label : XLbl(i).Text = ScaleLabel(ActVal, 0)
                    XLbl(i).Width = 86 : XLbl(i).Height = 20
                    XLbl(i).Left = FFTAnzeige.Left + ActX - 2 : XLbl(i).Top = FFTAnzeige.Bottom
                    XLbl(i).TextAlign = ContentAlignment.MiddleLeft : XLbl(i).Visible = True : Me.Controls.Add(XLbl(i))
                    i = i + 1
                End If
                ActVal = ActVal + Math.Pow(10, Y) : ActX = XfromValue(ActVal)
            Loop
        End If
        g.Dispose()
    End Sub

    Private Sub DrawFFT()
        Dim Grafic As Graphics, i As Integer
        Grafic = Graphics.FromImage(FFTscreen)
        ' The first point sits at ANZYRANDOB, which is where XfromIndex puts index 0 in both
        ' linear and log mode.
        Dim ActY As Integer = YfromValue(FFTWert(0))
        Dim LastY As Integer = ActY
        Dim ActX As Integer, LastX As Integer = ANZYRANDOB
        For i = 1 To AnzFFT - 1
            ActX = XfromIndex(i) : ActY = YfromValue(FFTWert(i))
            Grafic.DrawLine(Pens.White, LastX, LastY, ActX, ActY)
            LastY = ActY : LastX = ActX
        Next
        Grafic.Dispose()
    End Sub

    Private Function VoltFromValueX(ByVal DataVal As Byte) As Double    'Converting DataValues to Amplitude Voltage
        Dim Volt As Double
        ' The byte is centred on 128, so 128 maps to OffsetVolt. The result is then clamped to the
        ' amplifier's voltage limits.
        Volt = (DataVal - 128) / 255 * AmpFaktor * (AMPMAXVOLT - AMPMINVOLT) + OffsetVolt
        If Volt > AMPMAXVOLT Then
            Volt = AMPMAXVOLT
        ElseIf Volt < AMPMINVOLT Then
            Volt = AMPMINVOLT
        End If
        Return (Volt)
    End Function

    Private Function YfromValue(ByVal DataVal As Double) As Integer     'Converting Y-Values to Screen Points
        Dim Y As Integer
        ' This is the inverse of ValuefromY. The Integer assignment rounds to the nearest row.
        Y = pnull - DataVal * AnzHeight / range
        Return (Y)
    End Function

    Private Function ValuefromY(ByVal Y As Integer) As Double     'Converting Y-Points to Y-Values
        Dim DataVal As Double
        DataVal = (pnull - Y) * range / AnzHeight
        Return (DataVal)
    End Function

    Private Function XfromIndex(ByVal Index As Integer) As Integer      'Konvertierung Index->Bildpunkte X Linear oder Logarithmisch
        Dim X As Integer
        If L_TLinLog.Text = LLIN Then 'Lin
            X = CInt(Index * AnzWidth / AnzFFT) + ANZYRANDOB
        Else
            ' log10(0) is undefined, so index 0 is pinned to the left margin. Index 1 also maps
            ' there, since log10(1) = 0.
            If Index = 0 Then X = ANZYRANDOB Else X = CInt(Math.Log10(Index) / xlog * AnzWidth) + ANZYRANDOB
        End If
        Return (X)
    End Function

    Private Function IndexFromX(ByVal X As Integer) As Integer      'Konvertierung Bildpunkte X Linear oder Logarithmisch -> Index 
        Dim Index As Integer
        If L_TLinLog.Text = LLIN Then   'Lin
            Index = CInt((X - ANZYRANDOB) * AnzFFT / AnzWidth)
        Else
            ' Inverse of XfromIndex's log branch. The left margin maps back to index 1, because
            ' 10^0 = 1.
            Index = CInt(10 ^ ((X - ANZYRANDOB) * xlog / AnzWidth))
        End If
        Return (Index)
    End Function

    Private Function XfromValue(ByVal value As Double) As Integer      'Konvertierung X-Wert in FFTWert -> Bildpunkte
        Dim X As Integer
        If L_TLinLog.Text = LLIN Then 'Linear
            X = CInt(value / XWrtProPix()) + ANZYRANDOB
        Else    'Logarithmisch
            ' Consistent with XfromIndex because bin i lies at i × FreqdeltaF. A value of
            ' FreqdeltaF lands at the left margin and AnzFFT × FreqdeltaF at the right edge.
            X = CInt(Math.Log10(value / FreqdeltaF) / xlog * AnzWidth) + ANZYRANDOB
        End If
        Return (X)
    End Function

    Private Function ValuefromX(ByVal X As Integer) As Double      'Konvertierung Bildpunkte X -> X-Wert
        Dim Value As Double
        If L_TLinLog.Text = LLIN Then    'Linear 
            Value = (X - ANZYRANDOB) * XWrtProPix()
        Else 'LOG
            Value = FreqdeltaF * (10 ^ ((X - ANZYRANDOB) * xlog / AnzWidth))
        End If
        Return (Value)
    End Function

    ''' <summary>
    ''' Value per pixel. For the spectrum views this is Hz, which spans up to AnzFFT × FreqdeltaF,
    ''' half the sample rate. Otherwise it is seconds, the duration of AnzFFT samples at
    ''' ZeitFSample.
    ''' </summary>
    Private Function XWrtProPix() As Double     'Calculating X-Value for Pixel in linear Screen
        If DisplayMode = "FSp" Or DisplayMode = "PSp" Then    'Werte in Hz
            Return (AnzFFT * FreqdeltaF / AnzWidth)
        Else
            Return (AnzFFT / ZeitFSample / AnzWidth)     'Zeitwerte in Sec
        End If
    End Function

    Private Sub CalcAndDrawGraph()  'Draws all Graphics after Resize and change of Parameters
        MakeWindow()
        CalcOutput()
        DrawGraph()
    End Sub

    Private Sub DrawGraph()
        ' Skips pictures too short to hold both margins, such as a minimised form.
        If FFTAnzeige.Height <= ANZYRANDTOT Then Exit Sub
        Dim Alt As Bitmap = FFTscreen
        FFTscreen = New Bitmap(FFTAnzeige.Width, FFTAnzeige.Height)
        MakeScale()
        DrawFFT()
        FFTAnzeige.Image = FFTscreen
        If Alt IsNot Nothing Then Alt.Dispose()
    End Sub

    Private Sub B_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Refresh.Click
        CalcAndDrawGraph()
    End Sub

    Private Sub B_mal2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_mal2.Click
        If FmaxPerc < 800 Then
            FmaxPerc = FmaxPerc * 2
            ' Doubling stops at 800, reached after four presses from 50.
            T_FRange.Text = Str(Math.Round(FmaxPerc, 1))
            CalcAndDrawGraph()
        End If
    End Sub

    Private Sub B_durch2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_durch2.Click
        ' Halving stops once the value is at or below 0.2. From 50 the last value is 0.1953125,
        ' which gives a decimation factor k of 256 in CalcOutput.
        If FmaxPerc > 0.2 Then
            FmaxPerc = FmaxPerc / 2
            T_FRange.Text = Str(Math.Round(FmaxPerc, 1))
            CalcAndDrawGraph()
        End If
    End Sub

    Private Sub C_Display_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_Display.SelectedIndexChanged
        Select Case C_Display.SelectedIndex
            ' In the three non-resampled views the range controls are disabled, since CalcOutput
            ' ignores FmaxPerc for them. Both axes are forced to linear.
            Case 0 : DisplayMode = "TSg"        'Time-Signal
                B_mal2.Enabled = False : B_durch2.Enabled = False : T_FRange.Enabled = False : Label1.Enabled = False
                L_TLinLog.Text = LLIN : L_ALinLog.Text = LLIN : YLabel.Text = "Volt" : XLabel.Text = "sec"
            Case 1 : DisplayMode = "Wdw"        'Window
                B_mal2.Enabled = False : B_durch2.Enabled = False : T_FRange.Enabled = False : Label1.Enabled = False
                L_TLinLog.Text = LLIN : L_ALinLog.Text = LLIN : YLabel.Text = "" : XLabel.Text = "sec"
            Case 2 : DisplayMode = "WSg"        'Windowed Signal
                B_mal2.Enabled = False : B_durch2.Enabled = False : T_FRange.Enabled = False : Label1.Enabled = False
                L_TLinLog.Text = LLIN : L_ALinLog.Text = LLIN : YLabel.Text = "Volt" : XLabel.Text = "sec"
            Case 3 : DisplayMode = "FSp"        'Frequency Spectrum 
                B_mal2.Enabled = True : B_durch2.Enabled = True : T_FRange.Enabled = True : Label1.Enabled = True
                ' The frequency spectrum keeps the current Lin/Log state of both axes. Only the
                ' unit label follows the amplitude setting.
                If L_ALinLog.Text = LLIN Then YLabel.Text = "Volt" Else YLabel.Text = "dB"
                XLabel.Text = "Hz"
            Case 4 : DisplayMode = "PSp"        'Phase Spectrum
                B_mal2.Enabled = True : B_durch2.Enabled = True : T_FRange.Enabled = True : Label1.Enabled = True
                ' Amplitude is forced to linear, because the dB conversion in doFFT applies only
                ' to magnitudes.
                L_ALinLog.Text = LLIN : YLabel.Text = "Deg" : XLabel.Text = "Hz"
            Case Else : DisplayMode = "Els"     'T+E
                B_mal2.Enabled = True : B_durch2.Enabled = True : T_FRange.Enabled = True : Label1.Enabled = True
                L_TLinLog.Text = LLIN : L_ALinLog.Text = LLIN : YLabel.Text = "Volt" : XLabel.Text = "sec"
        End Select
        If FormInitialized = True Then CalcAndDrawGraph()
    End Sub

    Private Sub FFTAnzeige_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFTAnzeige.MouseEnter
        L_XWert.Visible = True : L_YWert.Visible = True
    End Sub

    Private Sub FFTAnzeige_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFTAnzeige.MouseLeave
        L_XWert.Visible = False : L_YWert.Visible = False : FFTAnzeige.Image = FFTscreen
    End Sub

    Private Sub FFTAnzeige_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FFTAnzeige.MouseMove
        Dim g As Graphics, ValX As Double, X As Integer, ValY As Double, Y As Integer
        ' The cursor position is clamped into the plot area so that the converters stay within the
        ' scale.
        X = e.X : If X > FFTAnzeige.Width - 1 Then X = FFTAnzeige.Width - 1
        If X < ANZYRANDOB Then X = ANZYRANDOB
        ValX = ValuefromX(X)
        ' Each move starts from a fresh clone of the clean plot, so the previous marker
        ' disappears.
        Dim Alt As Bitmap = FFTcopy : FFTcopy = FFTscreen.Clone
        g = Graphics.FromImage(FFTcopy)
        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            ' With the left button held, the marker snaps to the curve value in this column.
            ' Otherwise a diagonal cross shows the value under the pointer.
            ValY = FFTWert(IndexFromX(X)) : Y = YfromValue(ValY)
            g.DrawLine(Pens.Red, X - ANZYRANDOB, Y, X + ANZYRANDOB, Y)
            g.DrawLine(Pens.Red, X, Y - ANZYRANDOB, X, Y + ANZYRANDOB)
        Else
            Y = e.Y : ValY = ValuefromY(Y)
            g.DrawLine(Pens.Red, X - ANZYRANDOB, Y + ANZYRANDOB, X + ANZYRANDOB, Y - ANZYRANDOB)
            g.DrawLine(Pens.Red, X - ANZYRANDOB, Y - ANZYRANDOB, X + ANZYRANDOB, Y + ANZYRANDOB)
        End If
        ' A resolution of |value|/1000 gives about four significant digits. For example, 1234 has
        ' resolution 1.234 and is shown as "1.234K".
        L_XWert.Text = "X=" + ScaleLabel(ValX, Math.Abs(ValX / 1000))
        L_YWert.Text = "Y=" + ScaleLabel(ValY, Math.Abs(ValY / 1000))
        g.Dispose()
        FFTAnzeige.Image = FFTcopy
        ' The copy of the move before is released once it is no longer shown.
        If Alt IsNot Nothing Then Alt.Dispose()
    End Sub

    Private Sub L_ALinLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_ALinLog.Click
        If DisplayMode = "FSp" Then
            If L_ALinLog.Text = LLIN Then L_ALinLog.Text = LLOG : YLabel.Text = "dB" Else L_ALinLog.Text = LLIN : YLabel.Text = "Volt"
            ' A full recalculation is needed, because the dB conversion happens inside doFFT and
            ' not while drawing.
            CalcAndDrawGraph()
        End If
    End Sub

    Private Sub L_TLinLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_TLinLog.Click
        If DisplayMode = "FSp" Or DisplayMode = "PSp" Then
            If L_TLinLog.Text = LLIN Then L_TLinLog.Text = LLOG Else L_TLinLog.Text = LLIN
            ' Lin/Log on the X axis changes only the pixel mapping, so redrawing the existing
            ' FFTWert is enough.
            DrawGraph()
        End If
    End Sub

    Private Sub C_Window_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_Window.SelectedIndexChanged
        If FormInitialized = True Then CalcAndDrawGraph()
    End Sub
End Class
