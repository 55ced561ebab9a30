' Builds the page selector, lays out every control from the window size, and handles the Options,
' Info, Exit, New Project and Load Project menu items. These routines share the form-level state:
' the Page and PageLabel arrays, the per-page sample arrays (DataSet, DataMin, DataMax,
' PageFilled), the visible range (AnzVon, AnzBis, AnzRange) and the cursors. MakePageSelect must
' create the page labels before FormResizeCalcs resizes them, which it does only once AfterInit is
' set. New and Load both reset or fill that state, select a page, send it with Send_Doppelbyte,
' and then call FillVoltageBoxes before FillAnzeige.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Anlegen der PageSelect-Radiobuttons und ihrer Labels "
    ''' <summary>
    ''' Creates eight radio-button and label pairs inside G_PageSelect, one per page. Both controls
    ''' of a pair use the same PageClick handler, so clicking either one goes through the same code.
    ''' The control names carry the index with an R or L suffix.
    ''' </summary>
    Private Sub MakePageSelect()
        Dim i As Byte

        For i = 0 To 7
            Page(i) = New RadioButton
            PageLabel(i) = New Label
            Page(i).Parent = G_PageSelect
            PageLabel(i).Parent = G_PageSelect
            Page(i).Text = ""
            PageLabel(i).Text = Text_Page & " " & (i + 1).ToString
            Page(i).Name = i.ToString & "R"
            PageLabel(i).Name = i.ToString & "L"
            Page(i).BackColor = SystemColors.Window
            PageLabel(i).BackColor = SystemColors.Window
            Page(i).Width = 15
            ' The label fills the group width minus 20 pixels. FormResizeCalcs recomputes this
            ' width after every resize once AfterInit is set.
            PageLabel(i).Width = G_PageSelect.Width - 20
            Page(i).Height = 15
            PageLabel(i).Height = 15
            Page(i).Left = 3
            PageLabel(i).Left = 15
            ' Rows are 19 pixels apart. For i = 3 the button gets Top 77 and the label Top 76, one
            ' pixel higher than its 15-pixel button.
            Page(i).Top = i * 19 + 20
            PageLabel(i).Top = i * 19 + 19
            G_PageSelect.Controls.Add(Page(i))
            G_PageSelect.Controls.Add(PageLabel(i))
            AddHandler Page(i).MouseClick, AddressOf PageClick
            AddHandler PageLabel(i).MouseClick, AddressOf PageClick
        Next i

    End Sub
#End Region

#Region " Errechnung von Grösse und Position aller Controls nach der Grössenänderung des Forms "
    ''' <summary>
    ''' Places every control relative to the form size, with fixed margins. The display Anzeige is
    ''' sized first and most other positions derive from its edges. The screen bitmap is then
    ''' rebuilt at the display's size and redrawn.
    ''' </summary>
    Private Sub FormResizeCalcs()
        Dim i, j As Byte
        Dim AnzeigeHoehe As Integer

        ' While the window is minimized the console and WaveModify are hidden and no layout is
        ' computed.
        If Me.WindowState = FormWindowState.Minimized Then

            ' Console darf nicht sichtbar sein, wenn das Form minimiert wird
            User_Console.Hide()
            WaveModify.Hide()

        Else

            ' Haupt-Fenster (Anzeige-Fenster)
            Anzeige.Top = 44
            ' Example: a 1000 x 800 form gives a display at Left 70 and Top 44 that is 850 wide
            ' and 456 high.
            Anzeige.Height = Me.Height - 44 - 300
            Anzeige.Left = 70
            Anzeige.Width = Me.Width - 70 - 80

            ' Both read the display's new height.
            AnzeigeHoehe = Anzeige.Height
            ' Runs right after the display is sized and before the offset trackbar is placed,
            ' because that trackbar reads OffsetMaxY and OffsetMinY.
            CalcGraphicBasics() ' Bildkoordinaten und Skalierungskonstanten errechnen (werden bei Anzeigen und Modifizieren gebraucht)

            ' Zeitscrollbar
            TimeScroll.Top = Anzeige.Top - 18
            TimeScroll.Height = 18
            TimeScroll.Left = Anzeige.Left - 16
            ' The scrollbar starts 16 pixels left of the display and is 16 pixels wider, so its
            ' right edge meets the display's right edge.
            TimeScroll.Width = Anzeige.Width + 32 - 16

            ' Offsettrackbar und Feld zum modifizieren desselben
            TrackOff.Top = Anzeige.Top + OffsetMaxY - 13
            ' The trackbar spans from OffsetMaxY - 13 to OffsetMinY + 13 below the display top,
            ' which lines its travel up with the offset band and leaves 13 pixels at each end.
            TrackOff.Height = Anzeige.Top + OffsetMinY + 13 - TrackOff.Top
            TrackOff.Width = 25
            TrackOff.Left = Anzeige.Left - 25
            L_Offsetunit.Left = TrackOff.Left - L_Offsetunit.Width + 5
            ' The unit label follows the thumb over the usable length Height - 26, and the divisor
            ' 52 scales the value difference onto that length. Example: with a 126-pixel trackbar
            ' and a value 26 below OFFMINVAL, the label lands at TrackOff.Top + 56.
            L_Offsetunit.Top = TrackOff.Top + 6 + (TrackOff.Height - 26) * (OFFMINVAL - TrackOff.Value) / 52
            T_Off.Top = L_Offsetunit.Top - 3
            T_Off.Left = L_Offsetunit.Left - T_Off.Width
            L_Off.Top = T_Off.Top - 18
            L_Off.Left = TrackOff.Left - L_Off.Width - 10

            ' Untere Gruppen
            G_PageSelect.Top = Me.Height - 238
            ' 531 pixels are left free for the four groups to the right. These sit at 0, 121, 235
            ' and 371 pixels past G_Activation.Left.
            G_PageSelect.Width = Me.Width - 531
            ' The page labels are resized only once AfterInit is set.
            If AfterInit Then
                For i = 0 To 7
                    PageLabel(i).Width = G_PageSelect.Width - 20
                Next i
            End If
            G_Activation.Top = G_PageSelect.Top
            G_Activation.Left = G_PageSelect.Right + 6
            G_DigLevel.Top = G_PageSelect.Top + 113
            G_DigLevel.Left = G_Activation.Left
            G_RunMode.Top = G_PageSelect.Top
            G_RunMode.Left = G_Activation.Left + 121
            G_Trigger.Top = G_DigLevel.Top
            G_Trigger.Left = G_RunMode.Left
            G_SampleFreq.Top = G_PageSelect.Top
            G_SampleFreq.Left = G_Activation.Left + 235
            G_Amplitude.Top = G_PageSelect.Top
            G_Amplitude.Left = G_Activation.Left + 371

            If AfterInit Then
                For j = 0 To 1
                    For i = 0 To 7
                        IntF(j, i).Left = Anzeige.Left - IntF(j, i).Width
                        ' The display height is split into 16 rows: bits 0 to 7 of byte 0 come
                        ' first, then those of byte 1. Each 13-pixel box is centered in its row.
                        ' Example: height 456 and j = 1, i = 2 give row 10, so Top = 44 + 28.5 *
                        ' 10 + 7.75 = 336.75, which is stored as 337.
                        IntF(j, i).Top = Anzeige.Top + AnzeigeHoehe / 16 * (j * 8 + i) + (AnzeigeHoehe / 16 - 13) / 2
                        BitVal(j, i).Left = Anzeige.Right
                        BitVal(j, i).Top = IntF(j, i).Top
                    Next i
                Next j
            End If
            ByteVal0.Left = Anzeige.Right + 22
            ' Each byte value sits at the middle of its half of the display: byte 0 at one quarter
            ' of the height and byte 1 at three quarters.
            ByteVal0.Top = Anzeige.Top + 0.25 * AnzeigeHoehe - 2
            ByteVal1.Left = Anzeige.Right + 22
            ByteVal1.Top = Anzeige.Top + 0.75 * AnzeigeHoehe - 2
            L_Clk.Left = Anzeige.Left - 21
            L_Clk.Top = Anzeige.Bottom - 17

            ' Bitmap und Grafik
            If screenshot IsNot Nothing Then screenshot.Dispose()
            screenshot = New Bitmap(Anzeige.Width, Anzeige.Height)
            FillAnzeige()

        End If
    End Sub
