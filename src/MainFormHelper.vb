' Menu handlers for the main window: they save the project to a text file, drive the attached
' device with two-byte commands through Send_Doppelbyte, and upload page data on a worker thread
' while most of the menu is locked. They also write the options file and tear down the
' user-defined controls. The handlers share form-wide state: EigeneDefs, the
' DataSet/DataMin/DataMax wave buffers, the parallel UserCtrl/GBox/Lbl/CtrlX arrays counted by
' AnzCtrl, ParamSR, ActivePage and ActAddress. Run, Pause and Stop hand the menu's enabled states
' to each other, and Pause, Stop and Rewind read the device address back before redrawing.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the project as plain text: a header line, then marker lines such as &lt;DISPLAY&gt;
    ''' followed by one value per line in a fixed order. Anything that reads the file back must take
    ''' the values in exactly this order.
    ''' </summary>
    Private Sub MenuProjectSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProjectSave.Click
        Dim Antwort As MsgBoxResult
        Dim Dateiname As String = ""
        Dim P As Byte
        Dim I As Integer

        With Me.SaveFileDialog1
            .Filter = Text_ProjectFiles & " (*.kwp)|*.kwp"
            .FilterIndex = 1
            .InitialDirectory = OpStrings(2)
            .Title = Text_SaveProject
            .FileName = ""
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dateiname = .FileName
            End If
        End With
        ' A cancelled dialog leaves Dateiname empty, so nothing is written.
        If Len(Dateiname) > 0 Then
            Try
                ' Create or overwrite the file
                Dim Strom As New FileStream(Dateiname, FileMode.Create)
                Dim Schreiber As New StreamWriter(Strom)
                'arbeit mit write
                Schreiber.BaseStream.Seek(0, SeekOrigin.Begin)
                Schreiber.WriteLine("1.0:KWP-WaverAD Project File")
                Schreiber.WriteLine("Do not modify this file outside of the WaverAD application!")
                Schreiber.WriteLine("<DIMENSIONS>")
                Schreiber.WriteLine(Me.Width.ToString)
                Schreiber.WriteLine(Me.Height.ToString)
                Schreiber.WriteLine("<PAGENAMES>")
                For P = 0 To 7
                    Schreiber.WriteLine(EigeneDefs.PageLabel(P).Text)
                Next
                Schreiber.WriteLine("<SIGNALNAMES>")
                For P = 0 To 7
                    ' Mid from position 3 drops the first two characters of each signal label. A
                    ' label shorter than three characters yields an empty line.
                    Schreiber.WriteLine(Mid(EigeneDefs.IntF(0, P).Text, 3))
                    Schreiber.WriteLine(Mid(EigeneDefs.IntF(1, P).Text, 3))
                Next
                Schreiber.WriteLine("<DISPLAY>")
                Schreiber.WriteLine(EigeneDefs.AnzVon.ToString)
                Schreiber.WriteLine(EigeneDefs.AnzBis.ToString)
                Schreiber.WriteLine(EigeneDefs.ActivePage.ToString)
                Schreiber.WriteLine(EigeneDefs.CursorIdx(0).ToString)
                Schreiber.WriteLine(EigeneDefs.Sticky(0).Checked.ToString)
                Schreiber.WriteLine(EigeneDefs.CursorIdx(1).ToString)
                Schreiber.WriteLine(EigeneDefs.Sticky(1).Checked.ToString)
                Schreiber.WriteLine("<PARAMETERS>")
                ' P is reused here as a bit mask with one bit per option. For example,
                ' C_Interface0 and R_Step checked give &H80 Or &H1 = 129, written as the decimal
                ' text "129".
                P = 0
                If C_Interface0.Checked Then P = P Or &H80
                If C_Interface1.Checked Then P = P Or &H40
                If R_Digital.Checked Then P = P Or &H20
                If R_33.Checked Then P = P Or &H10
                If R_Single.Checked Then P = P Or &H8
                If R_Manuell.Checked Then P = P Or &H4
                If C_Sequenced.Checked Then P = P Or &H2
                If R_Step.Checked Then P = P Or &H1
                Schreiber.WriteLine(P.ToString)
                Schreiber.WriteLine(Me.TrackOff.Value.ToString)
                Schreiber.WriteLine(Me.DrehAmp.Value.ToString)
                Schreiber.WriteLine(Me.DrehFreq.Value.ToString)
                Schreiber.WriteLine(Me.C_FreqSelect.SelectedIndex.ToString)
                Schreiber.WriteLine("<WAVEFORMS>")
                Dim Kanal As Byte
                For Kanal = 0 To 7
                    For P = 0 To 1
                        ' Each channel/plane pair writes a "<k,p>" tag. A buffer whose minimum and
                        ' maximum are both 128 writes only the tag and a line end. Any other
                        ' buffer writes ":" and a newline, then 8192 characters, one Chr per
                        ' sample, then a line end. The writer encodes text as UTF-8 by default, so
                        ' samples above 127 take more than one byte in the file.
                        Schreiber.Write("<" & Kanal.ToString & "," & P.ToString & ">")
                        If DataMin(Kanal, P) <> 128 Or DataMax(Kanal, P) <> 128 Then
                            Schreiber.WriteLine(":")
                            For I = 0 To 8191
                                Schreiber.Write(Chr(DataSet(Kanal, P, I)))
                            Next
                        End If
                        Schreiber.WriteLine()
                    Next
                Next
                ' The control count sits on the marker line itself. Each control then writes its
                ' group box text, its label text, a line of nine colon-separated fields, and a
                ' list length: for Typ 2 this is followed by that many "value:item" lines, and
                ' otherwise it is "0".
                Schreiber.WriteLine("<CONTROLS>" & AnzCtrl.ToString)
                For I = 0 To AnzCtrl - 1
                    Schreiber.WriteLine(GBox(I).Text)
                    Schreiber.WriteLine(Lbl(I).Text)
                    Schreiber.WriteLine(UserCtrl(I).Typ.ToString & ":" & UserCtrl(I).AByte.ToString & ":" & _
                                        UserCtrl(I).ButVal.ToString & ":" & UserCtrl(I).MaxDVal.ToString & ":" & _
                                        UserCtrl(I).MinDVal.ToString & ":" & GBox(I).Left.ToString & ":" & _
                                        GBox(I).Top.ToString & ":" & CtrlD(I).Maximum.ToString & ":" & CtrlD(I).Minimum.ToString)
                    If UserCtrl(I).Typ = 2 Then
                        Schreiber.WriteLine(UserCtrl(I).Werte.Length.ToString)
                        ' Werte(k) is paired with CtrlC(I).Items(k), so both must hold the same
                        ' entries in the same order.
                        For Kanal = 0 To UserCtrl(I).Werte.Length - 1
                            Schreiber.WriteLine(UserCtrl(I).Werte(Kanal).ToString + ":" + CtrlC(I).Items(Kanal))
                        Next
                    Else
                        Schreiber.WriteLine("0")
                    End If
                Next

                ' Closing the writer flushes its buffered text to the stream; without this the
                ' tail of the file would be lost.
                Schreiber.Close()
                Strom.Close()
            Catch
                ' Any exception from opening or writing lands here and shows a single error box,
                ' and a partly written file stays on disk.
                Antwort = MsgBox(Text_ErrorWProject, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, Text_Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The menu check mark tracks whether the console window is shown, so each click flips both.
    ''' </summary>
    Private Sub MenuViewConsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuViewConsole.Click
        If Not MenuViewConsole.Checked Then
            User_Console.Show()
            MenuViewConsole.Checked = True
        Else
            User_Console.Hide()
            MenuViewConsole.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the add-control dialog modally, owned by this form.
    ''' </summary>
    Private Sub MenuAddControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAddControl.Click
        AddControl.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the extension dialog modally, owned by this form.
    ''' </summary>
    Private Sub MenuExtProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExtProg.Click
        ExtensionProg.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' Estimates the upload time to pace the progress bar, puts the device into upload mode and
    ''' locks the editing menus. It then runs TaskClass.BulkSendTask on its own thread and pumps
    ''' messages until that thread ends. Afterwards it re-enables editing and restores the device
    ''' state.
    ''' </summary>
    Private Sub MenuUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUpload.Click
        Dim I As Byte
        Dim T As Thread
        Dim Upl As TaskClass
        Dim SchetzwertSumme As Integer = 0
        Me.ProgBar.Value = 0
        For I = 0 To 7
            ' These per-page weights only set the pace of the progress timer. For example, two
            ' filled pages plus one cleared page give 6080, so the timer interval is 608 ms; with
            ' no page to send it is 1 ms, the least a timer takes.
            If PageNeedUpdate(I) Then
                If PageFilled(I) Then
                    SchetzwertSumme += 3000
                Else ' Clear etc
                    SchetzwertSumme += 80
                End If
            End If
        Next I
        Me.Timer_Progress.Interval = Math.Max(1, CInt(SchetzwertSumme / 10))
        Me.L_Status.Text = Text_Uploading
        ' The low three bits of ParamSR are set for the duration of the upload. The last command
        ' below sends ParamSR back as it was stored.
        Send_Doppelbyte(&H1, ParamSR Or &H7)
        ' Disabling these keeps the user from changing pages, waves or levels while the worker
        ' thread is sending them.
        Me.MenuUpload.Enabled = False
        Me.MenuStop.Enabled = False
        Me.MenuRun.Enabled = False
        Me.MenuPause.Enabled = False
        Me.MenuRewind.Enabled = False
        Me.MenuProjectNew.Enabled = False
        Me.MenuProjectLoad.Enabled = False
        Me.MenuClearPage.Enabled = False
        Me.MenuLoadWave.Enabled = False
        Me.MenuModWave.Enabled = False
        Me.MenuClearWave.Enabled = False
        Me.MenuSwapWave.Enabled = False
        Me.G_Activation.Enabled = False
        Me.G_DigLevel.Enabled = False
        Me.G_PageSelect.Enabled = False
        ' Lets the form repaint the disabled menus before the upload thread starts.
        Application.DoEvents()
        Timer_Progress.Enabled = True
        Upl = New TaskClass
        T = New Thread(AddressOf Upl.BulkSendTask)
        T.Start()
        ' This loop keeps the window responsive and the progress timer ticking while the worker
        ' runs. When HWda turns False, the thread is aborted and the loop ends once it is no
        ' longer alive.
        Do While T.IsAlive
            Application.DoEvents()
            If HWda = False Then
                T.Abort()
            End If
        Loop
        ' Only Run and the editing entries come back; Upload, Stop, Pause and Rewind stay disabled
        ' here.
        L_Status.Text = Text_NoOperation
        Timer_Progress.Enabled = False
        Me.MenuRun.Enabled = True
        Me.MenuProjectNew.Enabled = True
        Me.MenuProjectLoad.Enabled = True
        Me.MenuClearPage.Enabled = True
        Me.MenuLoadWave.Enabled = True
        Me.MenuModWave.Enabled = True
        Me.MenuClearWave.Enabled = True
        Me.MenuSwapWave.Enabled = True
        Me.G_Activation.Enabled = True
        Me.G_DigLevel.Enabled = True
        Me.G_PageSelect.Enabled = True
        Me.ProgBar.Value = 0

        ' Command 6 carries the page number in the high nibble, so page 3 sends &H30. Command 5
        ' with 0 is the same one Stop and Rewind send, and ActAddress is zeroed locally to match.
        Send_Doppelbyte(&H6, ActivePage << 4)
        Send_Doppelbyte(&H5, &H0)
        ActAddress = 0
        Send_Doppelbyte(&H1, ParamSR)
        PointerEinzeichnen()
    End Sub

    ''' <summary>
    ''' Sends command 5, then reads the device address back. In sequenced mode it also returns to
    ''' page 0 and redraws.
    ''' </summary>
    Private Sub MenuRewind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRewind.Click
        Send_Doppelbyte(5, &H0)
        Retrieve_Address()
        If Me.C_Sequenced.Checked Then
            ActivePage = 0
            Page(0).Checked = True
            Send_Doppelbyte(6, &H0)
            FillVoltageBoxes()
            FillAnzeige()
        End If
        ' Run is re-enabled only when idle, and Rewind stays enabled only while the device is
        ' executing.
        If Me.L_Status.Text = Text_NoOperation Then Me.MenuRun.Enabled = True
        If Me.L_Status.Text <> Text_Executing Then Me.MenuRewind.Enabled = False
    End Sub

    ''' <summary>
    ''' In continuous mode, command 2 (manual) or command 3 (wait for trigger) starts the run,
    ''' Timer_RunStatus begins polling, and editing is locked.
    ''' </summary>
    Private Sub MenuRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRun.Click
        If Not Me.R_Step.Checked Then
            Me.Timer_RunStatus.Enabled = True
            If Me.R_Manuell.Checked Then
                Send_Doppelbyte(&H2, &H0)
                Me.L_Status.Text = Text_Executing
            Else
                Send_Doppelbyte(&H3, &H0)
                Me.L_Status.Text = Text_WaitingTrigger
            End If
            Me.MenuRun.Enabled = False
            Me.MenuStop.Enabled = True
            Me.MenuPause.Enabled = True
            Me.MenuRewind.Enabled = True

            Me.MenuProjectNew.Enabled = False
            Me.MenuProjectLoad.Enabled = False
            Me.MenuLoadWave.Enabled = False
            Me.MenuClearWave.Enabled = False
            Me.MenuClearPage.Enabled = False
            Me.MenuModWave.Enabled = False
            Me.MenuSwapWave.Enabled = False
        Else
            ' In manual step mode, each click sends one command 2 and reads the address back at
            ' once. The status text and the editing menus are left unchanged.
            If Me.R_Manuell.Checked Then ' Initiate new Step
                Send_Doppelbyte(&H2, &H0)
                Me.MenuPause.Enabled = False
                Me.MenuRewind.Enabled = True
                Retrieve_Address()
                If Me.C_Sequenced.Checked Then
                    FillVoltageBoxes()
                    FillAnzeige()
                End If
            Else
                ' A triggered step waits for the trigger, so it locks the menus the same way a
                ' continuous run does, but it does not start Timer_RunStatus.
                Send_Doppelbyte(&H3, &H0)
                L_Status.Text = Text_WaitingTrigger
                Me.MenuRun.Enabled = False
                Me.MenuStop.Enabled = True
                Me.MenuPause.Enabled = True
                Me.MenuRewind.Enabled = True
                Me.MenuProjectNew.Enabled = False
                Me.MenuProjectLoad.Enabled = False
                Me.MenuLoadWave.Enabled = False
                Me.MenuClearWave.Enabled = False
                Me.MenuClearPage.Enabled = False
                Me.MenuModWave.Enabled = False
                Me.MenuSwapWave.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops polling and sends command 4. The address is then read back so the display shows where
    ''' the device halted, and Stop and Rewind stay enabled.
    ''' </summary>
    Private Sub MenuPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPause.Click
        Me.Timer_RunStatus.Enabled = False
        Me.MenuRun.Enabled = True
        Me.MenuPause.Enabled = False
        Send_Doppelbyte(&H4, 0)
        Me.L_Status.Text = Text_NoOperation
        Retrieve_Address()
        If Me.C_Sequenced.Checked Then
            FillVoltageBoxes()
            FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Sends command 4 and then command 5, unlocks editing, and in sequenced mode resets to page 0,
    ''' like Rewind.
    ''' </summary>
    Private Sub MenuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStop.Click
        Me.Timer_RunStatus.Enabled = False
        Send_Doppelbyte(&H4, 0)
        Send_Doppelbyte(&H5, 0)
        Me.L_Status.Text = Text_NoOperation
        Me.MenuRun.Enabled = True
        Me.MenuStop.Enabled = False
        Me.MenuPause.Enabled = False
        Me.MenuRewind.Enabled = False
        Me.MenuProjectNew.Enabled = True
        Me.MenuProjectLoad.Enabled = True
        Me.MenuLoadWave.Enabled = True
        Me.MenuClearWave.Enabled = True
        Me.MenuClearPage.Enabled = True
        Me.MenuModWave.Enabled = True
        Me.MenuSwapWave.Enabled = True
        Retrieve_Address()
        If Me.C_Sequenced.Checked Then
            ActivePage = 0
            Page(0).Checked = True
            Send_Doppelbyte(6, 0)
            FillVoltageBoxes()
            FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Writes the options file: a header, the serial number, then OpStrings 0 to 3, one per line.
    ''' The relative name puts it in the current working directory.
    ''' </summary>
    Private Sub WriteOptionsFile()
        Dim Antwort As MsgBoxResult
        Try
            ' Create or overwrite the file
            Dim Strom As New FileStream("Options.kwo", FileMode.Create)
            Dim Schreiber As New StreamWriter(Strom)
            'arbeit mit write
            Schreiber.BaseStream.Seek(0, SeekOrigin.Begin)
            Schreiber.WriteLine("1.0:KWO-WaverAD Options File")
            Schreiber.WriteLine("Do not modify this file outside of the WaverAD application!")
            Schreiber.WriteLine(SerialNumber)
            Schreiber.WriteLine(OpStrings(0))
            Schreiber.WriteLine(OpStrings(1))
            Schreiber.WriteLine(OpStrings(2))
            Schreiber.WriteLine(OpStrings(3))
            Schreiber.Close()
            Strom.Close()
        Catch
            Antwort = MsgBox(Text_ErrorWOptions, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, Text_Warning)
        End Try
    End Sub

    Private Sub DestroyUserControls()
        Dim I As Byte

        ' Each of the AnzCtrl entries owns one set of controls across the parallel arrays, and all
        ' of them are disposed together.
        If AnzCtrl > 0 Then
            For I = 0 To AnzCtrl - 1
                Lbl(I).Dispose()
                Txt(I).Dispose()
                CtrlB(I).Dispose()
                CtrlC(I).Dispose()
                CtrlT(I).Dispose()
                CtrlD(I).Dispose()
                GBox(I).Dispose()
            Next
            ' ReDim without Preserve discards the old references and leaves each array with one
            ' empty slot. AnzCtrl is reset to 0 before ConsoleResize runs.
            ReDim UserCtrl(0)
            ReDim GBox(0)
            ReDim CtrlD(0)
            ReDim CtrlT(0)
            ReDim CtrlC(0)
            ReDim CtrlB(0)
            ReDim Txt(0)
            ReDim Lbl(0)
            AnzCtrl = 0
            ConsoleResize()
        End If
        ' The console is hidden and unchecked even when no controls existed.
        User_Console.Hide()
        Me.MenuViewConsole.Checked = False
    End Sub


End Class
