''' <summary>
''' The Edit Waveform window, its formulas evaluated by the script control stand-in.
''' </summary>
Public Class WaveModifyTests

    ' Opens the editor on interface 1 of an empty page 1, with one row per (time, formula) pair.
    Private Sub OpenEditor(ByVal Modulation As String, ByVal ParamArray Zeilen()() As String)
        EnsureStarted()
        Drive(Sub() Main.MenuProjectNew.PerformClick())
        Ui(Sub()
               If Not Main.MenuModWave.Checked Then Main.MenuModWave.PerformClick()
               Dim W = Forms.WaveModify
               W.Tab_Modify.SelectedIndex = 0
               W.R_Interface.Checked = True
               W.C_Signal.SelectedIndex = 1
               W.T_RangeFrom.Text = "0"
               W.T_RangeTo.Text = "T"
               Do While W.Grid_Modify.RowCount > 1
                   W.Grid_Modify.Rows.RemoveAt(0)
               Loop
               For Each Zeile In Zeilen
                   W.Grid_Modify.Rows.Insert(W.Grid_Modify.RowCount - 1)
                   W.Grid_Modify.Item(0, W.Grid_Modify.RowCount - 2).Value = Zeile(0)
                   W.Grid_Modify.Item(1, W.Grid_Modify.RowCount - 2).Value = Zeile(1)
               Next
               W.T_ModMod.Text = Modulation
           End Sub)
    End Sub

    <Fact>
    Public Sub TryPreviewsASineRepeatedByAtWithItsModulationAndImplementWritesIt()
        OpenEditor("(SM+SX)/2", {"16", "128+100*sin(2*#*r/R)"}, {"64", "@"})
        Ui(Sub() Forms.WaveModify.B_Try.PerformClick())
        Assert.True(Ui(Function() ModValid))
        Dim Pi As Double = Double.Parse(Math.PI.ToString())
        For t = 0 To 79
            Dim Neu As Integer = CInt(128 + 100 * Math.Sin(2 * Pi * (t Mod 16) / 16))
            Assert.Equal(CByte(CInt(Math.Round((Neu + 128) / 2)) And 255), Ui(Function() ModWerte(t)))
        Next
        ' Past the repeat, the last row's formula is empty: 0, averaged with the page's 128.
        Assert.Equal(64, Ui(Function() ModWerte(5000)))
        Ui(Sub() Forms.WaveModify.B_Implement.PerformClick())
        Assert.Equal(Ui(Function() ModWerte(20)), Ui(Function() Data(0, 1, 20)))
        Assert.Equal(Ui(Function() ModWerte(8191)), Ui(Function() Data(0, 1, 8191)))
        Assert.Equal(128, Ui(Function() Data(0, 0, 20)))
        Assert.Equal(Color.LightGreen, Ui(Function() PageLabel(0).BackColor))
        Assert.False(Ui(Function() ModValid))
        ' Two repeats at once, the outer one ending first: both end there.
        OpenEditor("SM", {"16", "r"}, {"64", "@"}, {"200", "@"})
        Ui(Sub() Forms.WaveModify.B_Try.PerformClick())
        Assert.True(Ui(Function() ModValid))
        Assert.Equal({CByte(7), CByte(0)}, Ui(Function() {ModWerte(279), ModWerte(280)}))
    End Sub

    <Fact>
    Public Sub AFormulaThatFailsTheSyntaxCheckTurnsRedAndTryDrawsNothing()
        ' The syntax check sets r to 1, so this formula is red although it evaluates elsewhere.
        OpenEditor("SM", {"16", "100/(r-1)"})
        Assert.Equal(Color.Red, Ui(Function() Forms.WaveModify.Grid_Modify.Item(1, 0).Style.ForeColor))
        Ui(Sub() Forms.WaveModify.B_Try.PerformClick())
        Assert.False(Ui(Function() ModValid))
        ' A division by zero alone is no error: that sample becomes 0 and the rest is computed.
        OpenEditor("SM", {"16", "100/(r-3)"})
        Ui(Sub() Forms.WaveModify.B_Try.PerformClick())
        Assert.True(Ui(Function() ModValid))
        Assert.Equal({CByte(0), CByte(50), CByte(0), CByte(100)}, Ui(Function() {ModWerte(3), ModWerte(5), ModWerte(30), ModWerte(4)}))
    End Sub

    <Fact>
    Public Sub TheLoadTabTakesACsvAsTheNewSignal()
        OpenEditor("SM")
        Dim Datei As String = RampCsv("editor.csv")
        Drive(Sub()
                  Forms.WaveModify.Tab_Modify.SelectedIndex = 1
                  Mouse(Forms.WaveModify.T_Filename, "MouseClick", MouseButtons.Left, 2, 2)
              End Sub, FileName(Function() Forms.WaveModify.OpenFileDialog, Datei))
        Assert.Equal(2, Ui(Function() Forms.WaveModify.C_WaveSelect.Items.Count))
        Ui(Sub() Forms.WaveModify.C_WaveSelect.SelectedIndex = 1)
        Ui(Sub() Forms.WaveModify.B_Try.PerformClick())
        Assert.True(Ui(Function() ModValid))
        Assert.Equal({CByte(255), CByte(254), CByte(0)}, Ui(Function() {ModWerte(0), ModWerte(1), ModWerte(255)}))
        Ui(Sub() Forms.WaveModify.B_Close.PerformClick())
    End Sub
End Class