#End Region

#Region " MenuOptions_Click "
    Private Sub MenuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOptions.Click
        ' The three option strings go to the dialog in a fixed order. OpStrings(2) is also the
        ' start folder of the project open dialog.
        OptForm.T_LFile.Text = OpStrings(0)
        OptForm.T_WaveDir.Text = OpStrings(1)
        OptForm.T_ProjDir.Text = OpStrings(2)
        OptForm.T_SerNr.Text = SerialNumber ' Testweise soll man das auch damit vorgeben können

        ' Only OK copies the edits back, writes the options file and reloads the language. Cancel
        ' leaves every value unchanged.
        If OptForm.ShowDialog() = DialogResult.OK Then
            OpStrings(0) = OptForm.T_LFile.Text
            OpStrings(1) = OptForm.T_WaveDir.Text
            OpStrings(2) = OptForm.T_ProjDir.Text
            SerialNumber = OptForm.T_SerNr.Text  ' Testweise soll man das auch damit vorgeben können
            WriteOptionsFile()
            SetLanguage() ' Neu laden, um eine neue Sprache zu probieren...
        End If

    End Sub

    Private Sub MenuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfo.Click
        ' Shown modally with this form as its owner.
        InfoForm.ShowDialog(Me)
    End Sub
#End Region

#Region " MenuExit_Click "
    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.Close()
    End Sub
