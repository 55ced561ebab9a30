' Renders the scope-style display and its overlays onto the form's bitmaps, and polls the run
' state of the connected device. DrawAnalogF paints the chip 0 analog trace into screenshot as one
' min/max stroke per pixel column. It grays the last 16 columns, which are filled through NextByte
' and can reach past the page end. PointerEinzeichnen then clones screenshot into screencopy,
' draws the cursors, the modify-wave frame or the run marker on the copy, updates the measurement
' labels and shows the copy, so cursor changes need only a new copy and not a new trace.
' DrawModification and its DrawModD, DrawModS and DrawModA helpers paint the edited wave onto
' screencopy, so they must run after that clone. The timer tick reads the device status bits and
' restores the menus once the device is idle.
Imports System.Threading
Imports System.Threading.Thread

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws into screenshot only; in this code that bitmap reaches the screen through the clone
    ''' made in PointerEinzeichnen. Each pixel column x covers the sample indices from the previous
    ''' column's last index through floor(IndexFromX(x)). The min and max of that range become one
    ''' vertical stroke, so short peaks stay visible when many samples share a pixel.
    ''' </summary>
    Private Sub DrawAnalogF(ByVal drawpen As Pen)

        Dim screengraph As Graphics = Graphics.FromImage(screenshot)
        ' One brush marks the single pixels of flat stretches.
        Dim Punkt As New SolidBrush(drawpen.Color)
        Dim k As Integer
        Dim lastint As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim xs As Integer

        Dim max0 As Byte
        Dim min0 As Byte
        Dim ypos1 As Integer
        Dim ypos2 As Integer

        ' The rightmost 16 columns are kept out of the main loop and drawn separately in gray from
        ' NextByte, which can resolve indices past the page's last sample.
        Dim Breite As Integer = Me.Anzeige.Width - 16

        ' Refreshes the offset used by YFromValue before any value is mapped, as happens before
        ' every YFromValue use in this file.
        CalcOffsetY()
        ' Seeds the range so the first column starts at the first visible index AnzVon.
        lastint = AnzVon

        'Bild zeichnen bis zum rechten rand (also eine pixelreihe zu wenig)
        For x1 = 0 To Breite - 1

            ' Last sample index covered by this column; Floor turns the fractional index into a
            ' whole sample. Example: IndexFromX gives 13.7 and lastint is 10, so samples 10 to 13
            ' feed this column.
            xs = Math.Floor(IndexFromX(x1, False, True))

            'Max[x1]=max(vonindexX+1;bisindexX)
            'min[x1]=min(vonindexX+1;bisindexX)

            max0 = DataSet(ActivePage, 0, lastint)
            min0 = max0
            ' When zoomed in so far that xs equals lastint, this loop is skipped and the column
            ' shows the single sample lastint.
            For k = lastint + 1 To xs
                max0 = Math.Max(max0, DataSet(ActivePage, 0, k))
                min0 = Math.Min(min0, DataSet(ActivePage, 0, k))
            Next

            ypos1 = YFromValue(max0)
            ypos2 = YFromValue(min0)

            'draw line
            If (ypos1 <> ypos2) Then
                screengraph.DrawLine(drawpen, x1, ypos2, x1, ypos1)
            Else
                ' max and min map to the same row, which includes every column that covers only
                ' one sample.
                screengraph.FillRectangle(Punkt, x1, ypos2, 1, 1)
            End If

            ' The next column starts at this index, so the boundary sample counts in both columns
            ' and neighbouring strokes join without a gap.
            lastint = xs

        Next

        ' Reassigning the parameter only changes the local reference; the brush colour follows so
        ' flat points in the tail are gray too.
        drawpen = Pens.DimGray
        Punkt.Color = drawpen.Color
        For x2 = Breite To Me.Anzeige.Width - 1

            ' The third argument is False here, unlike in the main loop; lastint carries over from
            ' the last main column so the tail continues from it.
            xs = Math.Floor(IndexFromX(x2, False, False))


            ' NextByte is used instead of DataSet because indices here may pass 8191 and must be
            ' resolved according to the run mode.
            max0 = NextByte(0, lastint)
            min0 = max0
            For k = lastint + 1 To xs
                max0 = Math.Max(max0, NextByte(0, k))
                min0 = Math.Min(min0, NextByte(0, k))
            Next


            ypos1 = YFromValue(max0)
            ypos2 = YFromValue(min0)

            'draw line
            If (ypos1 <> ypos2) Then
                screengraph.DrawLine(drawpen, x2, ypos2, x2, ypos1)
            Else
                screengraph.FillRectangle(Punkt, x2, ypos2, 1, 1)
            End If

            lastint = xs

        Next

        ' drawpen is not disposed here, as it is either the caller's pen or the shared
        ' Pens.DimGray.
        screengraph.Dispose()
        Punkt.Dispose()

    End Sub


    ''' <summary>
    ''' Builds the overlay on a fresh copy of screenshot on each call, so lines from earlier cursor
    ''' positions vanish without redrawing the trace. Cursors 0 and 1 are slots, and LinksC and
    ''' RechtsC return which slot is currently left and right. The time labels are laid out by those
    ''' roles, so they stay on the correct sides when the cursors cross.
    ''' </summary>
    Public Sub PointerEinzeichnen()

        ' The overlay of the call before is released once the new one is shown.
        Dim Alt As Bitmap = screencopy

        Dim BitL, BitR As Byte
        Dim screengraph As Graphics
        Dim pointX As Integer

        Dim LCurs, RCurs, chipnr, bitnr As Byte
        Dim ypos() As Integer = New Integer() {0, 0}
        Dim Breite As Integer
        Dim volt() As Single = New Single() {0, 0}
        Dim cursdrawpen(), cursframpen As Pen '1=pen für cursor 2=pen für modifywave-rahmen 

        cursdrawpen = New Pen(1) {}
        Breite = Me.Anzeige.Width - 16
        cursdrawpen(0) = New Pen(Color.Red)
        cursdrawpen(1) = New Pen(Color.Red)

        screencopy = screenshot.Clone()
        screengraph = Graphics.FromImage(screencopy)

        'bild mit linien erstellen:

        'linke kante: cursoridx > anzvon & < anzbis oder =
        If CursorIdx(0) < AnzVon Or CursorIdx(0) > AnzBis + 1 Then        '<= unscharf
            ' A cursor outside AnzVon to AnzBis+1 is drawn dashed, 4 pixels on and 4 off, at its
            ' clamped edge position.
            cursdrawpen(0).DashStyle = Drawing2D.DashStyle.Dash
            cursdrawpen(0).DashPattern = New Single() {4, 4}
            cursdrawpen(0).DashOffset = 0
        Else
            cursdrawpen(0).DashStyle = Drawing2D.DashStyle.Solid
        End If

        ' Clamping to 0..Breite-1 keeps an off-screen cursor at the nearest edge of the trace area
        ' and out of the 16-pixel tail.
        CursorX(0) = XFromIndex(CursorIdx(0), IsLinksC(0))
        If CursorX(0) < 0 Then CursorX(0) = 0
        If CursorX(0) > Breite - 1 Then CursorX(0) = Breite - 1
        screengraph.DrawLine(cursdrawpen(0), CursorX(0), 0, CursorX(0), Me.Anzeige.Height)

        'rechte kante: cursoridx > anzvon & < anzbis oder =
        If CursorIdx(1) < AnzVon Or CursorIdx(1) > AnzBis + 1 Then        '<= unscharf
            cursdrawpen(1).DashStyle = Drawing2D.DashStyle.Dash
            cursdrawpen(1).DashPattern = New Single() {4, 4}
            cursdrawpen(1).DashOffset = 0
        Else
            cursdrawpen(1).DashStyle = Drawing2D.DashStyle.Solid
        End If
        CursorX(1) = XFromIndex(CursorIdx(1), IsLinksC(1))
        If CursorX(1) < 0 Then CursorX(1) = 0
        If CursorX(1) > (Breite - 1) Then CursorX(1) = Breite - 1
        screengraph.DrawLine(cursdrawpen(1), CursorX(1), 0, CursorX(1), Me.Anzeige.Height)

        'rahmenlinie der modify wave einzeichnen
        If MenuModWave.Checked Then

            ' Same 4/4 pattern as the cursor dashes but with offset 4, so green dashes fall into
            ' the gaps of a red dashed line at the same X.
            cursframpen = New Pen(Color.Green)

            cursframpen.DashStyle = Drawing2D.DashStyle.Dash
            cursframpen.DashPattern = New Single() {4, 4}
            cursframpen.DashOffset = 4

            'oberer modwavestrich
            pointX = XFromIndex(ModIdx(0), IsLinksM(0))
            screengraph.DrawLine(cursframpen, pointX, 0, pointX, Me.Anzeige.Height)

            'unterer modwavestrich
            pointX = XFromIndex(ModIdx(1), IsLinksM(1))
            screengraph.DrawLine(cursframpen, pointX, 0, pointX, Me.Anzeige.Height)
            ' DrawModification draws on screencopy, so it must come after the clone above and
            ' before screencopy is assigned to Anzeige.Image.
            If (ModValid) Then
                DrawModification()
            End If
        End If


        'runstate einzeichnen
        If Not MenuModWave.Checked Then

            Dim runpen As Pen = New Pen(Color.LightBlue)
            ' Adding 0.5 moves the run marker half a sample past index ActAddress.
            pointX = XFromIndex(ActAddress + 0.5, False)
            screengraph.DrawLine(runpen, pointX, 0, pointX, Me.Anzeige.Height)

        End If

        LCurs = LinksC()
        RCurs = RechtsC()

        ' Cursor positions are fractional sample indices, and dividing by SampleFreq gives
        ' seconds. Example: index 500 at SampleFreq 1000 gives t0 = 0.5.
        Dim t0 As Double = CursorIdx(LCurs) / SampleFreq

        If TimeModeL Then
            L_TL.Text = timeconvert(t0)
        Else
            ' Index mode shows the floor on the left and Ceiling minus 1 on the right, so both
            ' name samples inside the span. Example: cursors at 10.0 and 20.0 show 10 and 19.
            L_TL.Text = Math.Floor(CursorIdx(LCurs)).ToString
        End If

        ' The left label sits 12 pixels clear to the left of its cursor and the right label to the
        ' right of its cursor; the sticky markers go just under the display beside the cursor
        ' lines.
        L_TL.Left = Anzeige.Left + CursorX(LCurs) - L_TL.Width - 12
        L_TL.Top = Anzeige.Bottom

        Sticky(LCurs).Left = Anzeige.Left + CursorX(LCurs) - 12
        Sticky(LCurs).Top = Anzeige.Bottom - 4

        Dim t1 As Double = CursorIdx(RCurs) / SampleFreq

        If TimeModeR Then
            L_TR.Text = timeconvert(t1)
        Else
            L_TR.Text = (Math.Ceiling(CursorIdx(RCurs)) - 1).ToString
        End If

        L_TR.Left = Anzeige.Left + CursorX(RCurs) + 12
        L_TR.Top = Anzeige.Bottom

        Sticky(RCurs).Left = Anzeige.Left + CursorX(RCurs)
        Sticky(RCurs).Top = Anzeige.Bottom - 4

        ' Shows the rounded-up sample count and the duration of the span. L_T and L_F are centered
        ' in the gap between the time labels, so L_TL and L_TR must be placed first.
        L_T.Text = Math.Ceiling(CursorIdx(RCurs) - CursorIdx(LCurs)).ToString & " / " & timeconvert(t1 - t0)
        L_T.Left = L_TL.Right + (L_TR.Left - L_TL.Right) / 2 - (L_T.Width / 2)
        L_T.Top = Anzeige.Bottom + 15

        ' The reciprocal of the span: a span of 0.002 s passes 500 to freqconvert.
        L_F.Text = freqconvert(1 / (t1 - t0))
        L_F.Left = L_TL.Right + (L_TR.Left - L_TL.Right) / 2 - (L_F.Width / 2)
        L_F.Top = Anzeige.Bottom + 30


        ' Floor picks the sample the cursor sits in. Clamping to &H1FFF, the last of the 8192
        ' samples per page, lets a cursor placed after the final sample still read that last
        ' sample.
        Dim sampleidx(1) As Integer
        sampleidx(0) = Math.Floor(CursorIdx(LCurs))
        sampleidx(1) = Math.Floor(CursorIdx(RCurs))

        If sampleidx(1) > &H1FFF Then sampleidx(1) = &H1FFF
        If sampleidx(0) > &H1FFF Then sampleidx(0) = &H1FFF

        volt(0) = VoltFromValue(DataSet(ActivePage, 0, sampleidx(0)))
        volt(1) = VoltFromValue(DataSet(ActivePage, 0, sampleidx(1)))

        Dim hoeher As Byte
        Dim niedriger As Byte

        ' hoeher and niedriger only decide label placement: the higher voltage gets L_V2 above its
        ' level and the lower one gets L_V1 below, and a tie counts slot 1 as higher.
        If volt(0) > volt(1) Then
            hoeher = 0
            niedriger = 1
        Else
            hoeher = 1
            niedriger = 0
        End If

        CalcOffsetY()
        ypos(hoeher) = YFromValue(DataSet(ActivePage, 0, sampleidx(hoeher)))
        ypos(niedriger) = YFromValue(DataSet(ActivePage, 0, sampleidx(niedriger)))

        L_V2.Text = volt(hoeher).ToString("F2") & "V"
        L_V2.Top = Anzeige.Top + ypos(hoeher) - L_V2.Height
        L_V2.Left = Anzeige.Right + 3

        L_V1.Text = volt(niedriger).ToString("F2") & "V"
        L_V1.Top = Anzeige.Top + ypos(niedriger)
        L_V1.Left = Anzeige.Right + 3

        L_V.Text = (volt(hoeher) - volt(niedriger)).ToString("F2") & "V"
        L_V.Left = Anzeige.Right + L_V1.Width
        ' Centers L_V vertically between the bottom of L_V2 and the top of L_V1.
        L_V.Top = L_V2.Bottom + (L_V1.Top - L_V2.Bottom) / 2 - L_V.Height / 2

        For chipnr = 0 To 1
            For bitnr = 0 To 7
                ' Masks bit bitnr and shifts it down to 0 or 1. Example: value 6 (binary 110)
                ' gives 0 for bit 0 and 1 for bits 1 and 2, and a label reads like 1/0 for
                ' left/right.
                BitL = (DataSet(ActivePage, chipnr, sampleidx(0)) And (2 ^ bitnr)) >> bitnr
                BitR = (DataSet(ActivePage, chipnr, sampleidx(1)) And (2 ^ bitnr)) >> bitnr
                BitVal(chipnr, bitnr).Text = BitL.ToString + "/" + BitR.ToString
            Next
        Next

        If deci(0) Then
            ' The separator letter marks the base: values 5 and 200 read 005d200 in decimal and
            ' 05hC8 in hex.
            ByteVal0.Text = (DataSet(ActivePage, 0, sampleidx(0))).ToString("D3") & "d" + DataSet(ActivePage, 0, sampleidx(1)).ToString("D3")
        Else
            ByteVal0.Text = (DataSet(ActivePage, 0, sampleidx(0))).ToString("X2") & "h" + DataSet(ActivePage, 0, sampleidx(1)).ToString("X2")
        End If

        If deci(1) Then
            ByteVal1.Text = (DataSet(ActivePage, 1, sampleidx(0))).ToString("D3") & "d" + DataSet(ActivePage, 1, sampleidx(1)).ToString("D3")
        Else
            ByteVal1.Text = (DataSet(ActivePage, 1, sampleidx(0))).ToString("X2") & "h" + DataSet(ActivePage, 1, sampleidx(1)).ToString("X2")
        End If


        'analoge cursor striche zeichnen
        If R_Analog.Checked Then
            'cursorstrich1
            screengraph.DrawLine(cursdrawpen(LCurs), CursorX(LCurs), ypos(0), Anzeige.Width, ypos(0))
            ' ypos keeps the cursor slot order of sampleidx, so ypos(0) is the level of LCurs's sample.
            ' Each line runs from its cursor to the right edge.
            screengraph.DrawLine(cursdrawpen(RCurs), CursorX(RCurs), ypos(1), Anzeige.Width, ypos(1))
        End If

        ' The Graphics is released before the bitmap is handed to the control.
        screengraph.Dispose()

        Anzeige.Image = screencopy
        If Alt IsNot Nothing Then Alt.Dispose()

    End Sub


    ''' <summary>
    ''' Picks the modify-wave painter from the WaveModify dialog. With R_Interface checked, entry 0
    ''' is chip 0, drawn analog or as eight bit traces depending on R_Analog, and any other entry is
    ''' chip 1's eight bits. Otherwise the entry is a single trace numbered chip*8+bit.
    ''' </summary>
    Private Sub DrawModification()
        'analoge modify wave striche zeichnen

        If WaveModify.R_Interface.Checked Then

            If WaveModify.C_Signal.SelectedIndex = 0 Then

                If R_Analog.Checked Then
                    DrawModA()
                Else
                    DrawModD(0)
                End If

            Else
                DrawModD(1)
            End If

        Else
            Dim bit, chip As Byte
            ' Example: entry 11 gives chip 1, bit 3.
            chip = WaveModify.C_Signal.SelectedIndex \ 8
            bit = WaveModify.C_Signal.SelectedIndex Mod 8
            DrawModS(chip, bit)
        End If


    End Sub

    ''' <summary>
    ''' Paints the eight bit traces of ModWerte for chip datanr as square waves on the 16-row
    ''' digital layout, from ModIdx(LinksM) to ModIdx(RechtsM); nothing is drawn when both indices
    ''' are equal.
    ''' </summary>
    Private Sub DrawModD(ByVal datanr As Byte)
        'grafikkarte im prinzip bekannt vom analogmodifywavedraw

        Dim drawpen As Pen
        Dim screengraph As Graphics

        screengraph = Graphics.FromImage(screencopy)

        Dim lasti, yoffsett As Integer
        Dim aktx, nextx, idx As Integer
        Dim akty(7) As Integer
        Dim bity(7) As Integer
        ' hoch holds each bit row's low line, akty the current level per bit and bity the next
        ' level.
        Dim hoch(7) As Integer

        Dim firsti, ganzebh As Integer

        ganzebh = Anzeige.Height

        drawpen = Pens.Coral
        'werte vom oberen und unteren modbyte index
        firsti = ModIdx(LinksM)
        lasti = ModIdx(RechtsM)

        If firsti <> lasti Then 'true=ohne mod wave

            aktx = XFromIndex(firsti, True)
            ' A set bit sits yoffsett pixels above its row's low line, 6 pixels short of a full
            ' row, leaving a gap between rows.
            yoffsett = ganzebh / 16 - 6

            Dim b1 As Byte

            'werte für den oberen wert oberkante=datanr=0
            For b1 = 0 To 7

                ' Row b1+1+8*datanr of 16. Example: Height 320 gives 20-pixel rows and yoffsett
                ' 14, so chip 1 bit 0 has its low line at 177 and its high line at 163.
                hoch(b1) = (b1 + 1 + datanr * 8) * ganzebh / 16 - 3
                akty(b1) = hoch(b1) - ((ModWerte(firsti) And (2 ^ b1)) >> b1) * yoffsett

            Next

            'erstes strichbyte
            If firsti > 0 Then

                'strich an der aktuellen position zwischen spalten zeichnen
                'werte vom vorherigen byte

                For b1 = 0 To 7

                    ' Joins the unmodified sample just before the range to the first modified
                    ' value with a vertical step at the range's left edge.
                    bity(b1) = hoch(b1) - ((DataSet(ActivePage, datanr, firsti - 1) And (2 ^ b1)) >> b1) * yoffsett
                    screengraph.DrawLine(drawpen, aktx, bity(b1), aktx, akty(b1))

                Next
            End If


            'alle folgenden modifybytes (striche+durchgehende linien)
            ModWerte(lasti) = DataSet(ActivePage, datanr, lasti Mod 8192)

            ' Just before this loop, ModWerte(lasti) in the shared array is overwritten with the
            ' page's original sample, with Mod 8192 wrapping index 8192 to 0. The trace therefore
            ' steps back to the unmodified data at the right end.
            For idx = firsti + 1 To lasti

                nextx = XFromIndex(idx, False)

                'waagrechte linie von ende eines bits zu beginn des nächsten
                For b1 = 0 To 7
                    ' Each sample adds a flat segment at the previous level up to its left edge,
                    ' then a vertical step only where the bit changes.
                    screengraph.DrawLine(drawpen, aktx, akty(b1), nextx, akty(b1))

                    'von akty(bit)=plotten muss nur das aktuelle bit verändert werden und wenn dieses sich verändert (lastbit<>akty(bit)) dann ein strich
                    bity(b1) = hoch(b1) - ((ModWerte(idx) And (2 ^ b1)) >> b1) * yoffsett

                    'strich an wertänderung zeichnen
                    If (bity(b1) <> akty(b1)) Then
                        screengraph.DrawLine(drawpen, nextx, akty(b1), nextx, bity(b1))
                    End If
                    akty(b1) = bity(b1)

                Next

                aktx = nextx


            Next


        End If

        screengraph.Dispose()


    End Sub


    ''' <summary>
    ''' Single-bit form of DrawModD: the same row layout, left join and right-end overwrite of
    ''' ModWerte(lasti), but only for bit bitnr of chip datanr, with hochl as the current level.
    ''' </summary>
    Private Sub DrawModS(ByVal datanr As Byte, ByVal bitnr As Byte)
        'grafikkarte im prinzip bekannt vom analogmodifywavedraw

        Dim hoch As Integer
        Dim drawpen As Pen
        Dim screengraph As Graphics = Graphics.FromImage(screencopy)
        Dim yoffsett As Integer
        Dim firsti As Integer
        Dim idx As Integer
        Dim aktx As Integer
        Dim hochl As Integer
        Dim lasti As Integer
        Dim ganzebh As Integer = Anzeige.Height

        'Das ganze so, daß für die einzelnen Eckpunkte nur die Information über den
        'Signalverlauf des einzelnen Bits ausgewertet wird

        drawpen = Pens.Coral

        'werte vom oberen und unteren modbyte index
        firsti = ModIdx(LinksM)
        lasti = ModIdx(RechtsM)

        If firsti <> lasti Then 'true= ohne mod wave

            aktx = XFromIndex(firsti, True)
            yoffsett = ganzebh / 16 - 6

            'werte für den oberen wert oberkante=datanr=0
            hoch = (bitnr + 1 + datanr * 8) * ganzebh / 16 - 3

            'modwerte shift operator
            hochl = hoch - ((ModWerte(firsti) And (2 ^ bitnr)) >> bitnr) * yoffsett

            Dim nextx, bity As Integer

            'erstes strichbyte
            If firsti > 0 Then
                'strich an der aktuellen position zwischen spalten zeichnen
                'werte vom vorherigen byte
                bity = hoch - ((DataSet(ActivePage, datanr, firsti - 1) And (2 ^ bitnr)) >> bitnr) * yoffsett
                screengraph.DrawLine(drawpen, aktx, bity, aktx, hochl)
            End If


            'alle folgenden modifybytes (striche+durchgehende linien)
            ModWerte(lasti) = DataSet(ActivePage, datanr, lasti Mod 8192)


            ' hochl carries the level from sample to sample, so a step is drawn only where this
            ' bit changes.
            For idx = firsti + 1 To lasti

                nextx = XFromIndex(idx, False)

                'waagrechte linie von ende eines bits zu beginn des nächsten
                screengraph.DrawLine(drawpen, aktx, hochl, nextx, hochl)

                'von akty(bit)=plotten muss nur das aktuelle bit verändert werden und wenn dieses sich verändert (lastbit<>akty(bit)) dann ein strich
                bity = hoch - ((ModWerte(idx) And (2 ^ bitnr)) >> bitnr) * yoffsett

                'strich an wertänderung zeichnen
                If (bity <> hochl) Then
                    screengraph.DrawLine(drawpen, nextx, hochl, nextx, bity)
                End If

                'hochl überschreiben
                hochl = bity

                aktx = nextx

            Next


        End If

        screengraph.Dispose()


    End Sub


    ''' <summary>
    ''' Analog form of the modify wave. Modified chip 0 values are mapped with YFromValue and drawn
    ''' as steps, joined on the left to the preceding sample and on the right to the original sample
    ''' written into ModWerte(lasti).
    ''' </summary>
    Private Sub DrawModA()
        'analoge modify wave striche zeichnen

        Dim drawpen As Pen
        Dim screengraph As Graphics = Graphics.FromImage(screencopy)
        Dim firsti, idx, aktx, akty, lasti As Integer

        drawpen = Pens.Coral

        'werte vom oberen und unteren modbyte index
        firsti = ModIdx(LinksM)
        lasti = ModIdx(RechtsM)


        If firsti <> lasti Then 'true= ohne mod wave

            aktx = XFromIndex(firsti, True)

            CalcOffsetY()

            akty = YFromValue(ModWerte(firsti))

            Dim nextx, nexty As Integer

            'erstes strichbyte

            If firsti > 0 Then

                'strich an der aktuellen position zwischen spalten zeichnen
                'werte vom vorherigen byte
                nexty = YFromValue(DataSet(ActivePage, 0, firsti - 1))
                screengraph.DrawLine(drawpen, aktx, nexty, aktx, akty)

            End If

            'alle folgenden modifybytes (striche+durchgehende linien)
            ModWerte(lasti) = DataSet(ActivePage, 0, lasti Mod 8192)


            For idx = firsti + 1 To lasti

                nextx = XFromIndex(idx, False)

                'waagrechte linie von ende eines bits zu beginn des nächsten
                screengraph.DrawLine(drawpen, aktx, akty, nextx, akty)

                nexty = YFromValue(ModWerte(idx))

                'strich an wertänderung zeichnen
                If nexty <> akty Then
                    screengraph.DrawLine(drawpen, nextx, akty, nextx, nexty)
                End If

                akty = nexty
                aktx = nextx

            Next

        End If

        screengraph.Dispose()

    End Sub


    ''' <summary>
    ''' Returns sample n of chip IFnr, resolving indices past 8191 by run mode. Single shot holds
    ''' the last sample, also on page 7 when sequenced. Step or continuous without sequencing wraps
    ''' within the page, sequenced pages below 7 continue on the next page, and all other cases read
    ''' page 0. Example: n = 8195 on page 3 with sequencing gives DataSet(4, IFnr, 3).
    ''' </summary>
    Private Function NextByte(ByVal IFnr As Byte, ByVal n As Integer) As Byte

        If n < 8192 Then
            NextByte = DataSet(ActivePage, IFnr, n)
        Else
            If (R_Single.Checked And Not C_Sequenced.Checked) Or (R_Single.Checked And C_Sequenced.Checked And ActivePage = 7) Then
                NextByte = DataSet(ActivePage, IFnr, 8191)
            Else
                If Not C_Sequenced.Checked And (R_Step.Checked Or R_Continuous.Checked) Then
                    NextByte = DataSet(ActivePage, IFnr, n Mod 8192)
                Else
                    If C_Sequenced.Checked And ActivePage < 7 Then
                        NextByte = DataSet(ActivePage + 1, IFnr, n Mod 8192)
                    Else
                        NextByte = DataSet(0, IFnr, n Mod 8192)
                    End If
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Polls the device status on each tick: bit 64 set means executing, otherwise a clear bit 32
    ''' means idle and anything else means waiting for a trigger.
    ''' </summary>
    Private Sub Timer_RunStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_RunStatus.Tick

        Dim Value As Integer

        FT_Status = FT_GetModemStatus(FT_Handle, Value)

        'Y/N because several modes wait for Trigger 
        If (Value And 64) = 64 Then 'Y=executing  
            L_Status.Text = Text_Executing
            MenuRun.Enabled = False
            MenuStop.Enabled = True
            MenuPause.Enabled = True

        Else
            If (Value And 32) = 0 Then 'Nothing happens 
                L_Status.Text = Text_NoOperation
                MenuStop.Enabled = False
                MenuPause.Enabled = False
                MenuRewind.Enabled = True
                ' Idle ends the polling by turning the timer off, then re-enables the project and
                ' wave menus.
                Timer_RunStatus.Enabled = False

                'All Menu Item recovery
                MenuProjectNew.Enabled = True
                MenuProjectLoad.Enabled = True
                MenuLoadWave.Enabled = True
                MenuClearWave.Enabled = True
                MenuClearPage.Enabled = True
                MenuModWave.Enabled = True
                MenuSwapWave.Enabled = True
                ' Retrieve_Address is called once the run has ended; in sequenced mode the voltage
                ' boxes and the display are refilled afterwards.
                Retrieve_Address()

                If C_Sequenced.Checked Then
                    FillVoltageBoxes()
                    FillAnzeige()
                End If

            Else ' Waiting trigger
                L_Status.Text = Text_WaitingTrigger
                MenuRun.Enabled = False
                MenuStop.Enabled = True
                MenuPause.Enabled = True
            End If
        End If

    End Sub

End Class
