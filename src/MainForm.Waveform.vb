' Menu and control handlers on the main form that act on the waveform of the active page. They
' load waveform files (.ixsaza or .csv) into the shared DataSet array, save them back, clear or
' swap the two interfaces, and zoom the displayed window. DataSet is indexed by page, interface 0
' or 1, and sample 0 to 8191, and DataMin/DataMax hold a range for each page and interface. Every
' handler that changes samples sets PageNeedUpdate, enables MenuUpload only when HWda is True,
' disables MenuRun and MenuRewind, and then calls FillVoltageBoxes and FillAnzeige. The run-mode
' and interface handlers edit bits of ParamSR and pass it to Send_Doppelbyte.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads one file into the active page. The branch is chosen by the file's extension, and the
    ''' target interface depends on IF1Clicked and on the file's content.
    ''' </summary>
    Private Sub MenuLoadWave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuLoadWave.Click
        Dim antwort As MsgBoxResult
        Dim WaveformPfad As String
        WaveformPfad = ""
        Dim Multimode As Boolean
        ' In the CSV branch, Multimode decides where a single-column file goes. In the .ixsaza
        ' branch it is overwritten by the mode character read from the file.
        Multimode = IF1Clicked
        With OpenFileDialog1
            .Filter = Text_SignalWaveforms + " (*.ixsaza)|*.ixsaza|" + Text_CommaSeparated + " (*.csv)|*.csv"
            .FilterIndex = 1
            ' OpStrings(1) is the start folder for both the open dialog and the save dialog.
            .InitialDirectory = OpStrings(1)
            .Title = Text_OpenSignal
            .FileName = ""
            If .ShowDialog() = DialogResult.OK Then
                WaveformPfad = .FileName
            End If
        End With
        ' A cancelled dialog leaves the path empty, so no file is read, but the display is still
        ' refreshed at the end.
        If Len(WaveformPfad) > 0 Then
            Dim WaveStream As StreamReader
            Try
                WaveStream = New StreamReader(WaveformPfad)
            Catch
                antwort = MsgBox(Text_ErrorOWaveform, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                Exit Sub
            End Try
            Try
                WaveStream.BaseStream.Seek(0, SeekOrigin.Begin)
                Dim VersMajor As Integer
                Dim Index As Integer
                Dim zeile As String
                Dim hlpcsv1, hlpcsv2 As String
                Dim kommapos, dppos, VersMinor As Integer
                Dim wert As Double
                Dim Wertchar(1) As Char
                Dim IntFace As Byte
                ' Mid from Len-3 gives the last four characters, so ".CSV" and ".csv" both match.
                ' The .ixsaza test below takes the last seven characters in the same way.
                If Mid(WaveformPfad, Len(WaveformPfad) - 3).ToLower = ".csv" Then
                    zeile = WaveStream.ReadLine
                    ' Only the first line is checked: a line without a comma puts the whole file
                    ' into single-column mode, and a comma puts it into two-column mode.
                    kommapos = InStr(zeile, ",")
                    Dim DatCSVmode As Boolean
                    If kommapos = 0 Then
                        DatCSVmode = True
                    Else
                        DatCSVmode = False
                    End If
                    ' A single-column file goes to interface 1 when IF1Clicked is False and to
                    ' interface 0 otherwise. A two-column file always fills both interfaces.
                    If DatCSVmode = True And Multimode = False Then
                        IntFace = 1
                    Else
                        IntFace = 0
                    End If
                    ' Min and max start at 128, not at the first sample, so the stored range
                    ' always includes 128. For example, if every sample is 200, the result is min
                    ' 128 and max 200.
                    If DatCSVmode = True Then
                        DataMin(ActivePage, IntFace) = 128
                        DataMax(ActivePage, IntFace) = 128
                    Else
                        DataMin(ActivePage, 0) = 128
                        DataMax(ActivePage, 0) = 128
                        DataMin(ActivePage, 1) = 128
                        DataMax(ActivePage, 1) = 128
                    End If
                    ' The file is reopened so that reading starts again at the first line. A Seek
                    ' on BaseStream alone would not discard the text the StreamReader has already
                    ' buffered.
                    WaveStream.Close()
                    WaveStream = New StreamReader(WaveformPfad)
                    WaveStream.BaseStream.Seek(0, SeekOrigin.Begin)
                    Index = 0
                    ' At most 8192 lines are read, and any further lines are ignored. A shorter
                    ' file is padded below.
                    While Index < 8192 And WaveStream.EndOfStream = False
                        zeile = WaveStream.ReadLine
                        If DatCSVmode = True Then
                            ' Val reads the leading number and ignores any trailing text. After
                            ' clamping to 0..255, CByte rounds to the nearest whole number, so
                            ' "12.7" becomes 13 and "-3" becomes 0.
                            wert = Val(zeile)
                            If wert < 0 Then : wert = 0 : End If
                            If wert >= 255 Then : wert = 255 : End If
                            DataSet(ActivePage, IntFace, Index) = CByte(wert)
                            DataMin(ActivePage, IntFace) = Math.Min(DataMin(ActivePage, IntFace), DataSet(ActivePage, IntFace, Index))
                            DataMax(ActivePage, IntFace) = Math.Max(DataMax(ActivePage, IntFace), DataSet(ActivePage, IntFace, Index))
                        Else
                            ' Field split examples: "10,20" gives 10 and 20, and ",20" gives 0 and
                            ' 20. "10," gives 10 and 0 because the comma is the last character. A
                            ' line with no comma such as "77" gives 77 to both interfaces, and an
                            ' empty line gives 0 to both.
                            kommapos = InStr(zeile, ",")
                            If kommapos > 1 Then
                                hlpcsv1 = Mid(zeile, 1, kommapos - 1)
                            ElseIf kommapos = 1 Then
                                hlpcsv1 = "0"
                            Else
                                hlpcsv1 = zeile
                            End If
                            If kommapos < Len(zeile) Then
                                hlpcsv2 = Mid(zeile, kommapos + 1)
                            Else
                                hlpcsv2 = "0"
                            End If
                            wert = Val(hlpcsv1)
                            If wert < 0 Then : wert = 0 : End If
                            If wert >= 255 Then : wert = 255 : End If
                            DataSet(ActivePage, 0, Index) = CByte(wert)
                            DataMin(ActivePage, 0) = Math.Min(DataMin(ActivePage, 0), DataSet(ActivePage, 0, Index))
                            DataMax(ActivePage, 0) = Math.Max(DataMax(ActivePage, 0), DataSet(ActivePage, 0, Index))
                            wert = Val(hlpcsv2)
                            If wert < 0 Then : wert = 0 : End If
                            If wert >= 255 Then : wert = 255 : End If
                            DataSet(ActivePage, 1, Index) = CByte(wert)
                            DataMin(ActivePage, 1) = Math.Min(DataMin(ActivePage, 1), DataSet(ActivePage, 1, Index))
                            DataMax(ActivePage, 1) = Math.Max(DataMax(ActivePage, 1), DataSet(ActivePage, 1, Index))
                        End If
                        Index += 1
                    End While
                    ' Rest des Feldes bitte leer machen
                    If Index < 8192 Then
                        ' Only the interfaces being loaded are padded with 128. In single-column
                        ' mode the other interface keeps its earlier samples.
                        While Index < 8192
                            If DatCSVmode = True Then
                                DataSet(ActivePage, IntFace, Index) = 128
                            Else
                                DataSet(ActivePage, 0, Index) = 128
                                DataSet(ActivePage, 1, Index) = 128
                            End If
                            Index += 1
                        End While
                    End If
                ElseIf Mid(WaveformPfad, Len(WaveformPfad) - 6).ToLower = ".ixsaza" Then
                    ' The .ixsaza layout is: a header line, one skipped line, one mode character
                    ' followed directly by the page label, eight caption lines, and 8192 data
                    ' characters. When the mode is "2", a line break, eight more captions and 8192
                    ' more characters follow.
                    zeile = WaveStream.ReadLine
                    kommapos = InStr(zeile, ".")
                    dppos = InStr(zeile, ":")
                    ' The first line must read "major.minor:IXSAZA-WaverAD WaveForm File". For
                    ' "1.0:..." the dot is at position 2 and the colon at 4, which gives major 1
                    ' and minor 0.
                    If kommapos > 1 And dppos > 1 And Mid(zeile, dppos + 1) = "IXSAZA-WaverAD WaveForm File" Then
                        VersMajor = CInt(Val(Mid(zeile, 1, kommapos - 1)))
                        VersMinor = CInt(Val(Mid(zeile, kommapos + 1, dppos - kommapos - 1)))
                    Else
                        antwort = MsgBox(Text_FileNotValid, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        WaveStream.Close()
                        Exit Sub
                    End If
                    ' Only the major number is checked. Any 1.x file is accepted and the minor
                    ' number is not used.
                    If VersMajor > 1 Then
                        antwort = MsgBox(Text_ErrorNewFile, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        WaveStream.Close()
                        Exit Sub
                    End If
                    ' This skips the second line, which the save handler fills with a fixed
                    ' notice.
                    zeile = WaveStream.ReadLine
                    Wertchar = " "
                    ' Reading exactly one character leaves the rest of that line for the ReadLine
                    ' below, which becomes the page label. "1" means one stored interface and "2"
                    ' means both.
                    WaveStream.Read(Wertchar, 0, 1)
                    If CStr(Wertchar) = "1" Then
                        Multimode = True
                    ElseIf CStr(Wertchar) = "2" Then
                        Multimode = False
                    Else
                        antwort = MsgBox(Text_FileNotValid, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        WaveStream.Close()
                        Exit Sub
                    End If
                    PageLabel(ActivePage).Text = WaveStream.ReadLine
                    ' A one-interface file uses the same mapping as a single-column CSV: interface
                    ' 1 when IF1Clicked is False, otherwise interface 0. A two-interface file
                    ' always starts at interface 0.
                    If Multimode = True And IF1Clicked = False Then
                        IntFace = 1
                    Else
                        IntFace = 0
                    End If
                    Dim caption As String
                    For Index = 0 To 7
                        ' Each caption gets an "interface." prefix, so the stored line "Clock"
                        ' becomes "0.Clock" or "1.Clock". The save handler strips these two
                        ' characters again.
                        caption = IntFace.ToString + "." + WaveStream.ReadLine
                        IntF(IntFace, Index).Text = caption
                    Next
                    Index = 0
                    DataMin(ActivePage, IntFace) = 128
                    DataMax(ActivePage, IntFace) = 128
                    ' Each sample is one character, turned into its value with Asc. The block has
                    ' no line breaks, so the loop stops after 8192 characters or at the end of the
                    ' stream.
                    While Index < 8192 And WaveStream.EndOfStream = False
                        WaveStream.Read(Wertchar, 0, 1)
                        DataSet(ActivePage, IntFace, Index) = CByte(Asc(CStr(Wertchar)))
                        DataMin(ActivePage, IntFace) = Math.Min(DataMin(ActivePage, IntFace), DataSet(ActivePage, IntFace, Index))
                        DataMax(ActivePage, IntFace) = Math.Max(DataMax(ActivePage, IntFace), DataSet(ActivePage, IntFace, Index))
                        Index += 1
                    End While
                    ' Rest des Feldes bitte leer machen
                    If Index < 8192 Then
                        While Index < 8192
                            DataSet(ActivePage, IntFace, Index) = 128
                            Index += 1
                        End While
                    Else
                        ' The second block is read only for mode "2" and only after the first
                        ' block filled all 8192 samples. The ReadLine consumes the line break that
                        ' the save handler writes after the first block.
                        If Multimode = False Then
                            zeile = WaveStream.ReadLine
                            For Index = 0 To 7
                                caption = "1." + WaveStream.ReadLine
                                IntF(1, Index).Text = caption
                            Next
                            Index = 0
                            DataMin(ActivePage, 1) = 128
                            DataMax(ActivePage, 1) = 128
                            While Index < 8192 And WaveStream.EndOfStream = False
                                WaveStream.Read(Wertchar, 0, 1)
                                DataSet(ActivePage, 1, Index) = CByte(Asc(CStr(Wertchar)))
                                DataMin(ActivePage, 1) = Math.Min(DataMin(ActivePage, 1), DataSet(ActivePage, 1, Index))
                                DataMax(ActivePage, 1) = Math.Max(DataMax(ActivePage, 1), DataSet(ActivePage, 1, Index))
                                Index += 1
                            End While
                            ' Rest des Feldes bitte leer machen
                            If Index < 8192 Then
                                While Index < 8192
                                    DataSet(ActivePage, 1, Index) = 128
                                    Index += 1
                                End While
                            End If
                        End If
                    End If
                End If
                ' The page is marked as filled and its label turns green. The caption texts in
                ' IntF are not reset for interfaces the file did not contain.
                PageFilled(ActivePage) = True
                PageLabel(ActivePage).BackColor = Color.LightGreen
                PageNeedUpdate(ActivePage) = True
                ' This is the same state change as in the clear and swap handlers: the page needs
                ' an upload, and Run and Rewind stay off until something else enables them.
                If HWda = True Then
                    MenuUpload.Enabled = True
                End If
                MenuRun.Enabled = False
                MenuRewind.Enabled = False
                WaveStream.Close()
            Catch
                antwort = MsgBox(Text_ErrorRWaveform, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                WaveStream.Close()
                Exit Sub
            End Try
        End If
        ' The redraw runs after a successful load and also after a cancelled dialog.
        FillVoltageBoxes()
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Toggles the WaveModify window together with the menu check mark. PointerEinzeichnen is
    ''' called in both directions so the pointer drawing follows the new state.
    ''' </summary>
    Private Sub MenuModWave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuModWave.Click
        If MenuModWave.Checked = False Then
            WaveModify.Show()
            MenuModWave.Checked = True
            PointerEinzeichnen()
        Else
            WaveModify.Hide()
            MenuModWave.Checked = False
            PointerEinzeichnen()
        End If
    End Sub

    ''' <summary>
    ''' Resets one interface of the active page to 128. Unlike the page clear, it leaves PageFilled
    ''' and the page label unchanged.
    ''' </summary>
    Private Sub MenuClearWave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuClearWave.Click
        ' Clear wave
        Dim IntFace As Byte
        ' This uses the same mapping as the load handler, so IF1Clicked False selects interface 1.
        If IF1Clicked = False Then
            IntFace = 1
        Else
            IntFace = 0
        End If
        Dim Index As Integer
        For Index = 0 To 8191
            DataSet(ActivePage, IntFace, Index) = 128
        Next
        DataMin(ActivePage, IntFace) = 128
        DataMax(ActivePage, IntFace) = 128
        ' DataMin and DataMax go back to 128, which matches a flat line of 128.
        PageNeedUpdate(ActivePage) = True
        If HWda = True Then
            MenuUpload.Enabled = True
        End If
        MenuRun.Enabled = False
        MenuRewind.Enabled = False
        FillVoltageBoxes()
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Saves the active page. The SaveNachfrage dialog chooses which interfaces are written, and
    ''' the chosen extension decides the format.
    ''' </summary>
    Private Sub MenuSaveWave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveWave.Click
        Dim antwort As MsgBoxResult
        Dim SaveIF1, SaveIF2 As Boolean
        Dim Abbruch As Boolean
        Dim WaveformPfad As String
        WaveformPfad = ""
        Abbruch = False
        ' Cancelling this dialog, or ticking neither box, aborts before the file dialog is shown.
        With SaveNachfrage
            If .ShowDialog() = DialogResult.OK Then
                SaveIF1 = .C_SaveIF1.Checked
                SaveIF2 = .C_SaveIF2.Checked
            Else
                Abbruch = True
            End If
        End With
        If SaveIF1 = False And SaveIF2 = False Then
            Abbruch = True
        End If
        If Abbruch = False Then
            With SaveFileDialog1
                .Filter = Text_SignalWaveforms + " (*.ixsaza)|*.ixsaza|" + Text_CommaSeparated + " (*.csv)|*.csv"
                .FilterIndex = 1
                .InitialDirectory = OpStrings(1)
                .Title = Text_SaveSignal
                .FileName = ""
                If .ShowDialog() = DialogResult.OK Then
                    WaveformPfad = .FileName
                End If
            End With
            If Len(WaveformPfad) > 0 Then
                Try
                    ' FileMode.Create replaces an existing file of the same name with an empty
                    ' one.
                    Dim WaveFileStream As New FileStream(WaveformPfad, FileMode.Create)
                    Dim writer As New StreamWriter(WaveFileStream)
                    writer.BaseStream.Seek(0, SeekOrigin.Begin)
                    Dim Index As Integer
                    ' Each CSV always has 8192 lines: "a,b" when both interfaces are saved,
                    ' otherwise one value per line. A one-column file loads into an interface
                    ' chosen by IF1Clicked, not by which interface was saved.
                    If Mid(WaveformPfad, Len(WaveformPfad) - 3).ToLower = ".csv" Then
                        For Index = 0 To 8191
                            If SaveIF1 = True Then
                                writer.Write(DataSet(ActivePage, 0, Index).ToString)
                                If SaveIF2 = True Then
                                    writer.WriteLine("," + DataSet(ActivePage, 1, Index).ToString)
                                Else
                                    writer.WriteLine()
                                End If
                            Else
                                If SaveIF2 = True Then
                                    writer.WriteLine(DataSet(ActivePage, 1, Index).ToString)
                                End If
                            End If
                        Next
                    ElseIf Mid(WaveformPfad, Len(WaveformPfad) - 6).ToLower = ".ixsaza" Then
                        ' The header must match the loader's check exactly. The second line is
                        ' skipped when the file is read.
                        writer.WriteLine("1.0:IXSAZA-WaverAD WaveForm File")
                        writer.WriteLine("Do not modify this file outside of the WaverAD application!")
                        ' The mode character is written without a line break, so the page label
                        ' follows on the same line, as the loader expects.
                        If SaveIF1 = True And SaveIF2 = True Then
                            writer.Write("2")
                        Else
                            writer.Write("1")
                        End If
                        writer.WriteLine(PageLabel(ActivePage).Text)
                        If SaveIF1 = True Then
                            For Index = 0 To 7
                                ' Mid from position 3 drops the two-character "0." or "1." prefix
                                ' that the loader adds.
                                writer.WriteLine(Mid(IntF(0, Index).Text, 3))
                            Next
                            For Index = 0 To 8191
                                ' Each sample is written as the single character Chr returns for
                                ' it, with no separators, so the loader reads it back one
                                ' character at a time.
                                writer.Write(Chr(DataSet(ActivePage, 0, Index)))
                            Next
                            If SaveIF2 = True Then
                                ' This line break between blocks is the one the loader consumes
                                ' before reading the second block's captions.
                                writer.WriteLine()
                            End If
                        End If
                        If SaveIF2 = True Then
                            For Index = 0 To 7
                                writer.WriteLine(Mid(IntF(1, Index).Text, 3))
                            Next
                            For Index = 0 To 8191
                                writer.Write(Chr(DataSet(ActivePage, 1, Index)))
                            Next
                        End If
                    End If
                    ' The writer is closed first so that its buffered text reaches the file
                    ' stream.
                    writer.Close()
                    WaveFileStream.Close()
                Catch
                    antwort = MsgBox(Text_ErrorWWaveform, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Halves the visible range around the sample that IndexFromX returns for AnzeigeX, and enables
    ''' zoom out and full view again.
    ''' </summary>
    Private Sub MenuZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuZoomIn.Click
        MenuZoomOut.Enabled = True
        MenuZoomFull.Enabled = True
        Dim ZoomTo As Integer  ' Festhalten, wohin gezoomt werden soll
        ZoomTo = CInt(IndexFromX(AnzeigeX, True, True))
        AnzRange /= 2
        ' When the range reaches 2 or less, zoom in is disabled, which stops the halving.
        If AnzRange <= 2 Then : MenuZoomIn.Enabled = False : End If
        Dim VonIndex As Integer
        ' The window is centred on ZoomTo and then pushed back inside 0..8191. With range 1024,
        ' ZoomTo 8000 gives 7488, which is clamped to 7168 so that AnzBis is 8191. ZoomTo 100 gives
        ' -412, which is clamped to 0.
        VonIndex = CInt(ZoomTo - (AnzRange / 2))
        If VonIndex < 0 Then : VonIndex = 0 : End If
        If VonIndex > 8191 - AnzRange + 1 Then : VonIndex = 8191 - AnzRange + 1 : End If
        AnzVon = VonIndex
        AnzBis = AnzVon + AnzRange - 1
        ' The scrollbar value follows the window start. LargeChange equals the range, so one page
        ' step moves by a whole window.
        TimeScroll.Value = AnzVon
        TimeScroll.LargeChange = AnzRange
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Doubles the visible range around the same anchor as zoom in and clamps the window in the
    ''' same way.
    ''' </summary>
    Private Sub MenuZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuZoomOut.Click
        MenuZoomIn.Enabled = True
        Dim ZoomTo As Integer  ' Festhalten, wohin gezoomt werden soll
        ZoomTo = CInt(IndexFromX(AnzeigeX, True, True))
        AnzRange *= 2
        ' When the range reaches 8192 it shows all samples, so zoom out and full view are
        ' disabled.
        If AnzRange >= 8192 Then
            MenuZoomOut.Enabled = False
            MenuZoomFull.Enabled = False
        End If
        Dim VonIndex As Integer
        ' With a range of 8192, the upper limit 8191 - 8192 + 1 is 0, so the window always starts
        ' at 0 whatever ZoomTo is.
        VonIndex = CInt(ZoomTo - (AnzRange / 2))
        If VonIndex < 0 Then : VonIndex = 0 : End If
        If VonIndex > 8191 - AnzRange + 1 Then : VonIndex = 8191 - AnzRange + 1 : End If
        AnzVon = VonIndex
        AnzBis = AnzVon + AnzRange - 1
        TimeScroll.Value = AnzVon
        TimeScroll.LargeChange = AnzRange
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Shows all 8192 samples in one step. Only zoom in stays available.
    ''' </summary>
    Private Sub MenuZoomFull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuZoomFull.Click
        MenuZoomIn.Enabled = True
        MenuZoomOut.Enabled = False
        MenuZoomFull.Enabled = False
        AnzVon = 0
        AnzBis = 8191
        AnzRange = 8192
        TimeScroll.Value = 0
        TimeScroll.LargeChange = 8192
        FillAnzeige()
    End Sub


    ''' <summary>
    ''' Resets both interfaces of the active page to 128, marks the page empty and restores its
    ''' default label and background.
    ''' </summary>
    Private Sub MenuClearPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuClearPage.Click
        ' Clear page
        Dim Index As Integer
        For Index = 0 To 8191
            DataSet(ActivePage, 0, Index) = 128
            DataSet(ActivePage, 1, Index) = 128
        Next
        DataMin(ActivePage, 0) = 128
        DataMax(ActivePage, 0) = 128
        DataMin(ActivePage, 1) = 128
        DataMax(ActivePage, 1) = 128
        PageFilled(ActivePage) = False
        ' The label counts from 1, so ActivePage 0 shows Text_Page followed by " 1".
        PageLabel(ActivePage).Text = Text_Page + " " + CStr(ActivePage + 1)
        PageLabel(ActivePage).BackColor = SystemColors.Window
        PageNeedUpdate(ActivePage) = True
        If HWda = True Then
            MenuUpload.Enabled = True
        End If
        MenuRun.Enabled = False
        MenuRewind.Enabled = False
        FillVoltageBoxes()
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Exchanges the samples of interface 0 and interface 1 on the active page.
    ''' </summary>
    Private Sub MenuSwapWave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSwapWave.Click
        Dim Index As Integer
        Dim temp0 As Byte
        For Index = 0 To 8191
            temp0 = DataSet(ActivePage, 0, Index)
            DataSet(ActivePage, 0, Index) = DataSet(ActivePage, 1, Index)
            DataSet(ActivePage, 1, Index) = temp0
        Next
        ' Min and max are swapped along with the samples, so they stay correct without scanning
        ' the data again.
        temp0 = DataMin(ActivePage, 0)
        DataMin(ActivePage, 0) = DataMin(ActivePage, 1)
        DataMin(ActivePage, 1) = temp0
        temp0 = DataMax(ActivePage, 0)
        DataMax(ActivePage, 0) = DataMax(ActivePage, 1)
        DataMax(ActivePage, 1) = temp0
        PageNeedUpdate(ActivePage) = True
        If HWda = True Then
            MenuUpload.Enabled = True
        End If
        MenuRun.Enabled = False
        MenuRewind.Enabled = False
        FillVoltageBoxes()
        FillAnzeige()
    End Sub


    ''' <summary>
    ''' Shows FFTForm. No data is passed from here.
    ''' </summary>
    Private Sub MenuFFTAnz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFFTAnz.Click
        FFTForm.Show()
    End Sub

    ''' <summary>
    ''' Each mode radio button acts only when it becomes checked. The button being unchecked in the
    ''' same change also raises CheckedChanged, and handling it too would send ParamSR twice.
    ''' </summary>
    Private Sub R_Step_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_Step.CheckedChanged
        If R_Step.Checked = True Then
            ' Bits &H20 and &H40 select the mode: Step sets only &H40, Single sets only &H20, and
            ' Continuous clears both.
            ParamSR = ParamSR And Not &H20
            ParamSR = ParamSR Or &H40
            Send_Doppelbyte(1, ParamSR)
            MenuRun.ToolTipText = Text_Step
            MenuRun.Image = My.Resources.MenuStep
            FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Single mode sets &amp;H20 and clears &amp;H40, and the run button gets the start tooltip and
    ''' image.
    ''' </summary>
    Private Sub R_Single_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_Single.CheckedChanged
        If R_Single.Checked = True Then
            ParamSR = ParamSR Or &H20
            ParamSR = ParamSR And Not &H40
            Send_Doppelbyte(1, ParamSR)
            MenuRun.ToolTipText = Text_Start
            MenuRun.Image = My.Resources.MenuRun
            FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Continuous mode clears both mode bits and uses the same start tooltip and image as Single.
    ''' </summary>
    Private Sub R_Continuous_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_Continuous.CheckedChanged
        If R_Continuous.Checked = True Then
            ParamSR = ParamSR And Not &H20
            ParamSR = ParamSR And Not &H40
            Send_Doppelbyte(1, ParamSR)
            MenuRun.ToolTipText = Text_Start
            MenuRun.Image = My.Resources.MenuRun
            FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Interface 0 off sets bit &amp;H2 when R_Digital is checked and bit &amp;H1 when R_Analog is
    ''' checked, and on clears them. The register is sent and the display redrawn in every case.
    ''' </summary>
    Private Sub C_Interface0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_Interface0.CheckedChanged
        If C_Interface0.Checked = True Then
            If R_Digital.Checked = True Then
                G_DigLevel.Enabled = True
                R_33.Enabled = True
                R_50.Enabled = True
            End If
            If R_Digital.Checked = True Then
                ParamSR = ParamSR And Not &H2
            End If
            If R_Analog.Checked = True Then
                ParamSR = ParamSR And Not &H1
                ' TrackOff gets back the value saved when the interface was switched off.
                ' TrackOff_Scroll is called so the restored value is applied as if the user had
                ' moved the control.
                TrackOff.Value = TrackoffSave
                TrackOff_Scroll(sender, e)
            End If
        Else
            ' The digital level controls are disabled only if interface 1 is also unchecked.
            If C_Interface1.Checked = False Then
                G_DigLevel.Enabled = False
                R_33.Enabled = False
                R_50.Enabled = False
            End If
            If R_Digital.Checked = True Then
                ParamSR = ParamSR Or &H2
            End If
            If R_Analog.Checked = True Then
                ParamSR = ParamSR Or &H1
                ' The current offset must be saved before TrackOff is set to OFFNULLVALSLEEP, or
                ' the restore above would bring back OFFNULLVALSLEEP.
                TrackoffSave = CByte(TrackOff.Value)
                TrackOff.Value = OFFNULLVALSLEEP
                TrackOff_Scroll(sender, e)
            End If
        End If
        Send_Doppelbyte(1, ParamSR)
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Interface 1 off sets bit &amp;H4 and on clears it. Checking it always enables the digital
    ''' level controls.
    ''' </summary>
    Private Sub C_Interface1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_Interface1.CheckedChanged
        If C_Interface1.Checked = True Then
            G_DigLevel.Enabled = True
            R_33.Enabled = True
            R_50.Enabled = True
            ParamSR = ParamSR And Not &H4
        Else
            ' The level controls stay enabled only while interface 0 is checked and R_Analog is
            ' not checked.
            If (C_Interface0.Checked = False) Or (C_Interface0.Checked = True And R_Analog.Checked = True) Then
                G_DigLevel.Enabled = False
                R_33.Enabled = False
                R_50.Enabled = False
            End If
            ParamSR = ParamSR Or &H4
        End If
        Send_Doppelbyte(1, ParamSR)
        FillAnzeige()
    End Sub
End Class