#End Region

    ' Nach Anwahl von "NeuesProjekt" ...
    Private Sub MenuProjectNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProjectNew.Click
        Dim pg, i As Byte
        Dim j As Integer

        ' Labels der Pages auf default zurücksetzen
        For pg = 0 To 7
            ' The page labels and bit labels get the same default texts they are built with.
            PageLabel(pg).Text = Text_Page & " " & (pg + 1).ToString
        Next pg

        ' Labels des IntersectionsPanels auf default zurücksetzen
        For pg = 0 To 7
            IntF(0, pg).Text = "0.Bit(" & pg.ToString & ")"
            IntF(1, pg).Text = "1.Bit(" & pg.ToString & ")"
        Next pg

        ' Zurücksetzen von Zooming, Scrolling
        AnzVon = 0
        AnzBis = 8191
        AnzRange = 8192
        TimeScroll.Value = 0
        TimeScroll.LargeChange = 8192
        MenuZoomIn.Enabled = True
        MenuZoomOut.Enabled = False
        MenuZoomFull.Enabled = False

        ' Zurücksetzen der PageSelect-Auswahl
        ActivePage = 0
        ActAddress = 0

        ' Zurücksetzen von Cursor und Sticky-Buttons
        CursorIdx(0) = 0 : CursorIdx(1) = 8191.999
        Sticky(0).Checked = False : Sticky(1).Checked = False

        ' Zurücksetzen von Konfig-Optionen
        C_Interface0.Checked = False
        C_Interface1.Checked = False
        R_Analog.Checked = True
        R_33.Checked = True
        R_Continuous.Checked = True
        C_Sequenced.Checked = False
        R_Manuell.Checked = True
        ' Setting Value in code does not raise the TrackBar Scroll event, so TrackOff_Scroll is
        ' called directly to update everything that depends on the offset. TrackoffSave gets the
        ' same start value.
        TrackOff.Value = OFFNULLVALNOSLEEP
        TrackoffSave = OFFNULLVALNOSLEEP
        TrackOff_Scroll(sender, e)
        DrehAmp.Value = 63
        DrehFreq.Value = 121
        C_FreqSelect.SelectedIndex = 4

        ' Sicherheitshalber alle Pages löschen
        For pg = 0 To 7
            PageFilled(pg) = False
            PageNeedUpdate(pg) = True
            PageLabel(pg).BackColor = SystemColors.Window
            For i = 0 To 1
                DataMin(pg, i) = 128
                DataMax(pg, i) = 128
                For j = 0 To 8191
                    DataSet(pg, i, j) = 128
                Next j
            Next i
        Next pg

        ' A new project has no user widgets, so they are removed and the console is hidden.
        DestroyUserControls()
        User_Console.Hide()

        Page(0).Checked = True ' Nur wenn noch nicht gecheckt, wird event ausgelöst
        Send_Doppelbyte(6, 0) ' neue Page wird als Dummy-write gesendet.

        ' Upload is enabled only when HWda is set. Run and Rewind are always disabled here.
        If HWda Then MenuUpload.Enabled = True
        MenuRun.Enabled = False : MenuRewind.Enabled = False

        FillVoltageBoxes() ' erst nachdem alle werte richtig gesetzt sind, Formate und Positionierung aller Textboxes vornehmen
        FillAnzeige()
    End Sub

    ''' <summary>
    ''' Reads a line-oriented .kwp project file in a fixed order: header and version, window size,
    ''' page and bit labels, view range and cursors, configuration byte, offset, amplitude and
    ''' frequency, eight pages of two sample channels each, and finally the user widgets. Any
    ''' exception while reading shows the read-error message and closes the file. Values already
    ''' applied before that point stay in place.
    ''' </summary>
    Private Sub MenuProjectLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProjectLoad.Click
        Dim result As MsgBoxResult
        Dim dot, i, j, k, versions, startnr, subver As Integer
        Dim filename As String = "", Konfig As Byte
        Dim Wertchar(1) As Char
        Dim zeile, ctrlUnit As String
        Dim sr As System.IO.StreamReader
        Dim ctrlTyp, ctrlAByte, ctrlButVal, ctrlMaxDat, ctrlMinDat As Byte
        Dim ctrlMaxDVal, ctrlMinDVal As Double
        Dim ctrlTxt As String
        Dim ctrlX, ctrlY As Integer
        Dim AnzItems As Byte
        Dim ctrlItems() As String
        Dim ctrlCodes() As Byte

        With OpenFileDialog1
            .Filter = Text_ProjectFiles & " (*.kwp)|*.kwp"
            .FilterIndex = 1
            .InitialDirectory = OpStrings(2)
            .Title = Text_OpenProject
            .FileName = ""
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = .FileName
            End If
        End With

        ' A cancelled dialog leaves the filename empty, so nothing is loaded.
        If Len(filename) > 0 Then

            Try
                sr = New System.IO.StreamReader(filename)
            Catch
                result = MsgBox(Text_ErrorOProject, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, Text_Warning)
                Exit Sub
            End Try

            Try

                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                Wertchar = " "
                'Headerdaten lesen
                zeile = sr.ReadLine
                dot = InStr(zeile, ".", CompareMethod.Binary)
                startnr = InStr(zeile, ":", CompareMethod.Binary)
                ' The first line must read "<major>.<minor>:KWP-WaverAD Project File". InStr
                ' is 1-based and returns 0 when nothing is found, so both separators must exist
                ' after the first character. Example: "1.3:KWP-WaverAD Project File" gives dot
                ' position 2, colon 4, version 1 and subversion 3.
                If dot > 1 And startnr > 1 And Mid(zeile, startnr + 1) = "KWP-WaverAD Project File" Then
                    versions = Val(Mid(zeile, 1, dot - 1))
                    subver = Val(Mid(zeile, dot + 1, startnr - dot - 1))
                Else
                    result = MsgBox(Text_FileNotValid, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, Text_Warning)
                    sr.Close()
                    Exit Sub
                End If
                ' Only the major version is checked. A file with a major number above 1 is refused
                ' before any form state has changed.
                If versions > 1 Then
                    result = MsgBox(Text_ErrorNewFile, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, Text_Warning)
                    sr.Close()
                    Exit Sub
                End If

                ' The form state starts to change from here on.
                DestroyUserControls()
                zeile = sr.ReadLine  ' Datum, TimeStamp
                zeile = sr.ReadLine  ' Header (Fenstergrösse)

                ' The window size is restored from the file.
                Width = Val(sr.ReadLine)
                Height = Val(sr.ReadLine)

                zeile = sr.ReadLine  ' Header (Page-Labels)

                For i = 0 To 7  ' Lese Labels:
                    PageLabel(i).Text = sr.ReadLine
                Next i
                zeile = sr.ReadLine ' Header (Bit-Labels)
                For i = 0 To 7  ' Lese Labels:
                    ' The file holds the bit labels without their "0." or "1." prefix, and the
                    ' byte 0 and byte 1 lines alternate for each bit.
                    IntF(0, i).Text = "0." & sr.ReadLine
                    IntF(1, i).Text = "1." & sr.ReadLine
                Next i

                zeile = sr.ReadLine  ' Header (Anzeigebereich, Page, Cursor)
                ' The range is derived from both ends. Example: AnzVon 1024 and AnzBis 2047 give
                ' AnzRange 1024, so Zoom In, Zoom Out and Full are all enabled. Zoom In is
                ' disabled at a range of 2 or less, Zoom Out and Full at 8192 or more.
                AnzVon = Val(sr.ReadLine) : AnzBis = Val(sr.ReadLine) : AnzRange = AnzBis - AnzVon + 1
                TimeScroll.Value = AnzVon : TimeScroll.LargeChange = AnzRange
                If AnzRange <= 2 Then
                    MenuZoomIn.Enabled = False
                Else
                    MenuZoomIn.Enabled = True
                End If
                If AnzRange >= 8192 Then
                    MenuZoomOut.Enabled = False : MenuZoomFull.Enabled = False
                Else
                    MenuZoomOut.Enabled = True : MenuZoomFull.Enabled = True
                End If
                ' The active page comes from the file and the address is reset to 0. CBool turns
                ' the stored True and False texts into the sticky states.
                ActivePage = Val(sr.ReadLine) : ActAddress = 0
                CursorIdx(0) = Val(sr.ReadLine) : Sticky(0).Checked = CBool(sr.ReadLine)
                CursorIdx(1) = Val(sr.ReadLine) : Sticky(1).Checked = CBool(sr.ReadLine)

                zeile = sr.ReadLine  ' Header (Konfiguration)
                ' A single byte packs the configuration. Bit 7 sets interface 0, bit 6 interface
                ' 1, bit 5 digital or else analog, bit 4 3.3 or else 5.0. Bit 0 selects step and
                ' outranks bit 3 for single, and neither gives continuous. Bit 2 selects manual or
                ' else external, and bit 1 sequenced. Example: &HB4 gives interface 0, digital,
                ' 3.3, continuous and manual.
                Konfig = Val(sr.ReadLine)
                If ((Konfig And &H80) = &H80) Then C_Interface0.Checked = True Else C_Interface0.Checked = False
                If ((Konfig And &H40) = &H40) Then C_Interface1.Checked = True Else C_Interface1.Checked = False
                If ((Konfig And &H20) = &H20) Then
                    R_Digital.Checked = True : R_Analog.Checked = False
                Else
                    R_Digital.Checked = False : R_Analog.Checked = True
                End If
                If ((Konfig And &H10) = &H10) Then
                    R_33.Checked = True : R_50.Checked = False
                Else
                    R_33.Checked = False : R_50.Checked = True
                End If
                If ((Konfig And 1) = 1) Then  ' Step
                    R_Step.Checked = True
                ElseIf ((Konfig And &H8) = &H8) Then
                    R_Single.Checked = True
                Else
                    R_Continuous.Checked = True
                End If
                If ((Konfig And 4) = 4) Then
                    R_Manuell.Checked = True : R_Extern.Checked = False
                Else
                    R_Manuell.Checked = False : R_Extern.Checked = True
                End If
                If ((Konfig And 2) = 2) Then
                    C_Sequenced.Checked = True
                Else
                    C_Sequenced.Checked = False
                End If
                ' As in New Project, the Scroll handler is called by hand after setting Value.
                TrackOff.Value = Val(sr.ReadLine)
                TrackOff_Scroll(sender, e)

                DrehAmp.Value = Val(sr.ReadLine)
                DrehFreq.Value = Val(sr.ReadLine)
                C_FreqSelect.SelectedIndex = Val(sr.ReadLine)

                zeile = sr.ReadLine ' Header (DatenSets)
                ' Each page has two channel lines. A line ending in ":" is followed by 8192
                ' characters, one sample each, read one at a time and converted back to bytes with
                ' Asc. The ReadLine after them consumes the rest of that line. Otherwise the
                ' channel is filled with 128. A page is marked filled and shown green if either
                ' channel has data.
                For i = 0 To 7  ' Lese DatenSets:
                    PageFilled(i) = False
                    PageNeedUpdate(i) = True
                    PageLabel(i).BackColor = SystemColors.Window
                    For j = 0 To 1
                        zeile = sr.ReadLine
                        DataMin(i, j) = 128
                        DataMax(i, j) = 128
                        If Strings.Right(zeile, 1) = ":" Then
                            For k = 0 To 8191
                                sr.Read(Wertchar, 0, 1)
                                DataSet(i, j, k) = CByte(Asc(New String(Wertchar)))
                                ' Minimum and maximum both start at 128, so the range always
                                ' includes 128. Example: samples between 100 and 120 give DataMin
                                ' 100 and DataMax 128.
                                DataMin(i, j) = Math.Min(DataMin(i, j), DataSet(i, j, k))
                                DataMax(i, j) = Math.Max(DataMax(i, j), DataSet(i, j, k))
                            Next k
                            PageFilled(i) = True
                            PageLabel(i).BackColor = Color.LightGreen
                            zeile = sr.ReadLine
                        Else
                            For k = 0 To 8191
                                DataSet(i, j, k) = 128
                            Next k
                        End If
                    Next j
                Next i

                zeile = sr.ReadLine ' Header (Anzahl der User-Widgets)
                ' The widget count is read from the eleventh character of the header line onward.
                AnzCtrl = Val(Mid(zeile, 11))

                If AnzCtrl > 0 Then  ' Die neu def. Steuerwidgets anlegen:

                    ' The eight widget arrays are sized in parallel, one slot per widget index i.
                    ReDim UserCtrl(AnzCtrl - 1)
                    ReDim GBox(AnzCtrl - 1)
                    ReDim CtrlD(AnzCtrl - 1)
                    ReDim CtrlT(AnzCtrl - 1)
                    ReDim CtrlC(AnzCtrl - 1)
                    ReDim CtrlB(AnzCtrl - 1)
                    ReDim Txt(AnzCtrl - 1)
                    ReDim Lbl(AnzCtrl - 1)

                    User_Console.Show() : MenuViewConsole.Checked = True
                    ReDim ctrlItems(0), ctrlCodes(0)  ' Arrays dürfen nachher nicht leer sein
                    For i = 0 To AnzCtrl - 1 ' Laden aller User-Widgets:
                        ' Each widget takes a text line, a unit line and a parameter line of nine
                        ' colon-separated fields in the order
                        ' Typ:AByte:ButVal:MaxDVal:MinDVal:X:Y:MaxDat:MinDat. A missing colon gives
                        ' Mid a negative length, which throws and leads to the read-error message.
                        ctrlTxt = sr.ReadLine
                        ctrlUnit = sr.ReadLine
                        zeile = sr.ReadLine

                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlTyp = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlAByte = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlButVal = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlMaxDVal = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlMinDVal = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlX = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlY = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        startnr = InStr(zeile, ":", CompareMethod.Binary)
                        ctrlMaxDat = Val(Mid(zeile, 1, startnr - 1))

                        zeile = Mid(zeile, startnr + 1)
                        ctrlMinDat = Val(zeile)

                        ' The item count is followed by that many lines of the form
                        ' "code:text".
                        AnzItems = Val(sr.ReadLine)
                        ' With zero items the item and code arrays keep their earlier contents.
                        ' Only the combo box uses them.
                        If AnzItems > 0 Then

                            ReDim ctrlItems(AnzItems - 1), ctrlCodes(AnzItems - 1)

                            For j = 0 To AnzItems - 1
                                zeile = sr.ReadLine
                                startnr = InStr(zeile, ":", CompareMethod.Binary)
                                ' The code before the colon must fit in a byte, otherwise CByte
                                ' throws and the read-error path runs.
                                ctrlCodes(j) = CByte(Val(Mid(zeile, 1, startnr - 1)))
                                ctrlItems(j) = Mid(zeile, startnr + 1)
                            Next j

                        End If

                        ' Types 0 to 3 create a turn knob, trackbar, combo box or push button. Any
                        ' other type creates nothing for that index.
                        Select Case ctrlTyp
                            Case 0
                                MakeTurnKnob(i, ctrlAByte, ctrlX, ctrlY, ctrlTxt, _
                                ctrlMaxDVal, ctrlMinDVal, ctrlMaxDat, ctrlMinDat, ctrlButVal, ctrlUnit)
                            Case 1
                                MakeTrackBar(i, ctrlAByte, ctrlX, ctrlY, ctrlTxt, _
                                ctrlMaxDVal, ctrlMinDVal, ctrlMaxDat, ctrlMinDat, ctrlButVal, ctrlUnit)
                            Case 2
                                MakeComboBox(i, ctrlAByte, ctrlX, ctrlY, ctrlTxt, ctrlItems, ctrlCodes)
                            Case 3
                                MakePushButton(i, ctrlAByte, ctrlX, ctrlY, ctrlTxt, ctrlButVal)
                        End Select
                    Next i
                    ' The console is laid out once, after all widgets exist.
                    ConsoleResize()

                End If

            Catch

                ' After a read error the page is not reselected or sent, and the display is not
                ' redrawn.
                result = MsgBox(Text_ErrorRProject, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, Text_Warning)
                sr.Close()
                Exit Sub

            End Try

            Page(ActivePage).Checked = True ' Erst gesetzt nach dem einlesen aller Daten...
            ' The page number is shifted into the upper four bits. Example: page 3 sends &H30
            ' (48). New Project sends 0 for page 0.
            Send_Doppelbyte(6, ActivePage << 4) ' ...wird neue Page als Dummy-write gesendet.
            If HWda Then MenuUpload.Enabled = True
            MenuRun.Enabled = False : MenuRewind.Enabled = False
            sr.Close()
            FillVoltageBoxes() ' erst nachdem alle werte richtig gesetzt sind, Formate und Positionierung aller Textboxes vornehmen
            FillAnzeige()

        End If
    End Sub

End Class
