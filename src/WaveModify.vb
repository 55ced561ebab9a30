''' <summary>
''' Rewrites a cursor-bounded range of one signal on the active page. The new samples come either
''' from piecewise formulas typed into Grid_Modify or from a waveform loaded from a .csv or .ixsaza
''' file. Formula text becomes VBScript through whole-word substitution (EinzelReplaceX, StdReplace
''' and the other Replace helpers) and is evaluated by the shared ScriptControl SC, which also
''' decides the red or black colouring that marks each input as valid or not. B_Try runs
''' EvaluateModification, which builds a per-sample buffer, passes every sample through the
''' modulation formula in T_ModMod and writes the results to ModWerte; DataSet is changed only when
''' B_Implement copies ModWerte into it. The last grid row always holds the remaining time kept
''' current by CalculateRestTime, and the type from getTyp controls how samples are scaled and which
''' help lines are shown.
''' </summary>
Public Class WaveModify

    ''' <summary>
    ''' Index of the row most recently left in Grid_Modify. The next left click reads it to remove
    ''' that row if both its cells are empty.
    ''' </summary>
    Private lastrow As Integer
    ''' <summary>
    ''' True only after WaveformEinlesen has read a whole file without error. On the LOAD tab,
    ''' EvaluateModification uses it as the starting validity.
    ''' </summary>
    Private readsuccess As Boolean
    ''' <summary>
    ''' Holds one loaded waveform of 8192 byte samples, indexed like DataSet's time axis. Samples
    ''' past the end of a short file are filled with 128.
    ''' </summary>
    Private LoadWerte(8191) As Byte
    ''' <summary>
    ''' Shared VBScript evaluator. Every validation and every sample computation goes through its
    ''' Eval.
    ''' </summary>
    Private SC As New MSScriptControl.ScriptControl
    ''' <summary>
    ''' One entry of the stack of open "@" repeats: the grid row that opened the repeat, and the
    ''' sample time at which that repeat ends.
    ''' </summary>
    Private Structure RepeatEndTime
        Dim time, zeile As Integer
    End Structure

    ''' <summary>
    ''' Adds the Win32 CS_NOCLOSE class style, which disables the window's close box. The form is
    ''' left through B_Close instead, which hides it so its grid and settings stay for the next use.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Const CS_NOCLOSE As Integer = &H200
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CS_NOCLOSE
            Return cp
        End Get
    End Property

    Private Sub WaveModify_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If reboundpossible Then
            rebound = True
        End If

    End Sub

    ''' <summary>
    ''' Does the same menu and pointer cleanup as B_Close, for the case where the form is really
    ''' closed rather than hidden.
    ''' </summary>
    Private Sub WaveModify_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        MainForm.MenuModWave.Checked = False
        MainForm.PointerEinzeichnen()

    End Sub

    Private Sub WaveModify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' UseSafeSubset limits the script engine to components marked safe for scripting, so
        ' formula text cannot create arbitrary objects.
        SC.Language = "VBScript"
        SC.UseSafeSubset = True

        ' Both range boxes are evaluated before CalculateRestTime, because the rest time depends
        ' on the ModIdx values they set. ModValid is cleared so that an earlier preview is not
        ' taken as current.
        CalculateRangeTo()
        CalculateRangeFrom()
        CalculateRestTime()
        ModValid = False
        MainForm.PointerEinzeichnen()

    End Sub

    Private Sub T_RangeTo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_RangeTo.GotFocus

        T_Help.Text = Text_HConst & _
        vbCrLf & Text_HT & _
        vbCrLf & Text_HCL & _
        vbCrLf & Text_HCR & _
        vbCrLf & Text_HC & _
        vbCrLf & Text_HPI & _
        vbCrLf & Text_He & _
        vbCrLf & vbCrLf & Text_HUns & _
        vbCrLf & Text_Hs

        ' The cursors may have moved while focus was elsewhere, so the remaining time in the last
        ' grid row is recomputed on entry.
        CalculateRestTime()

    End Sub

    Private Sub T_RangeTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_RangeTo.TextChanged

        ' AfterInit keeps these handlers from evaluating while the text boxes are still being
        ' filled during start-up.
        If AfterInit Then
            CalculateRangeTo()
            CalculateRestTime()
            ModValid = False
            MainForm.PointerEinzeichnen()
        End If

    End Sub

    ''' <summary>
    ''' Evaluates the "to" box into ModIdx(1) as a sample index. CL and CR are replaced by the two
    ''' cursor indices and C by their difference, then units and constants are expanded. Example:
    ''' with the cursors at 100 and 300, "CL+C/2" becomes "100+200/2" and gives 200.
    ''' </summary>
    Private Sub CalculateRangeTo()

        Dim ErgStr As String

        ErgStr = EinzelReplaceX(T_RangeTo.Text, "CL", CursorIdx(MainForm.LinksC).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "CR", CursorIdx(MainForm.RechtsC).ToString, False)
        ' The order of these three calls does not matter. Only whole letter runs are matched, so
        ' "C" never matches inside "CL" or "CR", and the inserted digits are not letters.
        ErgStr = EinzelReplaceX(ErgStr, "C", (CursorIdx(MainForm.RechtsC) - CursorIdx(MainForm.LinksC)).ToString, False)
        ErgStr = StdReplace(ErgStr)
        ModIdx(1) = EvaluateTime(ErgStr)
        ' On a script error EvaluateTime returns -1. The index is reset to 0 so later array
        ' accesses stay in range, and the red colour is what tells the user the value is invalid.
        If ModIdx(1) = -1 Then
            ModIdx(1) = 0
            T_RangeTo.ForeColor = Color.Red
        Else
            T_RangeTo.ForeColor = Color.Black
        End If

    End Sub

    Private Sub T_RangeFrom_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_RangeFrom.GotFocus

        T_Help.Text = Text_HConst & _
        vbCrLf & Text_HT & _
        vbCrLf & Text_HCL & _
        vbCrLf & Text_HCR & _
        vbCrLf & Text_HC & _
        vbCrLf & Text_HPI & _
        vbCrLf & Text_He & _
        vbCrLf & vbCrLf & Text_HUns & _
        vbCrLf & Text_Hs

        CalculateRestTime()

    End Sub

    Private Sub T_RangeFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_RangeFrom.TextChanged

        If AfterInit Then
            CalculateRangeFrom()
            CalculateRestTime()
            ModValid = False
            MainForm.PointerEinzeichnen()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of CalculateRangeTo for the "from" box, storing into ModIdx(0).
    ''' </summary>
    Private Sub CalculateRangeFrom()

        Dim ErgStr As String

        ErgStr = EinzelReplaceX(T_RangeFrom.Text, "CL", CursorIdx(MainForm.LinksC).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "CR", CursorIdx(MainForm.RechtsC).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "C", (CursorIdx(MainForm.RechtsC) - CursorIdx(MainForm.LinksC)).ToString, False)
        ErgStr = StdReplace(ErgStr)
        ModIdx(0) = EvaluateTime(ErgStr)
        If ModIdx(0) = -1 Then
            ModIdx(0) = 0
            T_RangeFrom.ForeColor = Color.Red
        Else
            T_RangeFrom.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' A left click manages grid rows and shows help. A right click opens the row context menu.
    ''' Header clicks (RowIndex -1) are ignored.
    ''' </summary>
    Private Sub Grid_Modify_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Grid_Modify.CellMouseClick

        Dim aktrow As Integer
        Dim typ As Byte

        If e.RowIndex > -1 Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                aktrow = e.RowIndex
                ' Removes the row just left if both its cells are empty, but never the final
                ' rest-time row. The clicked index is then moved down by one to follow the shift.
                If Grid_Modify.Item(0, lastrow).Value = "" And Grid_Modify.Item(1, lastrow).Value = "" And lastrow < Grid_Modify.RowCount - 1 Then
                    Grid_Modify.Rows.Remove(Grid_Modify.Rows(lastrow))
                    aktrow = aktrow - 1
                End If
                ' Clicking the rest row adds a new segment before it when time is left (the rest
                ' text is neither "---" nor "0"). The remaining time is copied into the new row,
                ' so by default the segment fills the rest of the range.
                If aktrow = Grid_Modify.RowCount - 1 Then
                    If Grid_Modify.Item(0, aktrow).Value <> "---" And Grid_Modify.Item(0, aktrow).Value <> "0" Then
                        Grid_Modify.Rows.Insert(Grid_Modify.RowCount - 1)
                        Grid_Modify.Item(0, Grid_Modify.RowCount - 2).Value = Grid_Modify.Item(0, Grid_Modify.RowCount - 1).Value
                        Grid_Modify.Item(e.ColumnIndex, Grid_Modify.RowCount - 2).Selected = True
                    End If
                End If

                ' Type 0 scales samples by VoltFaktor, type 1 uses raw bytes and type 2 handles a
                ' single bit. The formula help adds Text_HYV and Text_Hv for type 0 and Text_HYB
                ' for type 1. The time column's help does not depend on the type.
                typ = getTyp()

                If e.ColumnIndex = 0 Then
                    T_Help.Text = Text_HConst & _
                    vbCrLf & Text_HT & _
                    vbCrLf & Text_HX & _
                    vbCrLf & Text_HRest & _
                    vbCrLf & Text_HPI & _
                    vbCrLf & Text_He & _
                    vbCrLf & vbCrLf & Text_HUns & _
                    vbCrLf & Text_Hs
                Else
                    Select Case typ
                        Case 0
                            T_Help.Text = Text_HConst & _
                            vbCrLf & Text_HT & _
                            vbCrLf & Text_HXL & _
                            vbCrLf & Text_HXR & _
                            vbCrLf & Text_HX & _
                            vbCrLf & Text_HRL & _
                            vbCrLf & Text_HRR & _
                            vbCrLf & Text_HR & _
                            vbCrLf & Text_HYV & _
                            vbCrLf & Text_HPI & _
                            vbCrLf & Text_He & _
                            vbCrLf & vbCrLf & Text_HUns & _
                            vbCrLf & Text_Hs & _
                            vbCrLf & Text_Hv & _
                            vbCrLf & vbCrLf & Text_HVar & _
                            vbCrLf & Text_Htt & _
                            vbCrLf & Text_Htx & _
                            vbCrLf & Text_Htr & _
                            vbCrLf & vbCrLf & Text_HAct & _
                            vbCrLf & Text_HAt
                        Case 1
                            T_Help.Text = Text_HConst & _
                            vbCrLf & Text_HT & _
                            vbCrLf & Text_HXL & _
                            vbCrLf & Text_HXR & _
                            vbCrLf & Text_HX & _
                            vbCrLf & Text_HRL & _
                            vbCrLf & Text_HRR & _
                            vbCrLf & Text_HR & _
                            vbCrLf & Text_HYB & _
                            vbCrLf & Text_HPI & _
                            vbCrLf & Text_He & _
                            vbCrLf & vbCrLf & Text_HUns & _
                            vbCrLf & Text_Hs & _
                            vbCrLf & vbCrLf & Text_HVar & _
                            vbCrLf & Text_Htt & _
                            vbCrLf & Text_Htx & _
                            vbCrLf & Text_Htr & _
                            vbCrLf & vbCrLf & Text_HAct & _
                            vbCrLf & Text_HAt
                        Case Else
                            T_Help.Text = Text_HConst & _
                            vbCrLf & Text_HT & _
                            vbCrLf & Text_HXL & _
                            vbCrLf & Text_HXR & _
                            vbCrLf & Text_HX & _
                            vbCrLf & Text_HRL & _
                            vbCrLf & Text_HRR & _
                            vbCrLf & Text_HR & _
                            vbCrLf & Text_HPI & _
                            vbCrLf & Text_He & _
                            vbCrLf & vbCrLf & Text_HUns & _
                            vbCrLf & Text_Hs & _
                            vbCrLf & vbCrLf & Text_HVar & _
                            vbCrLf & Text_Htt & _
                            vbCrLf & Text_Htx & _
                            vbCrLf & Text_Htr & _
                            vbCrLf & vbCrLf & Text_HAct & _
                            vbCrLf & Text_HAt
                    End Select
                End If

                CalculateRestTime()

            Else

                ' ListenZeile is shared with the Move and Remove menu handlers. The menu is not
                ' offered on the rest row, and moving up or down is disabled at the first and last
                ' segment rows so the swaps stay within the segments.
                ListenZeile = e.RowIndex
                If ListenZeile < Grid_Modify.RowCount - 1 Then
                    Grid_Modify.Item(e.ColumnIndex, ListenZeile).Selected = True
                    MenuMoveUp.Enabled = True
                    If ListenZeile = 0 Then MenuMoveUp.Enabled = False
                    MenuMoveDown.Enabled = True
                    If ListenZeile = Grid_Modify.RowCount - 2 Then MenuMoveDown.Enabled = False
                    ModTermMenu.Show(Cursor.Position)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Recolours a cell whenever its value changes, which because of the dirty-state commit below
    ''' means on every keystroke. The last row's time cell is skipped because CalculateRestTime
    ''' writes it, and it holds display text rather than a duration.
    ''' </summary>
    Private Sub Grid_Modify_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid_Modify.CellValueChanged

        Dim typ As Byte
        Dim time As Integer
        Dim correct As Boolean
        Dim ModTempStr As String


        If e.RowIndex > -1 Then
            If e.ColumnIndex = 0 And e.RowIndex < Grid_Modify.RowCount - 1 Then
                ' An empty duration counts as zero, and a leading "-" means "rest of the range".
                ' Both are valid, so only other text is evaluated.
                If Grid_Modify.Item(0, e.RowIndex).Value = "" Then
                    time = 0
                ElseIf Mid(Grid_Modify.Item(0, e.RowIndex).Value, 1, 1) = "-" Then
                    time = 0
                Else
                    ' Durations may use X (the marker span) plus the usual units and constants.
                    ' Example: "X/2" with markers 1000 samples apart evaluates to 500.
                    ModTempStr = TimeReplace(Grid_Modify.Item(0, e.RowIndex).Value)
                    time = EvaluateTime(ModTempStr)
                End If
                If time = -1 Then
                    Grid_Modify.Item(0, e.RowIndex).Style.ForeColor = Color.Red
                Else
                    Grid_Modify.Item(0, e.RowIndex).Style.ForeColor = Color.Black
                End If

                CalculateRestTime()

            ElseIf e.ColumnIndex = 1 Then

                ' Formula cells are checked against the current signal type, because Y and v are
                ' only substituted for some types.
                typ = getTyp()
                correct = FormelOK(Grid_Modify.Item(1, e.RowIndex).Value, typ)
                If Not correct Then
                    Grid_Modify.Item(1, e.RowIndex).Style.ForeColor = Color.Red
                Else
                    Grid_Modify.Item(1, e.RowIndex).Style.ForeColor = Color.Black
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Commits each edit at once so CellValueChanged runs while the user is still typing, not only
    ''' when the cell is left.
    ''' </summary>
    Private Sub Grid_Modify_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Modify.CurrentCellDirtyStateChanged

        If Grid_Modify.IsCurrentCellDirty Then
            Grid_Modify.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

    Private Sub Grid_Modify_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid_Modify.RowLeave

        lastrow = e.RowIndex

    End Sub


    ''' <summary>
    ''' Keeps the rest-time row current when rows are inserted by the click handler.
    ''' </summary>
    Private Sub Grid_Modify_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles Grid_Modify.RowsAdded

        CalculateRestTime()

    End Sub

    ''' <summary>
    ''' Help for the modulation box adds SX and SM, the old and new sample values, and lists only
    ''' the t and x variables because r has no meaning there.
    ''' </summary>
    Private Sub T_ModMod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ModMod.GotFocus

        Dim typ As Byte

        typ = getTyp()

        If typ = 0 Then
            T_Help.Text = Text_HConst & _
                vbCrLf & Text_HSX & _
                vbCrLf & Text_HSM & _
                vbCrLf & Text_HT & _
                vbCrLf & Text_HXL & _
                vbCrLf & Text_HXR & _
                vbCrLf & Text_HX & _
                vbCrLf & Text_HYV & _
                vbCrLf & Text_HPI & _
                vbCrLf & Text_He & _
                vbCrLf & vbCrLf & Text_HUns & _
                vbCrLf & Text_Hs & _
                vbCrLf & Text_Hv & _
                vbCrLf & vbCrLf & Text_HVar & _
                vbCrLf & Text_Htt & _
                vbCrLf & Text_Htx
        ElseIf typ = 1 Then
            T_Help.Text = Text_HConst & _
                vbCrLf & Text_HSX & _
                vbCrLf & Text_HSM & _
                vbCrLf & Text_HT & _
                vbCrLf & Text_HXL & _
                vbCrLf & Text_HXR & _
                vbCrLf & Text_HX & _
                vbCrLf & Text_HYB & _
                vbCrLf & Text_HPI & _
                vbCrLf & Text_He & _
                vbCrLf & vbCrLf & Text_HUns & _
                vbCrLf & Text_Hs & _
                vbCrLf & vbCrLf & Text_HVar & _
                vbCrLf & Text_Htt & _
                vbCrLf & Text_Htx
        Else
            T_Help.Text = Text_HConst & _
                vbCrLf & Text_HSX & _
                vbCrLf & Text_HSM & _
                vbCrLf & Text_HT & _
                vbCrLf & Text_HXL & _
                vbCrLf & Text_HXR & _
                vbCrLf & Text_HX & _
                vbCrLf & Text_HPI & _
                vbCrLf & Text_He & _
                vbCrLf & vbCrLf & Text_HUns & _
                vbCrLf & Text_Hs & _
                vbCrLf & vbCrLf & Text_HVar & _
                vbCrLf & Text_Htt & _
                vbCrLf & Text_Htx
        End If

    End Sub

    ''' <summary>
    ''' Only checks the modulation formula's syntax with dummy values. The real evaluation happens
    ''' per sample in EvaluateModification.
    ''' </summary>
    Private Sub T_ModMod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ModMod.TextChanged

        Dim correct As Boolean
        Dim typ As Byte

        If AfterInit Then
            typ = getTyp()
            correct = ModulationOK(T_ModMod.Text, typ)
            If Not correct Then
                T_ModMod.ForeColor = Color.Red
            Else
                T_ModMod.ForeColor = Color.Black
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks only the first character against A–Z after upper-casing, so digits, operators and an
    ''' empty string all give False.
    ''' </summary>
    Private Function IsLetter(ByVal x As String) As Boolean

        If UCase(Mid(x, 1, 1)) >= "A" And UCase(Mid(x, 1, 1)) <= "Z" Then
            IsLetter = True
        Else
            IsLetter = False
        End If

    End Function

    ''' <summary>
    ''' Replaces termx wherever it stands as a complete run of letters, so "X" in "XL" or "max" is
    ''' left alone. With casesens False both sides are upper-cased before comparing. Example:
    ''' replacing "s" by "*1000" in "2s+ms" gives "2*1000+ms", because "ms" is a different run.
    ''' </summary>
    Private Function EinzelReplaceX( _
        ByVal formelx As String, _
        ByVal termx As String, _
        ByVal Replx As String, _
        ByVal casesens As Boolean) _
    As String

        Dim ErgStr, TempTermx, TempTerm As String
        Dim i, k As Integer

        ErgStr = formelx

        TempTermx = termx
        If Not casesens Then TempTermx = UCase(TempTermx)

        If ErgStr <> "" Then
            i = 1
            ' The bound is re-read on every pass because a replacement changes ErgStr's length. A
            ' run that starts later than this bound is too short to equal termx.
            Do While i <= ErgStr.Length - termx.Length + 1
                If IsLetter(Mid(ErgStr, i, 1)) Then
                    k = i + 1
                    ' Collects the whole run of letters starting at i, so that only exact word
                    ' matches are compared.
                    Do While k <= ErgStr.Length And IsLetter(Mid(ErgStr, k, 1))
                        k = k + 1
                    Loop
                    TempTerm = Mid(ErgStr, i, k - i)
                    If Not casesens Then TempTerm = UCase(TempTerm)
                    If TempTerm = TempTermx Then
                        ErgStr = Mid(ErgStr, 1, i - 1) + Replx + Mid(ErgStr, i + TempTermx.Length)
                        ' Skips past the inserted text so the replacement is never scanned again.
                        ' This matters when the replacement itself could contain the term.
                        i = i + Replx.Length
                    Else
                        ' The character at k is already known not to be a letter, so scanning can
                        ' resume after it.
                        i = k + 1
                    End If
                Else
                    i = i + 1
                End If
            Loop
        End If

        EinzelReplaceX = ErgStr

    End Function

    ''' <summary>
    ''' Plain substring replacement without word boundaries. It is used for the symbols "#" and ","
    ''' which are not letters and could not form a word for EinzelReplaceX.
    ''' </summary>
    Private Function EinzelReplace( _
        ByVal formelstring As String, _
        ByVal term As String, _
        ByVal Repl As String) _
    As String

        Dim ErgStr As String
        Dim i As Integer

        ErgStr = formelstring

        If ErgStr <> "" Then
            i = 1
            Do While i <= ErgStr.Length - term.Length + 1
                If Mid(ErgStr, i, term.Length) = term Then
                    ErgStr = Mid(ErgStr, 1, i - 1) + Repl + Mid(ErgStr, i + term.Length)
                    i = i + Repl.Length
                Else
                    i = i + 1
                End If
            Loop
        End If

        EinzelReplace = ErgStr

    End Function

    ''' <summary>
    ''' Expands the notation shared by all formula kinds into plain VBScript. T becomes the buffer
    ''' length 8192, time units become a factor to convert to samples, # becomes pi and e becomes
    ''' Euler's number. Example: if SampleFreq were 1000, "5ms" becomes "5*1" and evaluates to 5
    ''' samples.
    ''' </summary>
    Private Function StdReplace(ByVal formelstring As String) As String

        Dim ErgStr As String

        ' Only upper-case T is replaced, so lower-case t stays free as the per-sample time
        ' variable.
        ErgStr = EinzelReplaceX(formelstring, "T", "8192", True)
        ErgStr = EinzelReplaceX(ErgStr, "s", "*" & SampleFreq.ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "ms", "*" & (SampleFreq * 1000 ^ -1).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "us", "*" & (SampleFreq * 1000 ^ -2).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "ns", "*" & (SampleFreq * 1000 ^ -3).ToString, False)
        ErgStr = EinzelReplace(ErgStr, "#", Math.PI.ToString)
        ErgStr = EinzelReplaceX(ErgStr, "e", Math.E.ToString, False)
        ' This runs last, so that decimal commas become the dot VBScript needs. That covers commas
        ' the user typed and commas produced by ToString under a culture that uses them.
        ErgStr = EinzelReplace(ErgStr, ",", ".")

        StdReplace = ErgStr

    End Function

    ''' <summary>
    ''' Builds an evaluable duration from a grid time cell. X is case-sensitive so that lower-case x
    ''' is not touched.
    ''' </summary>
    Private Function TimeReplace( _
        ByVal formelstring As String) _
    As String

        Dim ErgStr As String
        Dim LCurs, RCurs As Byte

        LCurs = MainForm.LinksM
        RCurs = MainForm.RechtsM

        ErgStr = EinzelReplaceX(formelstring, "X", (ModIdx(RCurs) - ModIdx(LCurs)).ToString, True)

        ErgStr = StdReplace(ErgStr)

        TimeReplace = ErgStr

    End Function

    ''' <summary>
    ''' Builds the segment formula for one grid row. Marker positions, the segment start (RL), end
    ''' (RR) and length (R) are inserted as numbers, while t, x and r are left for per-sample
    ''' substitution. Y becomes the full-scale value of the current type: AMPMAXVOLT for type 0 and
    ''' 255 for type 1. For type 0, v becomes "*1", so "2v" means 2.
    ''' </summary>
    Private Function FormelReplace( _
        ByVal formelstring As String, _
        ByVal typ As Byte, _
        ByVal tbeg As Integer, _
        ByVal trange As Integer, _
        ByVal tend As Integer) _
    As String

        Dim LCurs, RCurs As Byte
        Dim ErgStr As String
        'Voreinstellung: T in Samples umrechnen

        LCurs = MainForm.LinksM
        RCurs = MainForm.RechtsM

        ErgStr = EinzelReplaceX(formelstring, "XL", ModIdx(LCurs).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "XR", ModIdx(RCurs).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "X", (ModIdx(RCurs) - ModIdx(LCurs)).ToString, True)
        ErgStr = EinzelReplaceX(ErgStr, "RL", tbeg.ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "RR", tend.ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "R", trange.ToString, True)

        If typ = 0 Then
            ErgStr = EinzelReplaceX(ErgStr, "Y", AMPMAXVOLT.ToString, False)
            ErgStr = EinzelReplaceX(ErgStr, "v", "*1", False)
        ElseIf typ = 1 Then
            ErgStr = EinzelReplaceX(ErgStr, "Y", "255", False)
        End If

        ErgStr = StdReplace(ErgStr)

        FormelReplace = ErgStr

    End Function

    ''' <summary>
    ''' Same substitutions as FormelReplace minus the segment terms RL, RR and R, because the
    ''' modulation formula applies to the whole range.
    ''' </summary>
    Private Function ModulationReplace( _
        ByVal formelstring As String, _
        ByVal typ As Byte) _
    As String

        Dim LCurs, RCurs As Byte
        Dim ErgStr As String
        'Voreinstellung: T in Samples umrechnen

        LCurs = MainForm.LinksM
        RCurs = MainForm.RechtsM

        ErgStr = EinzelReplaceX(formelstring, "XL", ModIdx(LCurs).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "XR", ModIdx(RCurs).ToString, False)
        ErgStr = EinzelReplaceX(ErgStr, "X", (ModIdx(RCurs) - ModIdx(LCurs)).ToString, True)

        If typ = 0 Then
            ErgStr = EinzelReplaceX(ErgStr, "Y", AMPMAXVOLT.ToString, False)
            ErgStr = EinzelReplaceX(ErgStr, "v", "*1", False)
        ElseIf typ = 1 Then
            ErgStr = EinzelReplaceX(ErgStr, "Y", "255", False)
        End If

        ErgStr = StdReplace(ErgStr)

        ModulationReplace = ErgStr

    End Function

    ''' <summary>
    ''' Fills C_Signal with either the two interface names or all sixteen single bits, interface 0
    ''' first. EvaluateModification and B_Implement turn SelectedIndex back into an interface and
    ''' bit by relying on exactly this order.
    ''' </summary>
    Private Sub R_Interface_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_Interface.CheckedChanged

        Dim IntFace, BitNr As Byte

        C_Signal.Items.Clear()

        If R_Interface.Checked Then
            C_Signal.Items.Add(MainForm.C_Interface0.Text)
            C_Signal.Items.Add(MainForm.C_Interface1.Text)
        Else
            For IntFace = 0 To 1
                For BitNr = 0 To 7
                    C_Signal.Items.Add(IntF(IntFace, BitNr).Text)
                Next
            Next
        End If

        C_Signal.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Computes how much of the marker range the segment rows leave unused and shows it in the last
    ''' row. The first "-" row takes everything that is left and ends the scan. Unparsable or
    ''' negative durations count as 0. Example: a 1000-sample range with rows of 300 and 200 leaves
    ''' 500; rows totalling 1200 show "---".
    ''' </summary>
    Private Sub CalculateRestTime()

        Dim time, Tempi As Integer
        Dim i As Byte
        Dim TimeRepl, RestTimeStr As String

        time = ModIdx(MainForm.RechtsM) - ModIdx(MainForm.LinksM)

        If Grid_Modify.RowCount > 1 Then
            For i = 0 To Grid_Modify.RowCount - 2
                If Grid_Modify.Item(0, i).Value = "" Then
                    Tempi = 0
                ElseIf Mid(Grid_Modify.Item(0, i).Value, 1, 1) = "-" Then
                    Tempi = time
                    ' Setting i past the loop bound makes Next end the scan, so rows after a "-"
                    ' row add nothing.
                    i = Grid_Modify.RowCount - 1
                Else
                    TimeRepl = TimeReplace(Grid_Modify.Item(0, i).Value)
                    Tempi = EvaluateTime(TimeRepl)
                End If
                If Tempi < 0 Then Tempi = 0
                time = time - Tempi
            Next
        End If

        ' A negative rest shows "---" and zero shows "0". The click handler checks for exactly
        ' these two texts before it adds a new row.
        If time < 0 Then
            RestTimeStr = "---"
        ElseIf time = 0 Then
            RestTimeStr = "0"
        Else
            RestTimeStr = timeconvert(time / SampleFreq)
        End If

        ' Writing this cell raises CellValueChanged, which skips the last row's time column, so
        ' the write does not recurse.
        If Grid_Modify.RowCount > 0 Then
            Grid_Modify.Item(0, Grid_Modify.RowCount - 1).Value = RestTimeStr
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 on a script error. Otherwise the value is clamped to 0..8192 and rounded with
    ''' Math.Round's default to-even rule. Example: 8200.4 gives 8192, 12.6 gives 13, 2.5 gives 2
    ''' and -3 gives 0.
    ''' </summary>
    Private Function EvaluateTime( _
        ByVal formel As String) _
    As Integer

        Dim value As Double
        Dim ergint As Integer
        Dim fehler As Boolean

        Try
            value = SC.Eval(formel)
            fehler = False
        Catch ex As Exception
            fehler = True
        End Try

        If (fehler) Then
            ergint = -1
        Else
            If value > 8192 Then
                ergint = 8192
            ElseIf value >= 0 Then
                ergint = Math.Round(value)
            ElseIf value < 0 Then
                ergint = 0
            End If
        End If

        EvaluateTime = ergint


    End Function

    ''' <summary>
    ''' Type 2 is any single-bit selection. Type 0 is the first interface while MainForm.R_Analog is
    ''' checked. Any other whole interface is type 1.
    ''' </summary>
    Private Function getTyp() As Byte

        If R_Interface.Checked = False Then
            getTyp = 2
        Else
            If C_Signal.SelectedIndex = 0 And MainForm.R_Analog.Checked = True Then
                getTyp = 0
            Else
                getTyp = 1
            End If
        End If

    End Function

    ''' <summary>
    ''' "@" marks a repeat row and an empty cell counts as 0, so both are accepted without
    ''' evaluation. Every other formula gets dummy values of 1 for RL, R, RR, t, x and r, and is
    ''' accepted if SC can evaluate it.
    ''' </summary>
    Private Function FormelOK(ByVal formel As String, ByVal typ As Byte) As Boolean

        Dim ModTempValue As Double
        Dim ModTempStr As String

        If formel = "@" Then
            FormelOK = True
        ElseIf formel = "" Then
            formel = "0"
            FormelOK = True
        Else

            ' With every variable equal to 1, only whether the expression can be evaluated is
            ' checked. A formula that fails for those particular values, such as one dividing by
            ' r-1, is reported invalid.
            ModTempStr = FormelReplace(formel, typ, 1, 1, 1)
            ModTempStr = EinzelReplaceX(ModTempStr, "t", "1", True)
            ModTempStr = EinzelReplaceX(ModTempStr, "x", "1", True)
            ModTempStr = EinzelReplaceX(ModTempStr, "r", "1", True)

            Try
                ModTempValue = SC.Eval(ModTempStr)
                FormelOK = True
            Catch
                FormelOK = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Same test as FormelOK for the modulation box, with SX and SM also set to 1.
    ''' </summary>
    Private Function ModulationOK(ByVal formel As String, ByVal typ As Byte) As Boolean

        Dim ModTempValue As Double
        Dim ModTempStr As String

        If formel = "" Then
            formel = "0"
            ModulationOK = True
        Else

            ModTempStr = ModulationReplace(formel, typ)
            ModTempStr = EinzelReplaceX(ModTempStr, "t", "1", True)
            ModTempStr = EinzelReplaceX(ModTempStr, "x", "1", True)
            ModTempStr = EinzelReplaceX(ModTempStr, "SX", "1", False)
            ModTempStr = EinzelReplaceX(ModTempStr, "SM", "1", False)

            Try
                ModTempValue = SC.Eval(ModTempStr)
                ModulationOK = True
            Catch
                ModulationOK = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Runs the preview. It fills ExportTemp for the marker range, either from the grid segments
    ''' (tab 0) or from the loaded waveform, then passes each sample with its old value through the
    ''' modulation formula and stores the resulting bytes in ModWerte. DataSet is not written here.
    ''' ModValid ends True only if every step succeeded.
    ''' </summary>
    Private Sub EvaluateModification()

        Dim IntFace, BitMaske, DisMaske As Byte
        Dim formel, ModTempStr, ModFormel As String
        Dim time, RangeEnde, start As Integer
        Dim AnzErg As Integer
        Dim End_Zeit As Integer
        Dim ExportTemp(8191) As Double
        Dim ModRes As Integer
        Dim DigBit As Byte
        Dim ModTempValue, OldValue As Double
        Dim AktRangeEnde(0) As RepeatEndTime
        Dim LCurs, RCurs, VoltGrid As Byte
        Dim Zeile, Tempi, Ebene, SegStart As Integer
        Dim VoltFaktor As Single
        Dim RepeatEnded As Boolean

        If R_Interface.Checked Then
            IntFace = C_Signal.SelectedIndex
        Else
            ' Single-bit list order is interface 0 bits 0–7, then interface 1 bits 0–7. Example:
            ' index 11 gives interface 1, bit 3, BitMaske 8, DisMaske 247.
            IntFace = C_Signal.SelectedIndex \ 8
            BitMaske = System.Math.Pow(2, C_Signal.SelectedIndex Mod 8)
            DisMaske = 255 - BitMaske
        End If

        ' start is inclusive and End_Zeit exclusive. Every loop below runs time from start up to
        ' End_Zeit - 1.
        LCurs = MainForm.LinksM
        RCurs = MainForm.RechtsM
        start = ModIdx(LCurs)
        End_Zeit = ModIdx(RCurs)
        ' Byte steps per volt, with byte 128 as zero volts. Example: a 10 V span gives 25.6, so
        ' byte 192 means (192-128)/25.6 = 2.5 V.
        VoltFaktor = 256 / (AMPMAXVOLT - AMPMINVOLT)
        VoltGrid = getTyp()
        ' The modulation text is expanded once here, leaving t, x, SX and SM for per-sample
        ' substitution.
        ModFormel = ModulationReplace(T_ModMod.Text, VoltGrid)

        If Tab_Modify.SelectedIndex = 0 Then 'Operation on NEW

            ModValid = True 'Zu Beginn wird angenommen, daß der Formel gültig ist
            'Falls noch irgendeine Zeile mit roten Formeln besteht, wird gleich der
            'gültig- Status falsch gesetzt.

            For Zeile = 0 To Grid_Modify.RowCount - 1
                ' Cell colours set by the validation handlers are used as the validity flags. Any
                ' red cell or a red modulation box cancels the preview.
                If Grid_Modify.Item(0, Zeile).Style.ForeColor = Color.Red Or Grid_Modify.Item(1, Zeile).Style.ForeColor = Color.Red Then
                    ModValid = False
                End If
            Next

            If T_ModMod.ForeColor = Color.Red Then ModValid = False

            If ModValid Then

                time = start
                RangeEnde = time

                ' A bottom-of-stack entry that never fires, because the sample loop stops at
                ' End_Zeit, before ModIdx(RCurs)+1.
                AktRangeEnde(0).time = ModIdx(RCurs) + 1
                AktRangeEnde(0).zeile = -1

                'Ergebnisse in Temparraye entsprechend der eingegebenen Formeln eintragen
                'Am Ende jeder Formel muß Time gerade auf dem End-Zeitpunkt der aktuellen
                'Formel stehen
                'Wenndie Formel als "@" übergeben wird, erfolgt für die aktuelle Zeile eine
                'Wiederholung bis zum Ende des Bereiches, bzw. bis zum Ende der folgenden
                'Formel
                AnzErg = 0
                ' Each pass of this loop is one segment, which starts at the current time and runs
                ' for its row's duration. The loop also visits the last grid row, whose time cell
                ' holds the text CalculateRestTime wrote.
                Zeile = 0
                Do While Zeile < Grid_Modify.RowCount And time < End_Zeit And ModValid
                    'Durchlaufe die Grid-Zeilen nacheinander.
                    'Zeile endet nicht vorher, da mit Festplatten-eingabe Repeat beliebig
                    'lang sein kann.
                    SegStart = time
                    formel = Grid_Modify.Item(1, Zeile).Value
                    ' An "@" row repeats the rows above it, starting again at row 0, until its own
                    ' duration has passed. Example: row 0 lasts 100 samples and row 1 is "@" with
                    ' 500. Then samples 0–99 come from row 0, samples 100–599 are five more passes
                    ' of row 0 with r restarting each time, and row 2 starts at 600.
                    If formel = "@" Then ' Repeat bis zur nächsten Formel
                        ' On later passes the same "@" row is already on top of the stack, so it
                        ' is not pushed again and its end time stays fixed. A different "@" row
                        ' reached inside a repeat pushes a nested entry.
                        If Not Zeile = AktRangeEnde(AnzErg).zeile Then
                            'Formel Repeat für gleiche Zeile in 2. Durchlauf unterdrücken!
                            AnzErg = AnzErg + 1
                            ReDim Preserve AktRangeEnde(AnzErg)
                            AktRangeEnde(AnzErg).zeile = Zeile
                            '----------------------------------------------------------------
                            'Zunächst Bereichsende zu diesem Repeat bestimmen
                            If Grid_Modify.Item(0, Zeile).Value = "" Then
                                Tempi = 0
                            ElseIf Mid(Grid_Modify.Item(0, Zeile).Value, 1, 1) = "-" Then
                                Tempi = End_Zeit - SegStart
                            Else
                                ModTempStr = TimeReplace(Grid_Modify.Item(0, Zeile).Value)
                                Tempi = EvaluateTime(ModTempStr)
                            End If
                            If Tempi < 0 Then Tempi = 0
                            AktRangeEnde(AnzErg).time = SegStart + Tempi
                            '----------------------------------------------------------------
                        End If
                        ' Restarts at row 0. The duration and formula below are then taken from
                        ' that row, not from the "@" row.
                        Zeile = 0
                        formel = Grid_Modify.Item(1, 0).Value
                    End If

                    If Grid_Modify.Item(0, Zeile).Value = "" Then
                        Tempi = 0
                    ElseIf Mid(Grid_Modify.Item(0, Zeile).Value, 1, 1) = "-" Then
                        Tempi = End_Zeit - SegStart
                    Else
                        ModTempStr = TimeReplace(Grid_Modify.Item(0, Zeile).Value)
                        Tempi = EvaluateTime(ModTempStr)
                    End If
                    If Tempi < 0 Then Tempi = 0

                    ' RangeEnde is the exclusive end of this segment. A zero duration leaves the
                    ' inner loop idle and moves straight to the next row.
                    RangeEnde = SegStart + Tempi

                    If formel = "" Then formel = "0"

                    ' RL, RR and R are fixed per segment here, so that only t, x and r change per
                    ' sample.
                    formel = FormelReplace(formel, VoltGrid, SegStart, Tempi, RangeEnde)

                    RepeatEnded = False
                    Do While time < End_Zeit And _
                             time < RangeEnde And _
                             ModValid And _
                             Not RepeatEnded
                        'Durchlaufe seperat für jede Zeile den Datenbereich der zugrunde liegt
                        ModTempStr = EinzelReplaceX(formel, "t", time.ToString, True)
                        ' x counts from the left marker and r from the start of this segment (or
                        ' of this repeat pass). Example: with start 100 and SegStart 250, time 260
                        ' gives x 110 and r 10.
                        ModTempStr = EinzelReplaceX(ModTempStr, "x", (time - start).ToString, True)
                        ModTempStr = EinzelReplaceX(ModTempStr, "r", (time - SegStart).ToString, True)

                        ' A failed sample is stored as 0. A division by zero is tolerated, while
                        ' any other script error invalidates the preview, marks the formula red
                        ' and stops the loops through their ModValid conditions.
                        Try
                            ExportTemp(time) = SC.Eval(ModTempStr)
                        Catch
                            ExportTemp(time) = 0
                            'Die Fehlerbehandlung erfolgt hier, weil nur bei diesem Problem
                            'Vorsatz geübt werden kann, alle anderen sind immer Fehler
                            If SC.Error.Description <> "Division by zero" Then
                                ModValid = False
                                Grid_Modify.Item(1, Zeile).Style.ForeColor = Color.Red
                            End If
                        End Try

                        time = time + 1

                        'Schauen ob der Zeitpunkt gerade der Endzeitpunkt eines
                        'Repeats ist. Falls ja wird Zeile auf den zugehörigen Repeat- Wert gesetzt
                        'und die Schleife beendet.
                        For Ebene = 1 To AnzErg
                            ' Levels are checked from the bottom up. The first level whose end
                            ' time is reached is popped together with every level above it. Zeile
                            ' then returns to that level's "@" row, and the +1 below continues
                            ' after it.
                            If time = AktRangeEnde(Ebene).time Then
                                Zeile = AktRangeEnde(Ebene).zeile
                                ReDim Preserve AktRangeEnde(Ebene - 1)
                                AnzErg = Ebene - 1
                                RepeatEnded = True
                                Exit For
                            End If
                        Next

                    Loop
                    Zeile = Zeile + 1

                Loop
            End If

        Else 'Operation on LOAD

            ' The LOAD tab needs a successfully read file and a valid modulation formula.
            If readsuccess = True Then
                ModValid = True
            Else
                ModValid = False
            End If
            If T_ModMod.ForeColor = Color.Red Then ModValid = False
            If ModValid Then
                time = start
                Do While time < End_Zeit
                    If VoltGrid = 0 Then
                        ' Loaded bytes are converted to volts for type 0, so SM gets the same
                        ' scale as SX. Types 1 and 2 keep the raw byte. For type 2 any byte of 0.5
                        ' or more later counts as bit 1.
                        ExportTemp(time) = (LoadWerte(time) - 128) / VoltFaktor
                    Else
                        ExportTemp(time) = LoadWerte(time)
                    End If
                    time = time + 1
                Loop
            End If

        End If

        ' Second stage: the modulation formula combines old (SX) and new (SM) values per sample. A
        ' formula of just "SM" takes the new values unchanged.
        If ModValid Then

            time = start
            Do While time < End_Zeit And ModValid
                If VoltGrid = 0 Then
                    OldValue = (DataSet(ActivePage, IntFace, time) - 128) / VoltFaktor
                ElseIf VoltGrid = 1 Then
                    ' Type 1 passes whole bytes. The Integer assignment rounds the computed value.
                    DigBit = DataSet(ActivePage, IntFace, time)
                    ModRes = ExportTemp(time)
                Else
                    ' Extracts the selected bit as 0 or 1, and the computed value is turned into 0
                    ' or 1 by a threshold of 0.5.
                    DigBit = (DataSet(ActivePage, IntFace, time) And BitMaske) / BitMaske
                    If ExportTemp(time) >= 0.5 Then ModRes = 1
                    If ExportTemp(time) < 0.5 Then ModRes = 0
                End If

                ModTempStr = EinzelReplaceX(ModFormel, "t", time.ToString, True)
                ModTempStr = EinzelReplaceX(ModTempStr, "x", (time - ModIdx(LCurs)).ToString, True)

                'Replace t by time
                'Replace SX by old value
                'Replace SM by new value

                If VoltGrid = 0 Then
                    ModTempStr = EinzelReplaceX(ModTempStr, "SX", OldValue.ToString, False)
                    ModTempStr = EinzelReplaceX(ModTempStr, "SM", ExportTemp(time).ToString, False)
                    ' OldValue and the stored value are inserted after StdReplace has already run
                    ' on ModFormel, so their decimal commas are converted here separately.
                    ModTempStr = EinzelReplace(ModTempStr, ",", ".")
                Else
                    ModTempStr = EinzelReplaceX(ModTempStr, "SX", DigBit.ToString, False)
                    ModTempStr = EinzelReplaceX(ModTempStr, "SM", ModRes.ToString, False)
                End If

                Try
                    ModTempValue = SC.Eval(ModTempStr)
                Catch
                    ModValid = False
                    T_ModMod.ForeColor = Color.Red
                End Try

                ' Converts the result back to a byte. For type 0 volts are scaled by VoltFaktor
                ' around 128. For type 2 the rounded low bit of the result is merged into the
                ' existing byte with the two masks, leaving the other seven bits unchanged.
                ' Example: byte 178 with BitMaske 8 and result 1 becomes (178 And 247) Or 8 = 186.
                If VoltGrid = 0 Then
                    ModTempValue = ModTempValue * VoltFaktor + 128
                ElseIf VoltGrid = 1 Then
                Else
                    'Hier muß der neue Wert entsprechend des gesetzten Bytes an der bitnummer eingefügt werden
                    ModTempValue = (DataSet(ActivePage, IntFace, time) And DisMaske) Or ((Math.Round(ModTempValue) And 1) * BitMaske)
                End If

                ' Type 0 values are clamped into the byte range: over 255 gives 255, and 0.5 or
                ' below gives 0. Other types keep only the low eight bits, so 300 becomes 44.
                If VoltGrid = 0 Then
                    If ModTempValue > 255 Then
                        ModWerte(time) = 255
                    ElseIf ModTempValue > 0.5 Then
                        ModWerte(time) = Math.Round(ModTempValue)
                    ElseIf ModTempValue <= 0.5 Then
                        ModWerte(time) = 0
                    End If
                Else
                    ModWerte(time) = Math.Round(ModTempValue) And 255
                End If

                time = time + 1
            Loop

            MainForm.PointerEinzeichnen()

        End If

    End Sub

    ''' <summary>
    ''' Copies ModWerte over the marker range of the selected interface on the active page and
    ''' extends that interface's min and max. ModWerte is copied as it stands, so it is B_Try that
    ''' fills it for the current range. For a single bit the whole byte is copied, which already
    ''' contains the untouched other bits.
    ''' </summary>
    Private Sub B_Implement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Implement.Click

        Dim time As Integer
        Dim IntFace As Byte
        Dim start, End_Zeit As Integer
        Dim LCurs, RCurs As Byte

        LCurs = MainForm.LinksM
        RCurs = MainForm.RechtsM
        start = ModIdx(LCurs)
        End_Zeit = ModIdx(RCurs)

        If R_Interface.Checked Then
            IntFace = C_Signal.SelectedIndex
        Else
            IntFace = C_Signal.SelectedIndex \ 8
        End If

        time = start
        Do While time < End_Zeit
            DataSet(ActivePage, IntFace, time) = ModWerte(time)
            If DataSet(ActivePage, IntFace, time) > DataMax(ActivePage, IntFace) Then _
                DataMax(ActivePage, IntFace) = DataSet(ActivePage, IntFace, time)
            If DataSet(ActivePage, IntFace, time) < DataMin(ActivePage, IntFace) Then _
                DataMin(ActivePage, IntFace) = DataSet(ActivePage, IntFace, time)
            time = time + 1
        Loop

        ' The preview has been used up. The page is then marked filled and in need of an update,
        ' and the upload, run and rewind menu items are set to match.
        ModValid = False
        PageFilled(ActivePage) = True
        PageLabel(ActivePage).BackColor = Color.LightGreen
        PageNeedUpdate(ActivePage) = True
        If HWda Then MainForm.MenuUpload.Enabled = True
        MainForm.MenuRun.Enabled = False
        MainForm.MenuRewind.Enabled = False
        MainForm.FillAnzeige()
        MainForm.FillVoltageBoxes()

    End Sub

    Private Sub B_Try_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Try.Click

        EvaluateModification()

    End Sub

    ''' <summary>
    ''' Hides instead of closing, so the grid contents and the loaded waveform stay for the next
    ''' time the form is shown.
    ''' </summary>
    Private Sub B_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_Close.Click

        MainForm.MenuModWave.Checked = False
        Me.Hide()
        MainForm.PointerEinzeichnen()

    End Sub

    ''' <summary>
    ''' Reads waveform number wavenr (0 or 1) of Myfile into LoadWerte. readsuccess is True
    ''' afterwards only if the read finished. Every failure shows a message box and leaves the
    ''' previous buffer contents partly or wholly in place.
    ''' </summary>
    Private Sub WaveformEinlesen(ByVal Myfile As String, ByVal wavenr As Byte)

        Dim InputFile As System.IO.StreamReader
        Dim Versionsnummer, Nummer As Integer
        Dim answer As MsgBoxResult
        Dim message As String
        Dim PosKomma, Doppelpunkt, i As Integer
        Dim LineParts(1) As String
        Dim ValueTemp As Double
        Dim CharChrArray(1) As Char

        readsuccess = False

        If Len(Myfile) > 0 Then

            'TEST ob File vorhanden oder nicht.
            'Wenn nicht: sofortiger Abbruch plus Fehlermeldung.
            Try
                ' This first open only checks that the file can be opened. It is closed again and
                ' reopened below for the real read.
                InputFile = New System.IO.StreamReader(Myfile)
            Catch
                answer = MsgBox(Text_ErrorOWaveform, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                Exit Sub
            End Try
            InputFile.Close()

            Try
                InputFile = New System.IO.StreamReader(Myfile)
                InputFile.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ' The extension is taken from the last four characters (".csv") or the last seven
                ' (".ixsaza"). Any other name reads nothing but still sets readsuccess.
                If Mid(Myfile, Len(Myfile) - 3).ToLower = ".csv" Then
                    'Read from Comma seperated file
                    i = 0
                    Do While i < 8192 And Not InputFile.EndOfStream
                        message = InputFile.ReadLine
                        ' Column 0 is the text before the first comma and column 1 the text after
                        ' it. Examples: "12,300" gives 12 and 300 (clamped to 255 below); ",5"
                        ' gives 0 and 5; "5," gives 5 and 0; a line without a comma gives the
                        ' whole line for both columns.
                        PosKomma = InStr(message, ",")
                        If PosKomma > 1 Then
                            LineParts(0) = Mid(message, 1, PosKomma - 1)
                        ElseIf PosKomma = 1 Then
                            LineParts(0) = "0"
                        Else
                            LineParts(0) = message
                        End If
                        If PosKomma < Len(message) Then
                            LineParts(1) = Mid(message, PosKomma + 1)
                        Else
                            LineParts(1) = "0"
                        End If
                        ValueTemp = Val(LineParts(wavenr))
                        ' Val returns 0 for text that is not a number. Values are clamped to the
                        ' byte range before they are stored.
                        If ValueTemp < 0 Then ValueTemp = 0
                        If ValueTemp >= 255 Then ValueTemp = 255
                        LoadWerte(i) = ValueTemp
                        i = i + 1
                    Loop
                    ' Lines beyond the file's end are filled with 128.
                    For i = i To 8191
                        LoadWerte(i) = 128
                    Next
                ElseIf Mid(Myfile, Len(Myfile) - 6).ToLower = ".ixsaza" Then
                    'Read Header
                    message = InputFile.ReadLine
                    ' The header must read "<version>.<number>:" followed by the fixed signature
                    ' text. Example: "1.3:" gives version 1 and number 3. Versions above 1 are
                    ' rejected.
                    PosKomma = InStr(message, ".")
                    Doppelpunkt = InStr(message, ":")
                    If PosKomma > 1 And Doppelpunkt > 1 And Mid(message, Doppelpunkt + 1) = "IXSAZA-WaverAD WaveForm File" Then
                        Versionsnummer = Math.Round(Val(Mid(message, 1, PosKomma - 1)))
                        Nummer = Math.Round(Val(Mid(message, PosKomma + 1, Doppelpunkt - PosKomma - 1)))
                    Else
                        answer = MsgBox(Text_FileNotValid, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                        InputFile.Close()
                        Exit Sub
                    End If
                    If Versionsnummer > 1 Then
                        answer = MsgBox(Text_ErrorNewFile, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                        InputFile.Close()
                        Exit Sub
                    End If
                    message = InputFile.ReadLine 'Dummy Read Line 2
                    message = InputFile.ReadLine 'WaveformBezeichnung
                    'Read rest of File
                    i = 0
                    Do While i < 8 'Die Startwerte werden als Dummy ebenfalls eingelesen
                        message = InputFile.ReadLine
                        i = i + 1
                    Loop
                    'Read the DataSet
                    i = 0
                    ' Samples are stored one character per sample without line breaks, and each
                    ' character's code becomes one byte.
                    Do While i < 8192 And Not InputFile.EndOfStream
                        InputFile.Read(CharChrArray, 0, 1)
                        LoadWerte(i) = Asc(New String(CharChrArray))
                        i = i + 1
                    Loop
                    If i < 8192 Then 'Der zu lesende Wavedatensatz endet vor dem Ende des Bereichs.
                        'Fehlende Werte werden als 128 behandelt
                        For i = i To 8191
                            LoadWerte(i) = 128
                        Next

                    ElseIf i = 8192 And wavenr = 1 Then
                        ' The second waveform follows a full first block. Its header lines are
                        ' skipped the same way before its 8192 characters are read. A short first
                        ' block means there is no second waveform, so wavenr 1 then keeps the
                        ' first one.
                        message = InputFile.ReadLine 'Dummy Read Line 4
                        i = 0
                        Do While i < 8 'Die Startwerte werden als Dummy ebenfalls eingelesen
                            message = InputFile.ReadLine
                            i = i + 1
                        Loop
                        'Read the DataSet
                        i = 0
                        Do While i < 8192 And Not InputFile.EndOfStream
                            InputFile.Read(CharChrArray, 0, 1)
                            LoadWerte(i) = Asc(New String(CharChrArray))
                            i = i + 1
                        Loop
                        If i < 8192 Then 'Der zu lesende Wavedatensatz endet vor dem Ende des Bereichs.
                            'Fehlende Werte werden als 128 behandelt
                            For i = i To 8191
                                LoadWerte(i) = 128
                            Next
                        End If
                    End If
                End If
                readsuccess = True
                InputFile.Close()
            Catch
                answer = MsgBox(Text_ErrorRWaveform, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                InputFile.Close()
                Exit Sub
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Lets the user pick a file and reads only enough of it to list its waveforms in C_WaveSelect.
    ''' The actual samples are loaded by the SelectedIndexChanged handler that this list triggers.
    ''' </summary>
    Private Sub T_Filename_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T_Filename.MouseClick

        Dim InputFile As System.IO.StreamReader
        Dim Versionsnummer, Nummer As Integer
        Dim answer As MsgBoxResult
        Dim Myfile As String = ""
        Dim message As String
        Dim PosKomma, Doppelpunkt As Integer
        Dim Signalname As String
        Dim SingleWave As Boolean
        Dim CharChrArray(1) As Char

        ' Cleared first, so the LOAD tab counts as invalid until a waveform from the new file has
        ' been read.
        readsuccess = False

        With OpenFileDialog
            .Filter = Text_SignalWaveforms & " (*.ixsaza)|*.ixsaza|" & Text_CommaSeparated & " (*.csv)|*.csv"
            .FilterIndex = 1
            .InitialDirectory = OpStrings(1)
            .Title = Text_OpenSignal
            .FileName = ""
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Myfile = .FileName
            End If
        End With

        ' Even a cancelled dialog writes the empty name here, so a later reload through
        ' C_WaveSelect reads nothing.
        T_Filename.Text = Myfile

        If Len(Myfile) > 0 Then

            'TEST ob File vorhanden oder nicht.
            'Wenn nicht: sofortiger Abbruch plus Fehlermeldung.
            Try
                InputFile = New System.IO.StreamReader(Myfile)
            Catch
                answer = MsgBox(Text_ErrorOWaveform, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                Exit Sub
            End Try

            Try
                Signalname = Text_ModSigNoName
                InputFile.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                If Mid(Myfile, Len(Myfile) - 3).ToLower = ".csv" Then
                    'Read from Comma seperated file
                    message = InputFile.ReadLine
                    ' A first line without a comma means a single column, and therefore one
                    ' waveform.
                    PosKomma = InStr(message, ",")
                    If PosKomma = 0 Then
                        SingleWave = True
                    Else
                        SingleWave = False
                    End If
                ElseIf Mid(Myfile, Len(Myfile) - 6).ToLower = ".ixsaza" Then
                    'Read Header
                    message = InputFile.ReadLine
                    PosKomma = InStr(message, ".")
                    Doppelpunkt = InStr(message, ":")
                    If PosKomma > 1 And Doppelpunkt > 1 And Mid(message, Doppelpunkt + 1) = "IXSAZA-WaverAD WaveForm File" Then
                        Versionsnummer = Math.Round(Val(Mid(message, 1, PosKomma - 1)))
                        Nummer = Math.Round(Val(Mid(message, PosKomma + 1, Doppelpunkt - PosKomma - 1)))
                    Else
                        answer = MsgBox(Text_FileNotValid, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                        InputFile.Close()
                        Exit Sub
                    End If
                    If Versionsnummer > 1 Then
                        answer = MsgBox(Text_ErrorNewFile, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                        InputFile.Close()
                        Exit Sub
                    End If
                    message = InputFile.ReadLine  'Dummy Read Line 2
                    'Das erste Zeichen der dritten Zeile gibt an, ob die Datei ganze
                    'Interfaces (1) oder ein einzelnes Bit (2) enthält.
                    CharChrArray = " "
                    InputFile.Read(CharChrArray, 0, 1)
                    If New String(CharChrArray) = "1" Then
                        SingleWave = True
                    ElseIf New String(CharChrArray) = "2" Then 'Single Bit
                        SingleWave = False
                    Else
                        answer = MsgBox(Text_FileNotValid, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                        InputFile.Close()
                        Exit Sub
                    End If
                    Signalname = InputFile.ReadLine   'WaveformBezeichnung
                End If
                InputFile.Close()
                ' Clear resets SelectedIndex to -1, so setting it to 0 always raises
                ' SelectedIndexChanged and loads the first waveform.
                C_WaveSelect.Items.Clear()
                If SingleWave Then
                    C_WaveSelect.Items.Add(Signalname)
                Else
                    C_WaveSelect.Items.Add(Signalname & " (" & MainForm.C_Interface0.Text & ")")
                    C_WaveSelect.Items.Add(Signalname & " (" & MainForm.C_Interface1.Text & ")")
                End If
                C_WaveSelect.SelectedIndex = 0

            Catch
                answer = MsgBox(Text_ErrorRWaveform, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, Text_Warning)
                InputFile.Close()
                Exit Sub
            End Try

        End If

    End Sub

    ''' <summary>
    ''' The list index is used directly as the waveform number in the file, which matches the order
    ''' the entries were added in.
    ''' </summary>
    Private Sub C_WaveSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_WaveSelect.SelectedIndexChanged

        WaveformEinlesen(T_Filename.Text, C_WaveSelect.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Swaps both cells of the chosen row with the row above. Each assignment raises
    ''' CellValueChanged, which revalidates the cells and updates the rest time. The menu is
    ''' disabled for row 0, so ListenZeile - 1 is never negative here.
    ''' </summary>
    Private Sub MenuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMoveUp.Click

        Dim ModTempStr As String

        ModTempStr = Grid_Modify.Item(0, ListenZeile - 1).Value
        Grid_Modify.Item(0, ListenZeile - 1).Value = Grid_Modify.Item(0, ListenZeile).Value
        Grid_Modify.Item(0, ListenZeile).Value = ModTempStr
        ModTempStr = Grid_Modify.Item(1, ListenZeile - 1).Value
        Grid_Modify.Item(1, ListenZeile - 1).Value = Grid_Modify.Item(1, ListenZeile).Value
        Grid_Modify.Item(1, ListenZeile).Value = ModTempStr

    End Sub

    ''' <summary>
    ''' Mirror of MenuMoveUp_Click, swapping with the row below. The menu is disabled for the last
    ''' segment row, so the rest row is never swapped in.
    ''' </summary>
    Private Sub MenuMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuMoveDown.Click

        Dim ModTempStr As String

        ModTempStr = Grid_Modify.Item(0, ListenZeile + 1).Value
        Grid_Modify.Item(0, ListenZeile + 1).Value = Grid_Modify.Item(0, ListenZeile).Value
        Grid_Modify.Item(0, ListenZeile).Value = ModTempStr
        ModTempStr = Grid_Modify.Item(1, ListenZeile + 1).Value
        Grid_Modify.Item(1, ListenZeile + 1).Value = Grid_Modify.Item(1, ListenZeile).Value
        Grid_Modify.Item(1, ListenZeile).Value = ModTempStr

    End Sub

    Private Sub MenuRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRemove.Click

        Grid_Modify.Rows.Remove(Grid_Modify.Rows(ListenZeile))
        ' Points lastrow at the row that now occupies the removed index, so the next left click
        ' can clear it away if it is empty.
        lastrow = ListenZeile

        CalculateRestTime()

    End Sub

End Class
