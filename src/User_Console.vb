' Runs the console window that holds the user-defined controls, each sitting in its own group box.
' Value changes on a control are sent out as two Send_Doppelbyte calls with first argument 12: the
' control's AByte, then its value. A right-click on a group box stores that box's index in CtrlNr,
' and the move and delete menu handlers then act on that index. Each control's index comes from
' the digits after the two-letter prefix of its Name, so names and array positions must stay in
' step.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Public Class User_Console
    ''' <summary>
    ''' Index of the group box last right-clicked, set by UserGB and read by every Menu*_Click
    ''' handler, so the context menu must be opened before those handlers run.
    ''' </summary>
    Private CtrlNr As Byte

    ' Disable Close Button on Form
    Const CS_NOCLOSE As Integer = &H200
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams           ' http://www.vbforums.com/showthread.php?t=244786
        Get
            Dim myCp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' OR-ing CS_NOCLOSE into the window class style greys out the title-bar close button
            ' while leaving other styles intact.
            myCp.ClassStyle = myCp.ClassStyle Or CS_NOCLOSE
            Return myCp
        End Get
    End Property

    Private Sub User_Console_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Sets rebound only when reboundpossible is already True, so activating the form never
        ' clears an earlier rebound.
        If reboundpossible = True Then
            rebound = True
        End If
    End Sub

    Private Sub User_Console_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BringToFront()
    End Sub

    Private Sub User_Console_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Unchecks the console menu item in MainForm so that item tracks whether the console is
        ' open.
        MainForm.MenuViewConsole.Checked = False
    End Sub

    ' ----------------------------------------------------------  User Control's
    Sub UserDreh(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Byte
        ' Mid from position 3 drops the two-letter prefix, so a sender named "DR4" yields index 4;
        ' as a Byte the index holds only 0 to 255.
        index = Val(Mid(sender.name, 3))
        ' Converts the control's position within its Minimum..Maximum range to the
        ' MinDVal..MaxDVal range through AnzValFromDatVal, and shows the result with three
        ' decimals.
        Txt(index).Text = AnzValFromDatVal( _
                    CtrlD(index).Minimum, _
                    CtrlD(index).Maximum, _
                    UserCtrl(index).MinDVal, _
                    UserCtrl(index).MaxDVal, _
                    CtrlD(index).Value).ToString("F3")      ' Funkioniert :-)
        '----------------------- AD8xxx schicken
        Send_Doppelbyte(12, UserCtrl(index).AByte)
        ' The AByte call just above must come first, so the value always follows its own AByte.
        Send_Doppelbyte(12, CtrlD(index).Value)
    End Sub
    Sub UserTrack(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Byte
        index = Val(Mid(sender.name, 3))
        Txt(index).Text = AnzValFromDatVal( _
                    CtrlT(index).Minimum, _
                    CtrlT(index).Maximum, _
                    UserCtrl(index).MinDVal, _
                    UserCtrl(index).MaxDVal, _
                    CtrlT(index).Value).ToString("F3")      ' Funkioniert :-)
        '----------------------- AD8xxx schicken
        Send_Doppelbyte(12, UserCtrl(index).AByte)
        ' CByte requires the track value to lie between 0 and 255; a larger value raises an
        ' overflow before anything is sent.
        Send_Doppelbyte(12, CByte(CtrlT(index).Value))
    End Sub
    Sub UserCombo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index, ListIdx As Byte
        index = Val(Mid(sender.name, 3))
        ' SelectedIndex is -1 when no entry is selected, and storing that in a Byte throws, so an
        ' entry must be chosen; it then picks the matching item of Werte.
        ListIdx = CtrlC(index).SelectedIndex
        '----------------------- AD8xxx schicken
        Send_Doppelbyte(12, UserCtrl(index).AByte)
        Send_Doppelbyte(12, UserCtrl(index).Werte(ListIdx))
    End Sub
    Sub UserButt(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Byte
        index = Val(Mid(sender.name, 3))
        '----------------------- AD8xxx schicken
        Send_Doppelbyte(12, UserCtrl(index).AByte)
        ' A button sends a fixed ButVal instead of a state read from the control.
        Send_Doppelbyte(12, UserCtrl(index).ButVal)
    End Sub

    ' ---------------------------------------------  Groupbox-Interaktion
    Sub UserGB(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then        ' Rechter Maus-Klick
            CtrlNr = Val(Mid(sender.name, 3))
            MenuLeft.Enabled = True
            ' A Left of 10 marks the first column and a Top of 5 the first row, so moving left or
            ' up is disabled there.
            If GBox(CtrlNr).Left = 10 Then
                MenuLeft.Enabled = False
            End If
            MenuUp.Enabled = True
            If GBox(CtrlNr).Top = 5 Then
                MenuUp.Enabled = False
            End If
            ConsoleMenu.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub
    Private Sub MenuRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRight.Click
        Dim temp As Integer
        Dim index As Byte
        temp = GBox(CtrlNr).Left
        For index = 0 To AnzCtrl - 1
            ' Swaps places: a box in the same row exactly one 150-pixel step to the right takes
            ' the old position, so a box moved from 10 to 160 sends the box at 160 back to 10.
            If GBox(index).Left = temp + 150 And GBox(index).Top = GBox(CtrlNr).Top Then
                GBox(index).Left = temp
            End If
        Next
        GBox(CtrlNr).Left = temp + 150
        ' After each move, ConsoleResize runs again with the new box positions.
        ConsoleResize()
    End Sub
    Private Sub MenuLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuLeft.Click
        Dim temp As Integer
        Dim index As Byte
        temp = GBox(CtrlNr).Left
        For index = 0 To AnzCtrl - 1
            If GBox(index).Left = temp - 150 And GBox(index).Top = GBox(CtrlNr).Top Then
                GBox(index).Left = temp
            End If
        Next
        GBox(CtrlNr).Left = temp - 150
        ConsoleResize()
    End Sub
    Private Sub MenuUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuUp.Click
        Dim temp As Integer
        Dim index As Byte
        temp = GBox(CtrlNr).Top
        For index = 0 To AnzCtrl - 1
            ' Same swap rule along the column: only a box with the same Left and a Top exactly 150
            ' less trades places.
            If GBox(index).Top = temp - 150 And GBox(index).Left = GBox(CtrlNr).Left Then
                GBox(index).Top = temp
            End If
        Next
        GBox(CtrlNr).Top = temp - 150
        ConsoleResize()
    End Sub
    Private Sub MenuDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDown.Click
        Dim temp As Integer
        Dim index As Byte
        temp = GBox(CtrlNr).Top
        For index = 0 To AnzCtrl - 1
            If GBox(index).Top = temp + 150 And GBox(index).Left = GBox(CtrlNr).Left Then
                GBox(index).Top = temp
            End If
        Next
        GBox(CtrlNr).Top = temp + 150
        ConsoleResize()
    End Sub
    Private Sub MenuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
        Dim index As Byte
        '----------------------------  Control auf Panel entfernen
        AnzCtrl -= 1
        Lbl(CtrlNr).Dispose()
        Txt(CtrlNr).Dispose()
        CtrlB(CtrlNr).Dispose()
        CtrlC(CtrlNr).Dispose()
        CtrlT(CtrlNr).Dispose()
        CtrlD(CtrlNr).Dispose()
        GBox(CtrlNr).Dispose()
        '--------------------  Control im Speicher entfernen
        If AnzCtrl > 0 Then     ' Wenn noch Ctrls gespeichert sind...
            ' Moves every later entry down one slot and renames it with its new index, so
            ' Mid(sender.name, 3) in the event handlers still finds the right array slot.
            For index = CtrlNr To AnzCtrl - 1
                Lbl(index) = Lbl(index + 1)         ' Elemente um 1 versetzen
                Lbl(index).Name = "LB" & index.ToString
                Txt(index) = Txt(index + 1)
                Txt(index).Name = "TX" & index.ToString
                CtrlB(index) = CtrlB(index + 1)
                CtrlB(index).Name = "BT" & index.ToString
                CtrlC(index) = CtrlC(index + 1)
                CtrlC(index).Name = "CB" & index.ToString
                CtrlT(index) = CtrlT(index + 1)
                CtrlT(index).Name = "TR" & index.ToString
                CtrlD(index) = CtrlD(index + 1)
                CtrlD(index).Name = "DR" & index.ToString
                GBox(index) = GBox(index + 1)
                GBox(index).Name = "GB" & index.ToString
                UserCtrl(index) = UserCtrl(index + 1)
            Next
            ' Trims every parallel array to AnzCtrl entries so all of them stay the same length.
            ReDim Preserve UserCtrl(AnzCtrl - 1)
            ReDim Preserve GBox(AnzCtrl - 1)
            ReDim Preserve CtrlD(AnzCtrl - 1)
            ReDim Preserve CtrlT(AnzCtrl - 1)
            ReDim Preserve CtrlC(AnzCtrl - 1)
            ReDim Preserve CtrlB(AnzCtrl - 1)
            ReDim Preserve Txt(AnzCtrl - 1)
            ReDim Preserve Lbl(AnzCtrl - 1)
        End If      ' wenn noch Ctrl gespeichert...
        ConsoleResize()
    End Sub
End Class
