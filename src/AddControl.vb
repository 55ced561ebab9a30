''' <summary>
''' Configures one new user control of the kind picked in C_ControlSelect (0 turn knob, 1 track bar,
''' 2 drop-down list, 3 push button), previews it, saves or loads that setup as a line-based .kwc
''' text file, and hands it to the matching Make routine on B_Add. The selector handler decides
''' which input fields and which preview control are visible. The T_MinDat, T_MaxDat and T_StdDat
''' handlers keep their ranges nested and copy them onto Drehknopf and TrackBar, whose changes go
''' through AnzValFromDatVal to fill T_Value and L_Byte2. For the list kind, DataGridView rows and
''' ComboBox.Items are kept index-aligned, and the grid's final row is treated as its new-entry row.
''' B_Save and B_Load share one line order, so a change to either must be made in both.
''' </summary>
Public Class AddControl

    ''' <summary>
    ''' Each selector index shows its own set of fields and one preview: 0 shows the data-range
    ''' fields and Drehknopf, 1 shows the same fields with TrackBar, 2 shows only the grid and
    ''' ComboBox, and 3 shows only the byte value field and Button. T_Value and L_Unit are moved for
    ''' each preview, so a new kind needs its own positions here.
    ''' </summary>
    Private Sub C_ControlSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_ControlSelect.SelectedIndexChanged
        Select Case C_ControlSelect.SelectedIndex
            Case 0
                L_Bvalue.Visible = False
                T_BValue.Visible = False
                L_MinDat.Visible = True
                T_MinDat.Visible = True
                L_MaxDat.Visible = True
                T_MaxDat.Visible = True
                L_StdDat.Visible = True
                T_StdDat.Visible = True
                L_Units.Visible = True
                T_Units.Visible = True
                L_TFact.Visible = True
                T_MaxDVal.Visible = True
                L_TOff.Visible = True
                T_MinDVal.Visible = True
                Drehknopf.Visible = True
                TrackBar.Visible = False
                T_Value.Visible = True
                T_Value.Left = 30
                T_Value.Top = 96
                L_Unit.Visible = True
                ' Puts the unit label's right edge on T_Value's right edge; for example, with
                ' T_Value.Right at 130 and a label width of 30, Left becomes 100.
                L_Unit.Left = T_Value.Right - L_Unit.Width
                L_Unit.Top = 119
                Button.Visible = False
                ComboBox.Visible = False
                DataGridView.Visible = False
            Case 1
                L_Bvalue.Visible = False
                T_BValue.Visible = False
                L_MinDat.Visible = True
                T_MinDat.Visible = True
                L_MaxDat.Visible = True
                T_MaxDat.Visible = True
                L_StdDat.Visible = True
                T_StdDat.Visible = True
                L_Units.Visible = True
                T_Units.Visible = True
                L_TFact.Visible = True
                T_MaxDVal.Visible = True
                L_TOff.Visible = True
                T_MinDVal.Visible = True
                Drehknopf.Visible = False
                TrackBar.Visible = True
                T_Value.Visible = True
                T_Value.Left = 54
                T_Value.Top = 46
                L_Unit.Visible = True
                L_Unit.Left = T_Value.Right - L_Unit.Width
                L_Unit.Top = 69
                Button.Visible = False
                ComboBox.Visible = False
                DataGridView.Visible = False
            Case 2
                L_Bvalue.Visible = False
                T_BValue.Visible = False
                L_MinDat.Visible = False
                T_MinDat.Visible = False
                L_MaxDat.Visible = False
                T_MaxDat.Visible = False
                L_StdDat.Visible = False
                T_StdDat.Visible = False
                L_Units.Visible = False
                T_Units.Visible = False
                L_TFact.Visible = False
                T_MaxDVal.Visible = False
                L_TOff.Visible = False
                T_MinDVal.Visible = False
                Drehknopf.Visible = False
                TrackBar.Visible = False
                T_Value.Visible = False
                L_Unit.Visible = False
                Button.Visible = False
                ComboBox.Visible = True
                DataGridView.Visible = True
            Case 3
                L_Bvalue.Visible = True
                T_BValue.Visible = True
                L_MinDat.Visible = False
                T_MinDat.Visible = False
                L_MaxDat.Visible = False
                T_MaxDat.Visible = False
                L_StdDat.Visible = False
                T_StdDat.Visible = False
                L_Units.Visible = False
                T_Units.Visible = False
                L_TFact.Visible = False
                T_MaxDVal.Visible = False
                L_TOff.Visible = False
                T_MinDVal.Visible = False
                Drehknopf.Visible = False
                TrackBar.Visible = False
                T_Value.Visible = False
                L_Unit.Visible = False
                Button.Visible = True
                ComboBox.Visible = False
                DataGridView.Visible = False
        End Select
        ' The byte shown for the previous kind no longer applies, so it is blanked until the new
        ' preview reports a value.
        L_Byte2.Text = ""
    End Sub

    Private Sub B_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_cancel.Click
        Me.Close()
    End Sub

    Private Sub T_CText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_CText.TextChanged
        ' The title text labels both the group box and the push-button preview, so they always
        ' read the same.
        GroupBox1.Text = T_CText.Text
        Button.Text = T_CText.Text
    End Sub

    ''' <summary>
    ''' Resets the form to a turn-knob default. T_MinDat stops at 254 and T_MaxDat starts at 1, so
    ''' the minimum always stays at least one below the maximum. T_StdDat and both previews start at
    ''' 128, and L_Byte2 is set to match. A TickFrequency of 26 gives about ten ticks over 0 to 255.
    ''' </summary>
    Private Sub AddControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        C_ControlSelect.Items.Clear()
        C_ControlSelect.Items.AddRange(New Object() {Text_TurnButton, Text_TrackBar, Text_ComboBox, Text_PushButton})
        C_ControlSelect.Text = Text_TurnButton
        DataGridView.Rows.Clear()
        ComboBox.Items.Clear()
        ComboBox.Text = ""
        T_MinDat.Minimum = 0
        T_MinDat.Maximum = 254
        T_MinDat.Value = 0
        T_MaxDat.Minimum = 1
        T_MaxDat.Maximum = 255
        T_MaxDat.Value = 255
        T_StdDat.Minimum = 0
        T_StdDat.Maximum = 255
        T_StdDat.Value = 128
        Drehknopf.Minimum = 0
        Drehknopf.Maximum = 255
        Drehknopf.Value = 128
        TrackBar.Minimum = 0
        TrackBar.Maximum = 255
        TrackBar.TickFrequency = 26
        TrackBar.Value = 128
        T_AByte.Value = 0
        L_Byte1.Text = "0"
        L_Byte2.Text = "128"
        T_CText.Text = Text_UserValue
        T_Units.Text = Text_UserUnit
        T_MaxDVal.Text = "5.0"
        T_MinDVal.Text = "0.0"
        ' Row 0 here is the row the grid still holds after Rows.Clear above.
        DataGridView.Rows.Item(0).Height = 17
    End Sub

    Private Sub T_Units_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Units.TextChanged
        L_Unit.Text = T_Units.Text
        ' Re-aligns the label after a text change, using the same right-edge rule as the selector
        ' handler.
        L_Unit.Left = T_Value.Right - L_Unit.Width
    End Sub

    Private Sub T_AByte_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_AByte.ValueChanged
        L_Byte1.Text = T_AByte.Value.ToString
    End Sub

    ''' <summary>
    ''' A new minimum raises T_MaxDat's floor to one above it and T_StdDat's floor to it, then
    ''' copies the range onto both previews. For example, with a minimum of 105 and a maximum of
    ''' 255, the previews span 105 to 255 and TickFrequency becomes (255-105)/10 = 15.
    ''' </summary>
    Private Sub T_MinDat_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_MinDat.ValueChanged
        T_MaxDat.Minimum = T_MinDat.Value + 1     'schiebt auch T_MaxDat, wenn nötig, redundanter code ist also okay
        If T_MaxDat.Minimum > T_MaxDat.Value Then T_MaxDat.Value = T_MaxDat.Minimum
        If T_MaxDat.Value > T_MaxDat.Maximum Then T_MaxDat.Maximum = T_MaxDat.Value + 1
        T_StdDat.Minimum = T_MinDat.Value
        If T_StdDat.Minimum > T_StdDat.Value Then T_StdDat.Value = T_StdDat.Minimum
        If T_StdDat.Value > T_StdDat.Maximum Then T_StdDat.Maximum = T_StdDat.Value + 1
        Drehknopf.Minimum = T_MinDat.Value
        TrackBar.Minimum = T_MinDat.Value
        Drehknopf.Maximum = T_MaxDat.Value
        TrackBar.Maximum = T_MaxDat.Value
        ' Keeps about ten tick steps across whatever range is set; for example, a range of 55 to
        ' 255 gives 20.
        TrackBar.TickFrequency = (TrackBar.Maximum - TrackBar.Minimum) / 10
        ' Pulls each preview value back inside the new range, so the value handed to
        ' AnzValFromDatVal always lies within T_MinDat..T_MaxDat.
        If Drehknopf.Value < Drehknopf.Minimum Then Drehknopf.Value = Drehknopf.Minimum
        If Drehknopf.Value > Drehknopf.Maximum Then Drehknopf.Value = Drehknopf.Maximum
        If TrackBar.Value < TrackBar.Minimum Then TrackBar.Value = TrackBar.Minimum
        If TrackBar.Value > TrackBar.Maximum Then TrackBar.Value = TrackBar.Maximum
    End Sub

    ''' <summary>
    ''' Mirrors the minimum handler. A new maximum of 200 caps T_MinDat at 199 and T_StdDat at 200,
    ''' then re-ranges and clamps both previews the same way.
    ''' </summary>
    Private Sub T_MaxDat_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_MaxDat.ValueChanged
        T_MinDat.Maximum = T_MaxDat.Value - 1
        If T_MinDat.Maximum < T_MinDat.Value Then T_MinDat.Value = T_MinDat.Maximum
        If T_MinDat.Value < T_MinDat.Minimum Then T_MinDat.Minimum = T_MinDat.Value - 1
        T_StdDat.Maximum = T_MaxDat.Value
        If T_StdDat.Maximum < T_StdDat.Value Then T_StdDat.Value = T_StdDat.Maximum
        If T_StdDat.Value < T_StdDat.Minimum Then T_StdDat.Minimum = T_StdDat.Value - 1
        Drehknopf.Minimum = T_MinDat.Value
        TrackBar.Minimum = T_MinDat.Value
        Drehknopf.Maximum = T_MaxDat.Value
        TrackBar.Maximum = T_MaxDat.Value
        TrackBar.TickFrequency = (TrackBar.Maximum - TrackBar.Minimum) / 10
        If Drehknopf.Value < Drehknopf.Minimum Then Drehknopf.Value = Drehknopf.Minimum
        If Drehknopf.Value > Drehknopf.Maximum Then Drehknopf.Value = Drehknopf.Maximum
        If TrackBar.Value < TrackBar.Minimum Then TrackBar.Value = TrackBar.Minimum
        If TrackBar.Value > TrackBar.Maximum Then TrackBar.Value = TrackBar.Maximum
    End Sub

    ''' <summary>
    ''' Redoes the display value whenever the scale text changes. Index 0 reads from Drehknopf and
    ''' any other index from TrackBar. Val takes the leading number with a dot as the decimal mark,
    ''' so "5.0" gives 5 and non-numeric text gives 0.
    ''' </summary>
    Private Sub T_MaxDVal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_MaxDVal.TextChanged
        Dim AnzWert As Double
        If C_ControlSelect.SelectedIndex = 0 Then
            AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), Drehknopf.Value)
        Else
            AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), TrackBar.Value)
        End If
        ' F3 always shows three decimals; for example, 2.5 becomes "2.500".
        T_Value.Text = AnzWert.ToString("F3")
    End Sub

    ''' <summary>
    ''' Same recalculation as for the maximum text, because either end of the scale changes the
    ''' displayed value.
    ''' </summary>
    Private Sub T_MinDVal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_MinDVal.TextChanged
        Dim AnzWert As Double
        If C_ControlSelect.SelectedIndex = 0 Then
            AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), Drehknopf.Value)
        Else
            AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), TrackBar.Value)
        End If
        T_Value.Text = AnzWert.ToString("F3")
    End Sub

    ''' <summary>
    ''' A knob move updates both the scaled display value and the raw data byte shown in L_Byte2.
    ''' </summary>
    Private Sub Drehknopf_KnobValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Drehknopf.KnobValueChanged
        Dim AnzWert As Double
        AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), Drehknopf.Value)
        T_Value.Text = AnzWert.ToString("F3")
        L_Byte2.Text = Drehknopf.Value.ToString
    End Sub

    ''' <summary>
    ''' Same as the knob handler, but for the track-bar preview.
    ''' </summary>
    Private Sub TrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar.Scroll
        Dim AnzWert As Double
        AnzWert = AnzValFromDatVal(T_MinDat.Value, T_MaxDat.Value, Val(T_MinDVal.Text), Val(T_MaxDVal.Text), TrackBar.Value)
        T_Value.Text = AnzWert.ToString("F3")
        L_Byte2.Text = TrackBar.Value.ToString

    End Sub

    ''' <summary>
    ''' A push-button preview has no range, so its byte is simply the T_BValue setting.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button.Click
        L_Byte2.Text = T_BValue.Value.ToString
    End Sub

    ''' <summary>
    ''' A right click on a real row opens the move/remove menu and stores that row in ListenZeile
    ''' for the menu handlers. The final row is excluded, Up is disabled on row 0, and Down is
    ''' disabled on RowCount - 2. For example, with RowCount 4, rows 0 to 2 get the menu and row 2
    ''' has Down disabled.
    ''' </summary>
    Private Sub DataGridView_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView.CellMouseClick
        'Remove und move Menu behandlung
        If e.RowIndex > -1 Then                                       'scheint ein Klick zu sein, der in die Liste ging....
            If e.Button = Windows.Forms.MouseButtons.Right Then         'rechte Maustaste
                ListenZeile = e.RowIndex                               'merken der Zeile, in die der Click ging.
                If ListenZeile < DataGridView.RowCount - 1 Then 'Menu nur anzeigen, wenn man die Zeile auch verschieben/entfernen kann
                    DataGridView.Item(e.ColumnIndex, ListenZeile).Selected = True 'macht irgendwie die Click-Selektion sichtbar
                    MenuMoveUp.Enabled = True
                    If ListenZeile = 0 Then MenuMoveUp.Enabled = False
                    MenuMoveDown.Enabled = True
                    If ListenZeile = DataGridView.RowCount - 2 Then MenuMoveDown.Enabled = False
                    ComboListMenu.Show(Cursor.Position)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index of the row the user just left. It is set on RowLeave and read by SelectionChanged to
    ''' tidy that row. MenuRemove also sets it. As a Byte it holds 0 to 255.
    ''' </summary>
    Private lastrow As Byte
    Private Sub DataGridView_RowLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView.RowLeave
        lastrow = DataGridView.CurrentRow.Index
    End Sub

    ''' <summary>
    ''' Because the first row gets no entry, ComboBox.Items holds one entry for each grid row above
    ''' the final one, which every index-sharing handler below relies on.
    ''' </summary>
    Private Sub DataGridView_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView.RowsAdded
        If DataGridView.RowCount > 1 Then ComboBox.Items.Add("")        'fügt für jede weitere Zeile einen Eintrag für die ComboBox hinzu
    End Sub

    ''' <summary>
    ''' Tidies the row in lastrow after the user leaves it. A non-final row with both cells empty is
    ''' removed together with its ComboBox entry. Whatever row then sits at that index has its name
    ''' copied into the ComboBox and its code forced to a whole number from 0 to 255: "300" becomes
    ''' "255", "-4" becomes "0", "12.7" becomes "12", and "abc" becomes "0".
    ''' </summary>
    Private Sub DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView.SelectionChanged
        ' Mono raises this event inside Rows.Add, before the new row has its values and before
        ' RowsAdded has given it a ComboBox entry; the row is tidied on a later change.
        If lastrow >= ComboBox.Items.Count Then Exit Sub
        If DataGridView.RowCount > 1 And lastrow < DataGridView.RowCount - 1 Then
            ' A cell that was never filled holds Nothing, which compares equal to "" in this
            ' comparison, so untouched rows count as empty too.
            If DataGridView.Rows.Item(lastrow).Cells(0).Value = "" And DataGridView.Rows.Item(lastrow).Cells(1).Value = "" Then
                'Zeile wurde verlassen und beide Felder sind leer --> Zeile und entsprechendes Item in ComboBox löschen
                ComboBox.Items.Remove(ComboBox.Items.Item(lastrow))
                DataGridView.Rows.Remove(DataGridView.Rows.Item(lastrow))
            End If
        End If
        ' After a removal, this same index refers to the row that moved up, so that row is the one
        ' tidied.
        If lastrow < DataGridView.RowCount - 1 Then 'Liste hat noch einen Eintrag unter dem, den man gerade verlassen hat
            If DataGridView.Rows.Item(lastrow).Cells(0).Value = "" Then
                ComboBox.Items(lastrow) = ""
            Else
                ComboBox.Items(lastrow) = DataGridView.Rows.Item(lastrow).Cells(0).Value
            End If
            If Val(DataGridView.Rows.Item(lastrow).Cells(1).Value) < 0 Then
                DataGridView.Rows.Item(lastrow).Cells(1).Value = "0"
            ElseIf Val(DataGridView.Rows.Item(lastrow).Cells(1).Value) > 255 Then
                DataGridView.Rows.Item(lastrow).Cells(1).Value = "255"
            Else
                DataGridView.Rows.Item(lastrow).Cells(1).Value = Math.Floor(Val(DataGridView.Rows.Item(lastrow).Cells(1).Value)).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relies on ComboBox.Items and the grid rows sharing indices to show the code of the chosen
    ''' entry. SelectedIndex is -1 after the items are cleared.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox.SelectedIndexChanged
        If ComboBox.SelectedIndex < 0 Then Exit Sub
        L_Byte2.Text = DataGridView.Rows.Item(ComboBox.SelectedIndex).Cells(1).Value
    End Sub

    ''' <summary>
    ''' The list kind needs at least one real row, because RowCount &lt; 2 means only the entry row
    ''' is present. AnzCtrl is both the count of controls made and the slot for the new one, so it
    ''' is capped at 255. Each control after the first widens User_Console by 150, and the new
    ''' control is placed in that last 150-pixel strip at y = 5.
    ''' </summary>
    Private Sub B_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Add.Click
        If C_ControlSelect.SelectedIndex = 2 And DataGridView.RowCount < 2 Then         'ControlTyp DropDown, aber keine Listeninhalt eingetragen ->Fehler
            MsgBox(Text_ErrorEmptyList, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
        ElseIf AnzCtrl = 255 Then                                                       'zu viele Controls
            MsgBox(Text_ErrorMaxControls, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
        Else                                                                            'alles okay, neukonstruktion
            If AnzCtrl > 0 Then
                User_Console.Width += 150
            End If
            ' ReDim Preserve to upper bound AnzCtrl adds the new slot. For example, with AnzCtrl
            ' at 2 the arrays span 0..2, slot 2 receives the control, and AnzCtrl then becomes 3.
            ReDim Preserve UserCtrl(AnzCtrl)
            ReDim Preserve GBox(AnzCtrl)
            ReDim Preserve CtrlD(AnzCtrl)
            ReDim Preserve CtrlT(AnzCtrl)
            ReDim Preserve CtrlC(AnzCtrl)
            ReDim Preserve CtrlB(AnzCtrl)
            ReDim Preserve Txt(AnzCtrl)
            ReDim Preserve Lbl(AnzCtrl)

            'bei allen Neukonstruktionen muss hier die Höhe(5) des Control-Konsolen-Startabstands(immer 5)... gegeben werden( z.B. (128/26+5)
            Select Case C_ControlSelect.SelectedIndex
                Case 0
                    MakeTurnKnob(AnzCtrl, T_AByte.Value, User_Console.Width - 150, 5, T_CText.Text, Val(T_MaxDVal.Text), Val(T_MinDVal.Text), T_MaxDat.Value, T_MinDat.Value, T_StdDat.Value, T_Units.Text)
                Case 1
                    MakeTrackBar(AnzCtrl, T_AByte.Value, User_Console.Width - 150, 5, T_CText.Text, Val(T_MaxDVal.Text), Val(T_MinDVal.Text), T_MaxDat.Value, T_MinDat.Value, T_StdDat.Value, T_Units.Text)
                Case 2
                    ' The upper bound RowCount - 2 leaves out the final grid row. For example,
                    ' with RowCount 4, rows 0 to 2 become three name/code pairs.
                    Dim DatText(DataGridView.RowCount - 2) As String         'Holt sich die Codes und Bezeichnungen aus der ListBox und macht ComboBox daraus
                    Dim DatCode(DataGridView.RowCount - 2) As Byte
                    For i As Byte = 0 To DataGridView.RowCount - 2
                        DatText(i) = DataGridView.Rows.Item(i).Cells(0).Value
                        DatCode(i) = Val(DataGridView.Rows.Item(i).Cells(1).Value)
                    Next
                    MakeComboBox(AnzCtrl, T_AByte.Value, User_Console.Width - 150, 5, T_CText.Text, DatText, DatCode)
                Case 3
                    MakePushButton(AnzCtrl, T_AByte.Value, User_Console.Width - 150, 5, T_CText.Text, T_BValue.Value)
            End Select
            AnzCtrl += 1
            'Console offnen, wenn sie nicht schon Sichtbar
            If Not MainForm.MenuViewConsole.Checked Then
                User_Console.Show()
                MainForm.MenuViewConsole.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads a file in the layout written by B_Save: a header line, a text line that is skipped,
    ''' the selector index, the title, the T_AByte value, and then the kind-specific lines.
    ''' </summary>
    Private Sub B_Load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Load.Click
        Dim File As String = ""
        Dim Answer As MsgBoxResult

        With OpenFileDialog1
            .Filter = Text_ControlFile & " (*.kwc)|*.kwc"
            .FilterIndex = 1
            .InitialDirectory = OpStrings(2)
            .Title = Text_OpenControl
            .FileName = ""
            If .ShowDialog = DialogResult.OK Then
                File = .FileName
            End If
        End With

        If Len(File) > 0 Then
            'Datei gewählt, erst mal öffnen
            Dim Filestream As IO.StreamReader
            Try
                Filestream = New IO.StreamReader(File)
            Catch
                Answer = MsgBox(Text_ErrorOControl, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                Exit Sub
            End Try
            'Datei geöffnet
            Try
                Dim ProgVers, FileVers As Integer
                Dim DotPos, ColPos As Byte
                Dim LineIn As String
                Filestream.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                LineIn = Filestream.ReadLine       'Zeile in die Variable einlesen
                DotPos = InStr(LineIn, ".", CompareMethod.Binary)
                ColPos = InStr(LineIn, ":", CompareMethod.Binary)
                If DotPos > 1 And ColPos > 1 And Mid(LineIn, ColPos + 1) = "KWC-WaverAD Control File" Then     'Richtiges Dateiformat
                    FileVers = Val(Mid(LineIn, 1, DotPos - 1))
                    ProgVers = Val(Mid(LineIn, DotPos + 1, ColPos - DotPos - 1))
                Else                                                                                'Falsches Dateiformat
                    Answer = MsgBox(Text_FileNotValid, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                    Filestream.Close()
                    Exit Sub
                End If
                ' Only file version 1 and below is accepted. The version is the part before the
                ' dot, so "2.0" is refused.
                If FileVers > 1 Then
                    Answer = MsgBox(Text_ErrorNewFile, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                    Filestream.Close()
                    Exit Sub
                End If

                LineIn = Filestream.ReadLine       'FileKopf überspringen

                ' The kind is set first so that the selector handler shows the matching fields
                ' before they are filled.
                C_ControlSelect.SelectedIndex = Val(Filestream.ReadLine)
                T_CText.Text = Filestream.ReadLine
                T_AByte.Value = Val(Filestream.ReadLine)
                If C_ControlSelect.SelectedIndex = 0 Or C_ControlSelect.SelectedIndex = 1 Then
                    ' Max goes to its top first, so that any minimum of the file fits below it.
                    T_MaxDat.Value = T_MaxDat.Maximum
                    ' The minimum is set before the maximum. For example, with a file minimum of
                    ' 100 and maximum of 200, the minimum raises T_MaxDat's floor to 101, then 200
                    ' caps T_MinDat at 199.
                    T_MinDat.Value = Val(Filestream.ReadLine)
                    T_MaxDat.Value = Val(Filestream.ReadLine)
                    T_StdDat.Value = Val(Filestream.ReadLine)
                    T_Units.Text = Filestream.ReadLine
                    T_MaxDVal.Text = Filestream.ReadLine
                    T_MinDVal.Text = Filestream.ReadLine
                ElseIf C_ControlSelect.SelectedIndex = 2 Then
                    Dim TempTxt As String
                    Dim TempCode As String
                    DataGridView.Rows.Clear()
                    ComboBox.Items.Clear()
                    ' The rest of the file is read as name/code line pairs. Each Rows.Add raises
                    ' RowsAdded, which adds the matching ComboBox entry.
                    Do Until Filestream.EndOfStream
                        TempTxt = Filestream.ReadLine
                        TempCode = Filestream.ReadLine
                        DataGridView.Rows.Add(New Object() {TempTxt, TempCode})
                    Loop
                Else
                    T_BValue.Value = Val(Filestream.ReadLine)
                End If

                Filestream.Close()

            Catch
                Answer = MsgBox(Text_ErrorRControl, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                Filestream.Close()
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes the layout that B_Load expects, line by line in the same order. FileMode.Create
    ''' replaces any existing file of that name.
    ''' </summary>
    Private Sub B_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Save.Click
        Dim File As String = ""
        Dim Answer As MsgBoxResult

        With SaveFileDialog1
            .Filter = Text_ControlFile & " (*.kwc)|*.kwc"
            .FilterIndex = 1
            .InitialDirectory = OpStrings(2)
            .Title = Text_SaveControl
            .FileName = ""
            If .ShowDialog = DialogResult.OK Then
                File = .FileName
            End If
        End With

        If Len(File) > 0 Then
            'Datei gewählt, erst mal erstellen
            Dim FileStream As IO.FileStream
            Dim StreamWriter As IO.StreamWriter
            Try
                FileStream = New IO.FileStream(File, IO.FileMode.Create)
                StreamWriter = New IO.StreamWriter(FileStream)
                StreamWriter.BaseStream.Seek(0, IO.SeekOrigin.Begin)        'eigentlich schon durch das FileMode.Create überflüssig
                ' Version 1.0 is the highest that B_Load's FileVers check accepts.
                StreamWriter.WriteLine("1.0:KWC-WaverAD Control File")
                StreamWriter.WriteLine("Do not modify this file outside of the WaverAD application!")
                StreamWriter.WriteLine(C_ControlSelect.SelectedIndex.ToString)
                StreamWriter.WriteLine(T_CText.Text)
                StreamWriter.WriteLine(T_AByte.Value.ToString)
                If C_ControlSelect.SelectedIndex = 0 Or C_ControlSelect.SelectedIndex = 1 Then
                    StreamWriter.WriteLine(T_MinDat.Value.ToString)
                    StreamWriter.WriteLine(T_MaxDat.Value.ToString)
                    StreamWriter.WriteLine(T_StdDat.Value.ToString)
                    StreamWriter.WriteLine(T_Units.Text)
                    StreamWriter.WriteLine(T_MaxDVal.Text)
                    StreamWriter.WriteLine(T_MinDVal.Text)
                ElseIf C_ControlSelect.SelectedIndex = 2 Then
                    Dim Index As Integer
                    ' The loop stops at RowCount - 2, so the final entry row is never written.
                    ' Each real row becomes two lines, name then code.
                    For Index = 0 To DataGridView.RowCount - 2
                        StreamWriter.WriteLine(DataGridView.Item(0, Index).Value)
                        StreamWriter.WriteLine(DataGridView.Item(1, Index).Value)
                    Next
                Else
                    StreamWriter.WriteLine(T_BValue.Value.ToString)
                End If
                StreamWriter.Close()
                FileStream.Close()
            Catch
                Answer = MsgBox(Text_ErrorWControl, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                Exit Sub
            End Try

        End If
    End Sub

#Region "ComboBox_ListBox_Menu"
    ''' <summary>
    ''' Swaps the clicked row's name, code and ComboBox entry with the row above, keeping the three
    ''' aligned. The menu is enabled only when ListenZeile &gt; 0, so ListenZeile - 1 is a real row.
    ''' </summary>
    Private Sub MenuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click
        'Tausche Zeile und Zeile darüber (bzw. Werte) um
        Dim dummy As String
        dummy = DataGridView.Item(0, ListenZeile - 1).Value
        DataGridView.Item(0, ListenZeile - 1).Value = DataGridView.Item(0, ListenZeile).Value
        DataGridView.Item(0, ListenZeile).Value = dummy

        dummy = DataGridView.Item(1, ListenZeile - 1).Value
        DataGridView.Item(1, ListenZeile - 1).Value = DataGridView.Item(1, ListenZeile).Value
        DataGridView.Item(1, ListenZeile).Value = dummy

        dummy = ComboBox.Items(ListenZeile - 1)
        ComboBox.Items(ListenZeile - 1) = ComboBox.Items(ListenZeile)
        ComboBox.Items(ListenZeile) = dummy

    End Sub

    ''' <summary>
    ''' Swaps with the row below. Down is enabled only when ListenZeile is at most RowCount - 3, so
    ''' ListenZeile + 1 is still a real row and never the entry row.
    ''' </summary>
    Private Sub MenuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click
        'Tausche Zeile und Zeile darunter (bzw. Werte) um
        Dim dummy As String
        dummy = DataGridView.Item(0, ListenZeile + 1).Value
        DataGridView.Item(0, ListenZeile + 1).Value = DataGridView.Item(0, ListenZeile).Value
        DataGridView.Item(0, ListenZeile).Value = dummy

        dummy = DataGridView.Item(1, ListenZeile + 1).Value
        DataGridView.Item(1, ListenZeile + 1).Value = DataGridView.Item(1, ListenZeile).Value
        DataGridView.Item(1, ListenZeile).Value = dummy

        dummy = ComboBox.Items(ListenZeile + 1)
        ComboBox.Items(ListenZeile + 1) = ComboBox.Items(ListenZeile)
        ComboBox.Items(ListenZeile) = dummy
    End Sub

    ''' <summary>
    ''' Removes the ComboBox entry and the grid row at the same index, so the two lists stay
    ''' aligned.
    ''' </summary>
    Private Sub MenuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRemove.Click
        'Entfernt Zeile und Comboboxeintrag
        ComboBox.Items.Remove(ComboBox.Items.Item(ListenZeile))
        DataGridView.Rows.Remove(DataGridView.Rows.Item(ListenZeile))
        ' Pointing lastrow at the removed index makes the next SelectionChanged tidy the row that
        ' moved into it.
        lastrow = ListenZeile
    End Sub
#End Region

End Class
