' Keeps the capture settings, the on-screen controls and the device in step, and draws the
' captured samples into the screenshot bitmap. Each control handler updates shared form state
' (ParamSR bits, divider values, OffsetVolt, AmpFaktor, the visible window AnzVon..AnzBis, the
' cursor indices, ActivePage), sends it with Send_Doppelbyte under a command number, and usually
' ends by calling FillAnzeige. FillAnzeige draws channel 0 (analog or digital) in the upper half
' and, only while DigUpdateNeed is True, digital channel 1 in the lower half, then calls
' PointerEinzeichnen to overlay the cursors. No drawing happens before AfterInit is set.
Imports System.Math
Imports System.IO.Ports

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Subtracted from Anzeige.Height to get the plot height H; at 0 the full control height is
    ''' used.
    ''' </summary>
    Private Const graphTrennung As Integer = 0


    ''' <summary>
    ''' Switches channel 0 between digital and analog display. ParamSR bit 0 (value 1) marks digital
    ''' and bit 1 (value 2) marks analog, and each branch clears one bit before setting the other,
    ''' so exactly one of them is set.
    ''' </summary>
    Private Sub R_Digital_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_Digital.CheckedChanged
        Dim i As Byte
        If R_Digital.Checked Then 'Digital checked
            G_DigLevel.Enabled = True
            R_33.Enabled = True
            R_50.Enabled = True
            DrehAmp.Enabled = False
            G_Amplitude.Enabled = False
            TrackOff.Visible = False
            L_Off.Visible = False
            T_Off.Visible = False
            L_Offsetunit.Visible = False
            L_V1.Visible = False
            L_V2.Visible = False
            L_V.Visible = False
            For i = 0 To 7
                IntF(0, i).Visible = True
                BitVal(0, i).Visible = True
            Next
            ByteVal0.Visible = True
            ParamSR = ParamSR And 253
            ParamSR = ParamSR Or 1
            ' The user's offset is saved before it is forced to OFFNULLVALSLEEP in digital mode,
            ' and it is restored in the analog branch. TrackOff_Scroll is called by hand because
            ' setting TrackBar.Value in code does not raise Scroll.
            TrackoffSave = TrackOff.Value
            TrackOff.Value = OFFNULLVALSLEEP
            Call TrackOff_Scroll(sender, e)
        Else 'Analog checked
            ' The level controls stay enabled in analog mode while C_Interface1 is checked,
            ' because the lower digital channel still uses them.
            If Not (C_Interface1.Checked) Then
                G_DigLevel.Enabled = False
                R_33.Enabled = False
                R_50.Enabled = False
            End If
            DrehAmp.Enabled = True
            G_Amplitude.Enabled = True
            TrackOff.Visible = True
            L_Off.Visible = True
            T_Off.Visible = True
            L_Offsetunit.Visible = True
            L_V1.Visible = True
            L_V2.Visible = True
            L_V.Visible = True
            For i = 0 To 7
                IntF(0, i).Visible = False
                BitVal(0, i).Visible = False
            Next
            ByteVal0.Visible = False
            ParamSR = ParamSR And 254
            ParamSR = ParamSR Or 2
            TrackOff.Value = TrackoffSave
            Call TrackOff_Scroll(sender, e)
        End If
        ' Unlike R_33 and C_Sequenced, this handler sends ParamSR only while C_Interface0 is
        ' checked.
        If C_Interface0.Checked Then Call Send_Doppelbyte(1, ParamSR)
        Call FillAnzeige()
    End Sub

    ''' <summary>
    ''' Sets or clears bit 4 (value 16) of ParamSR, since 239 masks out only that bit, and sends the
    ''' whole register as command 1.
    ''' </summary>
    Private Sub R_33_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_33.CheckedChanged
        If R_33.Checked Then
            ParamSR = ParamSR Or 16
        Else
            ParamSR = ParamSR And 239
        End If
        Call Send_Doppelbyte(1, ParamSR)
    End Sub

    ''' <summary>
    ''' Same pattern for bit 3 (value 8, mask 247), followed by a redraw.
    ''' </summary>
    Private Sub C_Sequenced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_Sequenced.CheckedChanged
        If C_Sequenced.Checked Then
            ParamSR = ParamSR Or 8
        Else
            ParamSR = ParamSR And 247
        End If
        Call Send_Doppelbyte(1, ParamSR)
        Call FillAnzeige()
    End Sub

    ''' <summary>
    ''' The device receives 62 minus the slider value (slider 10 sends 52). OffsetVolt maps the
    ''' slider linearly over 52 steps and equals OFFMINVOLT at OFFMAXVAL. The unit label and the two
    ''' text labels follow the thumb vertically.
    ''' </summary>
    Private Sub TrackOff_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackOff.Scroll
        Dim offset As Byte

        offset = 62 - TrackOff.Value
        OffsetVolt = (OFFMAXVOLT - OFFMINVOLT) / 52.0F * (TrackOff.Value - OFFMAXVAL) + OFFMINVOLT
        L_Offsetunit.Top = CInt(TrackOff.Top + 6 + (TrackOff.Height - 26) * (OFFMINVAL - TrackOff.Value) / 52.0)
        T_Off.Top = L_Offsetunit.Top - 3
        L_Off.Top = T_Off.Top - 18
        Call FillVoltageBoxes()
        ' Clearing DigUpdateNeed around FillAnzeige redraws only channel 0, so the lower digital
        ' channel is not repainted when the offset changes.
        DigUpdateNeed = False
        Call FillAnzeige()
        DigUpdateNeed = True
        Call Send_Doppelbyte(11, offset)
    End Sub

    ''' <summary>
    ''' Each entry sets div1n (sent as command 8), CPLDdiv (command 7), the total divider Fdiv, and
    ''' the display unit. In every case Fdiv = div1n × 2^(CPLDdiv/16); for example, entry 9 gives
    ''' 125 × 2^5 = 4000. CPLDdiv steps in multiples of 16, so it occupies only the upper nibble.
    ''' </summary>
    Private Sub C_FreqSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_FreqSelect.SelectedIndexChanged
        Select Case C_FreqSelect.SelectedIndex
            Case 0 : div1n = 4 : CPLDdiv = 0 : Fdiv = 4 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 1 : div1n = 10 : CPLDdiv = 0 : Fdiv = 10 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 2 : div1n = 20 : CPLDdiv = 0 : Fdiv = 20 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 3 : div1n = 40 : CPLDdiv = 0 : Fdiv = 40 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 4 : div1n = 100 : CPLDdiv = 0 : Fdiv = 100 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 5 : div1n = 100 : CPLDdiv = 16 : Fdiv = 200 : Adiv = 1000000 : L_Funit.Text = "MHz"
            Case 6 : div1n = 100 : CPLDdiv = 32 : Fdiv = 400 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case 7 : div1n = 125 : CPLDdiv = 48 : Fdiv = 1000 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case 8 : div1n = 125 : CPLDdiv = 64 : Fdiv = 2000 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case 9 : div1n = 125 : CPLDdiv = 80 : Fdiv = 4000 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case 10 : div1n = 125 : CPLDdiv = 96 : Fdiv = 8000 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case 11 : div1n = 125 : CPLDdiv = 112 : Fdiv = 16000 : Adiv = 1000 : L_Funit.Text = "kHz"
            Case Else : div1n = 125 : CPLDdiv = 112 : Fdiv = 16000 : Adiv = 1000 : L_Funit.Text = "kHz"
        End Select
        ' Sample rate is 2,000,000 × (knob + 4) / Fdiv. For example, knob 0 with Fdiv 4 gives
        ' 2,000,000 and shows "2.000" MHz, and knob 96 with Fdiv 16000 gives 12,500 and shows
        ' "12.500" kHz.
        SampleFreq = CInt(Round(2000000 * (DrehFreq.Value + 4) / Fdiv))
        T_Freq.Text = Round(SampleFreq / Adiv, 3).ToString("F3")
        If AfterInit Then Call PointerEinzeichnen()

        Call Send_Doppelbyte(8, div1n)
        Call Send_Doppelbyte(7, CPLDdiv)
    End Sub

    ''' <summary>
    ''' The device gets the raw knob value as command 9; the +4 is applied only to the displayed
    ''' frequency.
    ''' </summary>
    Private Sub DrehFreq_KnobValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrehFreq.KnobValueChanged
        SampleFreq = CInt(Round((2000000 * (DrehFreq.Value + 4)) / Fdiv))
        T_Freq.Text = Round(SampleFreq / Adiv, 3).ToString("F3")
        If AfterInit Then Call PointerEinzeichnen()
        Call Send_Doppelbyte(9, DrehFreq.Value)
    End Sub

    Private Sub DrehAmp_KnobValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrehAmp.KnobValueChanged
        ' AmpFaktor is interpolated linearly from the knob position. When the knob Minimum is 0 it
        ' runs from AMPFAKTMIN to AMPFAKTMAX. Command 10 sends the inverted position Maximum −
        ' Value.
        AmpFaktor = ((AMPFAKTMAX - AMPFAKTMIN) / (DrehAmp.Maximum - DrehAmp.Minimum)) * DrehAmp.Value + AMPFAKTMIN
        Call FillVoltageBoxes()
        DigUpdateNeed = False
        Call FillAnzeige()
        DigUpdateNeed = True
        Call Send_Doppelbyte(10, DrehAmp.Maximum - DrehAmp.Value)
    End Sub


    ''' <summary>
    ''' A right click records whether it hit the upper half (IF1Clicked) and the X position
    ''' (AnzeigeX) before the context menu opens, so the menu's actions know which channel and which
    ''' sample were clicked.
    ''' </summary>
    Private Sub Anzeige_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Anzeige.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            IF1Clicked = False
            If e.Y < Anzeige.Height / 2.0 Then IF1Clicked = True
            AnzeigeX = e.X
            AnzeigeMenu.Show(Windows.Forms.Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' A left press chooses which cursor moves. If both cursors are sticky, none moves. If only one
    ''' is sticky, the other moves. Otherwise the moved cursor alternates with each click. X is
    ''' clamped so that it never enters the 16-pixel strip on the right.
    ''' </summary>
    Private Sub Anzeige_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Anzeige.MouseDown
        Dim px As Integer

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Sticky(0).Checked And Sticky(1).Checked Then

            Else
                If Sticky(0).Checked Then
                    LastCursor = 1
                Else
                    If Sticky(1).Checked Then
                        LastCursor = 0
                    Else
                        If LastCursor = 1 Then
                            LastCursor = 0
                        Else
                            LastCursor = 1
                        End If
                    End If
                End If
            End If

            ' True unless both cursors are sticky.
            If Not (Sticky(0).Checked) Or Not (Sticky(1).Checked) Then
                px = Min(e.X, Anzeige.Width - 16 - 1)
                CursorIdx(LastCursor) = IndexFromX(px, IsLinksC(LastCursor), True)
                Call PointerEinzeichnen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the left button is held, the cursor chosen at the press follows the mouse; unlike
    ''' MouseDown, this handler does not alternate. It reads the form's current MouseButtons state
    ''' and clamps X on both sides, because a drag can leave the control.
    ''' </summary>
    Private Sub Anzeige_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Anzeige.MouseMove
        Dim px As Integer

        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            If Sticky(0).Checked And Sticky(1).Checked Then

            Else
                If Sticky(0).Checked Then
                    LastCursor = 1
                Else
                    If Sticky(1).Checked Then LastCursor = 0
                End If
            End If
            px = e.X
            If px > Anzeige.Width - 16 - 1 Then px = Anzeige.Width - 16 - 1
            If px < 0 Then px = 0

            If Not (Sticky(0).Checked) Or Not (Sticky(1).Checked) Then
                CursorIdx(LastCursor) = IndexFromX(px, IsLinksC(LastCursor), True)
                Call PointerEinzeichnen()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the visible window, which always spans AnzRange samples: Value 100 with AnzRange 500
    ''' shows 100..599. Non-sticky cursors keep their screen position CursorX and get the sample
    ''' index now under it, while sticky cursors keep their sample index.
    ''' </summary>
    Private Sub TimeScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeScroll.ValueChanged
        AnzVon = TimeScroll.Value
        AnzBis = AnzVon + AnzRange - 1

        If Sticky(0).Checked = False Then CursorIdx(0) = IndexFromX(CursorX(0), IsLinksC(0), True)
        If Sticky(1).Checked = False Then CursorIdx(1) = IndexFromX(CursorX(1), IsLinksC(1), True)

        Call FillAnzeige()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for controls wired to it with AddHandler. A right
    ''' click renames the control's caption through LabelRename. A left click takes the page number
    ''' from the first character of the control's Name and sends it shifted into the upper nibble as
    ''' command 6, so page 3 sends 48.
    ''' </summary>
    Private Sub PageClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim oDlg As LabelRename

        If e.Button = Windows.Forms.MouseButtons.Right Then
            oDlg = LabelRename
            oDlg.Text = Text_RenamePageLabel
            oDlg.LabelName.Text = sender.text
            oDlg.LabelName.Select()
            If oDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                sender.text = oDlg.LabelName.Text
            End If
            oDlg = Nothing
        Else
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ActivePage = Val(Mid(sender.name, 1, 1))
                Page(ActivePage).Checked = True
                Call Send_Doppelbyte(6, ActivePage << 4)
                Call FillVoltageBoxes()
                Call FillAnzeige()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Flips the time display mode for the left readout; the new mode takes effect when
    ''' PointerEinzeichnen redraws.
    ''' </summary>
    Private Sub L_TL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_TL.Click
        TimeModeL = Not TimeModeL
        Call PointerEinzeichnen()
    End Sub

    Private Sub L_TR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_TR.Click
        TimeModeR = Not TimeModeR
        Call PointerEinzeichnen()
    End Sub

    ''' <summary>
    ''' Flips deci(0), which PointerEinzeichnen reads for channel 0's byte readout; ByteVal1 does
    ''' the same for channel 1.
    ''' </summary>
    Private Sub ByteVal0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ByteVal0.Click
        deci(0) = Not deci(0)
        Call PointerEinzeichnen()
    End Sub

    Private Sub ByteVal1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ByteVal1.Click
        deci(1) = Not deci(1)
        Call PointerEinzeichnen()
    End Sub


    ''' <summary>
    ''' Fills the readouts from the stored maximum and minimum of channel 0 on the active page. Vpp
    ''' is their difference, so 3.30 and −1.20 give 4.50.
    ''' </summary>
    Public Sub FillVoltageBoxes()
        Dim volt1 As Single, volt2 As Single

        volt1 = VoltFromValue(DataMax(ActivePage, 0))
        volt2 = VoltFromValue(DataMin(ActivePage, 0))
        T_vmax.Text = volt1.ToString("F2")
        T_vmin.Text = volt2.ToString("F2")
        T_Vpp.Text = (volt1 - volt2).ToString("F2")
        T_Off.Text = OffsetVolt.ToString("F2")
    End Sub

    ''' <summary>
    ''' The first two characters of the label are kept as a fixed prefix and only the rest is
    ''' offered for editing; "D3Clock" keeps "D3" and edits "Clock".
    ''' </summary>
    Private Sub ChangeDigLabel(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim prefixText As String
        Dim oDlg As LabelRename

        prefixText = Mid(sender.text, 1, 2)
        oDlg = LabelRename
        oDlg.Text = Text_RenameSignalLabel
        oDlg.LabelName.Text = Mid(sender.text, 3)
        oDlg.LabelName.Select()
        If oDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sender.text = prefixText & oDlg.LabelName.Text
        End If
        oDlg = Nothing
    End Sub


#Region "Anzeigeroutinen"
    ''' <summary>
    ''' Redraws the plot into the screenshot bitmap in a fixed order: channel-0 background,
    ''' channel-0 traces, the optional lower half, then the cursors on top.
    ''' </summary>
    Public Sub FillAnzeige()
        Dim i As Integer
        Dim Bg As System.Drawing.Graphics
        Dim myBrush As SolidBrush
        Dim DefaultCol As Color
        Dim DrawCol As Pen
        Dim LabelRect, TimeRect As RectangleF
        Dim H, B As Integer

        If AfterInit Then
            Bg = Graphics.FromImage(screenshot)

            DefaultCol = Color.FromArgb(60, 60, 60)
            myBrush = New SolidBrush(DefaultCol)

            H = Anzeige.Height - graphTrennung
            ' B is the plot width; the 16 pixels right of it form a grey strip that shows the
            ' dimmed samples following the window.
            B = Anzeige.Width - 16
            'DigLabelRect
            LabelRect.X = 0
            LabelRect.Width = B
            ' The height is divided into 16 rows, and filling every other row in grey gives banded
            ' backgrounds behind the bit traces.
            LabelRect.Height = H / 16.0
            'TimeLabelRect
            TimeRect.X = 0
            TimeRect.Y = 0
            TimeRect.Width = B
            TimeRect.Height = H / 2.0
            Bg.FillRectangle(Brushes.Black, TimeRect)
            TimeRect.X = B
            TimeRect.Width = 16
            Bg.FillRectangle(myBrush, TimeRect)

            If C_Interface0.Checked Then
                DrawCol = Pens.LightGreen
            Else
                DrawCol = Pens.DarkGray
            End If
            If R_Digital.Checked Then
                'clear and draw background for signal area
                For i = 0 To 3
                    LabelRect.Y = H * (2 * i) / 16.0
                    Bg.FillRectangle(myBrush, LabelRect)
                Next
                ' With more pixels than samples, each sample becomes a step. Otherwise each pixel
                ' summarises several samples; for example, B 800 and AnzRange 500 choose
                ' DrawDigital.
                If B > AnzRange Then
                    Call DrawDigital(0, DrawCol)
                Else
                    Call DrawDigitalF(0, DrawCol)
                End If

            ElseIf R_Analog.Checked Then
                Bg.DrawLine(Pens.LightGray, 0, CInt(NullVoltY), Anzeige.Width, CInt(NullVoltY))
                If B > AnzRange Then
                    Call DrawAnalog(DrawCol)
                Else
                    Call DrawAnalogF(DrawCol)
                End If
            End If
            ' Handlers that change only channel-0 settings clear DigUpdateNeed so that the lower
            ' half keeps its current image.
            If DigUpdateNeed Then
                If C_Interface1.Checked Then
                    DrawCol = Pens.LightGreen
                Else
                    DrawCol = Pens.DarkGray
                End If
                TimeRect.Height = H / 2.0
                TimeRect.Y = H / 2.0
                Bg.FillRectangle(myBrush, TimeRect)
                TimeRect.X = 0
                TimeRect.Width = B
                TimeRect.Y = H / 2.0
                TimeRect.Height = H / 2.0
                Bg.FillRectangle(Brushes.Black, TimeRect)
                TimeRect.Y = H
                TimeRect.Height = 0
                Bg.FillRectangle(myBrush, TimeRect)

                For i = 4 To 7
                    LabelRect.Y = H * (2 * i) / 16.0
                    Bg.FillRectangle(myBrush, LabelRect)
                Next
                If B > AnzRange Then Call DrawDigital(1, DrawCol) Else Call DrawDigitalF(1, DrawCol)
            End If
            ' Only the locally created Graphics and brush are disposed; the Pens.* objects are
            ' shared system pens.
            Bg.Dispose()
            myBrush.Dispose()

            Call PointerEinzeichnen()
        End If
    End Sub

    ''' <summary>
    ''' Draws one byte channel as eight step traces. The low level for bit i sits at
    ''' ((i+1)+datanr×8)×H/16 − 3, and a set bit raises the trace by H/16 − 6. With H 480, channel 0
    ''' bit 0 sits at 27 and rises to 3, and channel 1 bit 0 sits at 267. The expression (v And 2^i)
    ''' &gt;&gt; i yields 0 or 1.
    ''' </summary>
    Private Sub DrawDigital(ByVal datanr As Byte, ByVal drawpen As Pen)
        Dim i As Byte, X0, Xnext As Integer, Y1(7), Y(7) As Integer
        Dim nV As Byte
        Dim FrameCol(7) As Pen, bitpen As Pen
        Dim bitrepeat As Integer
        Dim Bg As System.Drawing.Graphics
        Dim x1 As Integer
        Dim StepY As Integer
        Dim H As Integer

        Bg = Graphics.FromImage(screenshot)
        FrameCol(0) = Pens.Black
        FrameCol(1) = Pens.Brown
        FrameCol(2) = Pens.Red
        FrameCol(3) = Pens.Orange
        FrameCol(4) = Pens.Yellow
        FrameCol(5) = Pens.Green
        FrameCol(6) = Pens.Blue
        FrameCol(7) = Pens.Violet

        bitpen = Pens.DarkGray
        H = Anzeige.Height - graphTrennung
        X0 = 0
        bitrepeat = H / 16.0 - 6
        For i = 0 To 7
            Y1(i) = ((i + 1) + (datanr * 8)) * H / 16.0 - 3
            Y(i) = Y1(i) - ((DataSet(ActivePage, datanr, AnzVon) And 2 ^ i) >> i) * bitrepeat
        Next
        For x1 = AnzVon To AnzBis
            For i = 0 To 7
                ' Each bit gets its own colour unless the channel is inactive, which is signalled
                ' by the DarkGray pen; then all bits stay grey.
                If drawpen.Color <> Color.DarkGray Then bitpen = FrameCol(i)
                StepY = Y1(i) - ((DataSet(ActivePage, datanr, x1) And 2 ^ i) >> i) * bitrepeat
                ' A vertical edge is drawn only where the bit changes, and the horizontal run
                ' extends to the X of the next sample.
                If StepY <> Y(i) Then Bg.DrawLine(bitpen, X0, Y(i), X0, StepY)
                Xnext = XFromIndex(x1 + 1, False)
                Bg.DrawLine(bitpen, X0, StepY, Xnext, StepY)
                Y(i) = StepY
            Next
            X0 = Xnext
        Next

        ' Past AnzBis, drawing continues in DimGray with NextByte values until just beyond the
        ' control's width, so the right strip previews the following data.
        bitpen = Pens.DimGray
        x1 = AnzBis + 1
        Xnext = XFromIndex(x1 + 1, False)
        While Xnext < Anzeige.Width + 10
            nV = NextByte(datanr, x1)
            For i = 0 To 7
                StepY = Y1(i) - ((nV And 2 ^ i) >> i) * bitrepeat
                If StepY <> Y(i) Then Bg.DrawLine(bitpen, X0, Y(i), X0, StepY)
                Bg.DrawLine(bitpen, X0, StepY, Xnext, StepY)
                Y(i) = StepY
            Next
            X0 = Xnext
            x1 = x1 + 1
            Xnext = XFromIndex(x1 + 1, False)
        End While
        For i = 0 To 7
            Bg.DrawLine(bitpen, X0, Y(i), Anzeige.Width, Y(i))
        Next
        Bg.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one byte channel compressed, one pixel column at a time. Column x1 covers samples
    ''' x2..j, and the maximum and minimum of each bit over that range are computed. If the bit
    ''' toggled inside the column (for example, values 0,0,1,0 give max 1 and min 0), a full
    ''' vertical bar is drawn; otherwise a single pixel is drawn at the level.
    ''' </summary>
    Private Sub DrawDigitalF(ByVal datanr As Byte, ByVal drawpen As Pen)
        Dim i As Byte, Y0, Y, Y2(7) As Integer
        Dim bitmax, bitmin As Byte
        Dim FrameCol(7) As Pen, bitpen As Pen
        Dim bitrepeat As Integer, j As Integer, k As Integer
        Dim Bg As System.Drawing.Graphics
        Dim x1 As Integer
        Dim x2, H, B As Integer

        Bg = Graphics.FromImage(screenshot)
        ' One brush marks the single pixels; it takes the colour of each bit.
        Dim Punkt As New SolidBrush(Color.Black)
        FrameCol(0) = Pens.Black
        FrameCol(1) = Pens.Brown
        FrameCol(2) = Pens.Red
        FrameCol(3) = Pens.Orange
        FrameCol(4) = Pens.Yellow
        FrameCol(5) = Pens.Green
        FrameCol(6) = Pens.Blue
        FrameCol(7) = Pens.Violet

        bitpen = Pens.DarkGray
        H = Anzeige.Height - graphTrennung
        B = Anzeige.Width - 16
        bitrepeat = H / 16.0 - 6
        For i = 0 To 7
            Y2(i) = ((i + 1) + (datanr * 8)) * H / 16.0 - 3
        Next
        x2 = AnzVon
        For x1 = 0 To B - 1
            j = Floor(IndexFromX(x1, False, True))
            For i = 0 To 7
                bitmax = (DataSet(ActivePage, datanr, x2) And 2 ^ i) >> i
                bitmin = bitmax
                For k = x2 + 1 To j
                    bitmax = Max(bitmax, (DataSet(ActivePage, datanr, k) And 2 ^ i) >> i)
                    bitmin = Min(bitmin, (DataSet(ActivePage, datanr, k) And 2 ^ i) >> i)
                Next
                Y0 = Y2(i) - bitmax * bitrepeat
                Y = Y2(i) - bitmin * bitrepeat
                If drawpen.Color <> Color.DarkGray Then bitpen = FrameCol(i)
                If Y0 <> Y Then Bg.DrawLine(bitpen, x1, Y, x1, Y0) Else Punkt.Color = bitpen.Color : Bg.FillRectangle(Punkt, x1, Y, 1, 1)
            Next
            ' Carrying j into x2 makes each column start at the previous column's last sample, so
            ' a boundary sample counts in both columns.
            x2 = j
        Next

        bitpen = Pens.DimGray
        ' The strip columns repeat the same min/max scheme on NextByte data in DimGray, passing
        ' False as the third argument of IndexFromX.
        For x1 = B To Anzeige.Width - 1
            j = Floor(IndexFromX(x1, False, False))
            For i = 0 To 7
                bitmax = (NextByte(datanr, x2) And 2 ^ i) >> i
                bitmin = bitmax
                For k = x2 + 1 To j
                    bitmax = Max(bitmax, (NextByte(datanr, k) And 2 ^ i) >> i)
                    bitmin = Min(bitmin, (NextByte(datanr, k) And 2 ^ i) >> i)
                Next
                Y0 = Y2(i) - bitmax * bitrepeat
                Y = Y2(i) - bitmin * bitrepeat
                If Y0 <> Y Then Bg.DrawLine(bitpen, x1, Y, x1, Y0) Else Punkt.Color = bitpen.Color : Bg.FillRectangle(Punkt, x1, Y, 1, 1)
            Next
            x2 = j
        Next
        Bg.Dispose()
        Punkt.Dispose()
    End Sub

    ''' <summary>
    ''' Draws channel 0 as a step trace of sample levels. CalcOffsetY runs before the first
    ''' YFromValue call, and the vertical edges and horizontal runs follow the same scheme as
    ''' DrawDigital.
    ''' </summary>
    Private Sub DrawAnalog(ByVal drawpen As Pen)
        Dim X0, Y0, Xnext As Integer, Y As Integer
        Dim nV As Byte
        Dim Bg As System.Drawing.Graphics
        Dim x1 As Integer
        Dim H As Integer

        Bg = Graphics.FromImage(screenshot)

        H = Anzeige.Height - graphTrennung
        X0 = 0

        Call CalcOffsetY()

        Y0 = YFromValue(DataSet(ActivePage, 0, AnzVon))
        For x1 = AnzVon To AnzBis
            Y = YFromValue(DataSet(ActivePage, 0, x1))
            If Y <> Y0 Then Bg.DrawLine(drawpen, X0, Y0, X0, Y)
            Xnext = XFromIndex(x1 + 1, False)
            Bg.DrawLine(drawpen, X0, Y, Xnext, Y)
            Y0 = Y
            X0 = Xnext
        Next

        ' Samples after the window are drawn dimmed from NextByte until X passes the control's
        ' width plus 10.
        drawpen = Pens.DimGray

        x1 = AnzBis + 1
        Xnext = XFromIndex(x1 + 1, False)
        While Xnext < Anzeige.Width + 10
            nV = NextByte(0, x1)
            Y = YFromValue(nV)
            If Y <> Y0 Then Bg.DrawLine(drawpen, X0, Y0, X0, Y)
            Bg.DrawLine(drawpen, X0, Y, Xnext, Y)
            Y0 = Y
            X0 = Xnext
            x1 = x1 + 1
            Xnext = XFromIndex(x1 + 1, False)
        End While
        ' Extends the last level to the right edge of the control.
        Bg.DrawLine(drawpen, X0, Y, Anzeige.Width, Y)
        Bg.Dispose()
    End Sub
#End Region

End Class
