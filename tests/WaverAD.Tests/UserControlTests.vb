''' <summary>
''' User controls through the Add Control dialog and the User Control Console,
''' and the extension address programming; what they send read back from the device stand-in.
''' </summary>
Public Class UserControlTests

    ' The last two command-12 bytes the device received: address, then value.
    Private Function Sent() As Integer()
        ' Index 1 holds the address and index 0 the value, so the result reads {address, value}.
        Return {WaverAD_UserData(1), WaverAD_UserData(0)}
    End Function

    <Fact>
    Public Sub EachTypeAppearsOnTheConsoleAndSendsItsAddressAndValueWhenUsed()
        EnsureReady()
        Drive(Sub() Main.MenuProjectNew.PerformClick())
        ' One control of each type 0..3 at addresses 10..13. The knob gets maximum 200 and default
        ' 50. The list maps Low to 7 and High to 9. The button sends the fixed value 42.
        Add(0, 10, Sub(A)
                       A.T_MaxDat.Value = 200
                       A.T_StdDat.Value = 50
                   End Sub)
        Add(1, 11, Sub(A) A.T_StdDat.Value = 60)
        Add(2, 12, Sub(A)
                       A.DataGridView.Rows.Add("Low", "7")
                       A.DataGridView.Rows.Add("High", "9")
                   End Sub)
        Add(3, 13, Sub(A) A.T_BValue.Value = 42)
        Assert.Equal(4, Ui(Function() CInt(AnzCtrl)))
        Assert.True(Ui(Function() Forms.User_Console.Visible AndAlso Main.MenuViewConsole.Checked))
        ' No text was set, so every group box carries the default title.
        Assert.True(Ui(Function() GBox.Take(4).All(Function(g) g.Parent Is Forms.User_Console AndAlso g.Text = "User Value")))
        Assert.True(Ui(Function() CtrlD(0).Visible AndAlso CtrlT(1).Visible AndAlso CtrlC(2).Visible AndAlso CtrlB(3).Visible))
        Ui(Sub() CtrlD(0).Value = 150)
        ' Moving the knob sends its address and the new position, not a scaled value.
        Assert.Equal({10, 150}, Sent())
        ' The readout has three decimals in the current culture, so the expected text is built the
        ' same way.
        Assert.Equal((3.75).ToString("F3"), Ui(Function() Txt(0).Text))
        Ui(Sub() CtrlT(1).Value = 77)
        Assert.Equal({11, 77}, Sent())
        Ui(Sub() CtrlC(2).SelectedIndex = 1)
        ' Choosing row 1 sends that row's value 9, not the index.
        Assert.Equal({12, 9}, Sent())
        Ui(Sub() CtrlB(3).PerformClick())
        Assert.Equal({13, 42}, Sent())
        ' View Console hides and shows it again.
        Ui(Sub() Main.MenuViewConsole.PerformClick())
        Assert.False(Ui(Function() Forms.User_Console.Visible OrElse Main.MenuViewConsole.Checked))
        Ui(Sub() Main.MenuViewConsole.PerformClick())
        ' The second click shows the console again, so clicks toggle it.
        Assert.True(Ui(Function() Forms.User_Console.Visible))
    End Sub

    <Fact>
    Public Sub TheConsoleMenuMovesAndDeletesAndTheRestKeepTheirOwnAddress()
        EnsureReady()
        Drive(Sub() Main.MenuProjectNew.PerformClick())
        Add(0, 20, Sub(A)
                   End Sub)
        Add(0, 21, Sub(A)
                   End Sub)
        ' The second control is placed 150 pixels right of the first.
        Dim Links As Integer = Ui(Function() GBox(0).Left)
        Assert.Equal(Links + 150, Ui(Function() GBox(1).Left))
        Ui(Sub()
               ' The right click opens the console menu for GBox(0). MenuRight swaps its place
               ' with its neighbour, so the boxes trade positions while the array slots stay.
               Mouse(GBox(0), "MouseClick", MouseButtons.Right, 5, 5)
               Forms.User_Console.MenuRight.PerformClick()
           End Sub)
        Assert.Equal({Links + 150, Links}, Ui(Function() {GBox(0).Left, GBox(1).Left}))
        Ui(Sub()
               ' GBox(0), address 20, is deleted. The survivor moves into slot 0 and is renamed
               ' GB0/DR0/TX0, yet still sends its own address 21.
               Mouse(GBox(0), "MouseClick", MouseButtons.Right, 5, 5)
               Forms.User_Console.MenuDelete.PerformClick()
               Forms.User_Console.ConsoleMenu.Close()
           End Sub)
        Assert.Equal(1, Ui(Function() CInt(AnzCtrl)))
        Assert.Equal({"GB0", "DR0", "TX0"}, Ui(Function() {GBox(0).Name, CtrlD(0).Name, Txt(0).Name}))
        Ui(Sub() CtrlD(0).Value = 3)
        Assert.Equal({21, 3}, Sent())
    End Sub

    <Fact>
    Public Sub ControlFilesLoadBackIntoTheDialogAndAnEmptyListOrTooManyControlsAreRefused()
        EnsureStarted()
        Dim Knopf As String = WorkFile("knob.kwc"), Liste As String = WorkFile("list.kwc")
        Dim Texte As New List(Of String)
        ' The count is kept so the end can show that saving, loading and the refused Add created
        ' no control.
        Dim Anzahl As Integer = Ui(Function() CInt(AnzCtrl))
        ' One dialog session saves a knob to knob.kwc, then switches to a list of two rows and
        ' saves list.kwc. FileName answers each save dialog in turn.
        Drive(Sub() Main.MenuAddControl.PerformClick(),
              Sub(f)
                  Dim A As AddControl = Forms.AddControl
                  A.C_ControlSelect.SelectedIndex = 0
                  A.T_CText.Text = "Gain"
                  A.T_AByte.Value = 21
                  A.T_MinDat.Value = 5
                  A.T_MaxDat.Value = 99
                  A.T_StdDat.Value = 40
                  A.T_Units.Text = "dB"
                  A.T_MaxDVal.Text = "20.0"
                  A.T_MinDVal.Text = "-20.0"
                  A.B_Save.PerformClick()
              End Sub,
              FileName(Function() Forms.AddControl.SaveFileDialog1, Knopf),
              Sub(f)
                  Dim A As AddControl = Forms.AddControl
                  A.C_ControlSelect.SelectedIndex = 2
                  A.DataGridView.Rows.Add("Low", "7")
                  A.DataGridView.Rows.Add("High", "9")
                  A.B_Save.PerformClick()
              End Sub,
              FileName(Function() Forms.AddControl.SaveFileDialog1, Liste),
              Sub(f) f.Close())
        ' Opened anew, the dialog starts from its defaults; loading fills it again, also below a
        ' maximum that was set under the file's minimum.
        Drive(Sub() Main.MenuAddControl.PerformClick(),
              Sub(f)
                  ' A maximum of 3 lies below the file's minimum 5, and the load must still give
                  ' 5..99.
                  Forms.AddControl.T_MaxDat.Value = 3
                  Forms.AddControl.B_Load.PerformClick()
              End Sub,
              FileName(Function() Forms.AddControl.OpenFileDialog1, Knopf),
              Sub(f)
                  Dim A As AddControl = Forms.AddControl
                  Assert.Equal({"0", "Gain", "21", "5", "99", "40", "dB", "20.0", "-20.0"}, {A.C_ControlSelect.SelectedIndex.ToString, A.T_CText.Text, A.T_AByte.Value.ToString, A.T_MinDat.Value.ToString, A.T_MaxDat.Value.ToString, A.T_StdDat.Value.ToString, A.T_Units.Text, A.T_MaxDVal.Text, A.T_MinDVal.Text})
                  A.B_Load.PerformClick()
              End Sub,
              FileName(Function() Forms.AddControl.OpenFileDialog1, Liste),
              Sub(f)
                  Dim A As AddControl = Forms.AddControl
                  Assert.Equal(2, A.C_ControlSelect.SelectedIndex)
                  Assert.Equal({"Low", "7", "High", "9"}, {A.DataGridView.Item(0, 0).Value, A.DataGridView.Item(1, 0).Value, A.DataGridView.Item(0, 1).Value, A.DataGridView.Item(1, 1).Value})
                  A.B_Load.PerformClick()
              End Sub,
              FileName(Function() Forms.AddControl.OpenFileDialog1, Liste),
              Sub(f)
                  ' Loaded again, the list keeps one drop-down entry a row.
                  Dim A As AddControl = Forms.AddControl
                  ' Two rows give two entries. A second load replaces the items instead of adding
                  ' to them.
                  Assert.Equal(2, A.ComboBox.Items.Count)
                  A.DataGridView.Rows.Clear()
                  ' With the rows cleared, Add is refused with "List is empty" and no control is
                  ' added.
                  A.B_Add.PerformClick()
              End Sub,
              Message(Texte),
              Sub(f) f.Close())
        ' Only that one message was raised; the saves and loads raised none.
        Assert.Equal({"List is empty"}, Texte)
        Assert.Equal(Anzahl, Ui(Function() CInt(AnzCtrl)))
        ' A project of 255 controls, the most a Byte counts: one more Add is refused.
        Dim Projekt As String = WorkFile("full.kwp")
        NewProject()
        Add(0, 22, Sub(A)
                   End Sub)
        Drive(Sub() Main.MenuProjectSave.PerformClick(), FileName(Function() Main.SaveFileDialog1, Projekt))
        Dim Zeilen() As String = IO.File.ReadAllLines(Projekt)
        ' The test treats the last four lines of the saved project as the single control's record
        ' and the line before them as its count. It replaces that count with 255 and repeats the
        ' record 255 times.
        Dim Block = Zeilen.Skip(Zeilen.Length - 4)
        IO.File.WriteAllLines(Projekt, Zeilen.Take(Zeilen.Length - 5).Concat({"<CONTROLS>255"}).Concat(Enumerable.Repeat(Block, 255).SelectMany(Function(b) b)))
        Drive(Sub() Main.MenuProjectLoad.PerformClick(), FileName(Function() Main.OpenFileDialog1, Projekt))
        ' The width is kept to show the refused Add does not widen the console.
        Dim Breite As Integer = Ui(Function() Forms.User_Console.Width)
        Drive(Sub() Main.MenuAddControl.PerformClick(), Click(Function(f) Forms.AddControl.B_Add), Message(Texte), Sub(f) f.Close())
        Assert.Equal("Maximum number of controls reached", Texte.Last())
        Assert.Equal({255, Breite}, Ui(Function() {CInt(AnzCtrl), Forms.User_Console.Width}))
        NewProject()
    End Sub

    <Fact>
    Public Sub ExtensionProgrammingSendsItsAddress()
        EnsureReady()
        Drive(Sub() Main.MenuExtProg.PerformClick(), Sub(f)
                                                         Forms.ExtensionProg.Prog_Addr.Value = 17
                                                         Forms.ExtensionProg.B_ProgExt_Go.PerformClick()
                                                         f.Close()
                                                     End Sub)
        ' Extension programming uses the same command bytes, with 255 in the address place and the
        ' chosen address 17 as value.
        Assert.Equal({255, 17}, Sent())
    End Sub
End Class
