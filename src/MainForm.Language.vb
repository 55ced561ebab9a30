' Loads the user-interface text from a line-based language file into this form and several other
' forms, reads start-up settings from an options file, and creates the per-bit labels and two
' checkboxes placed around the Anzeige control. SetLanguage opens the path held in OpStrings(0),
' which ReadOptions fills from the options file, so the language path comes from the options read.
' Both readers check a first line of the form "<format>.<program version>:<identifier>" and stop
' with a message box when it does not match. Every error message box uses Text_ fields that the
' language file itself sets, so failures are reported in whichever language was loaded last.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Applies a language file purely by line position: after the header, each ReadLine feeds the
    ''' next control or Text_ field in the fixed order below. Inserting, removing or swapping a line
    ''' in the file or in this list shifts every later assignment. At end of stream ReadLine returns
    ''' Nothing, so a short file still runs to the end and does not raise an error by itself.
    ''' </summary>
    Sub SetLanguage() '' Sprache der Applikation setzen

        Dim ProgVers As Integer
        Dim langver As Integer
        Dim dot, dp As Byte
        Dim strtmp As String
        Dim strfile As IO.StreamReader
        Dim antwort As MsgBoxResult

        Try '' LanguageFile öffnen
            ' If the file cannot be opened, nothing has been changed yet and the current language
            ' stays fully in place.
            strfile = New IO.StreamReader(OpStrings(0))
        Catch
            antwort = MsgBox(Text_ErrorOLanguage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
            Exit Sub
        End Try

        Try '' LanguageFile einlesen
            strfile.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            strtmp = strfile.ReadLine() ''Version einlesen
            dot = InStr(strtmp, ".") ''Dot indentify
            dp = InStr(strtmp, ":") ''Dots indentify
            ' The header must read "<version>.<program version>:KWL-WaverAD Language File". For
            ' "1.3:KWL-WaverAD Language File", dot is 2 and dp is 4, so langver becomes 1 and
            ' ProgVers becomes 3. An empty file gives InStr 0 and falls into the identifier error.
            If (dot > 1 And dp > 1 And Mid(strtmp, dp + 1) = "KWL-WaverAD Language File") Then ''Identifier OK
                ' Val reads only the leading number and ignores the rest, so the text before the
                ' dot gives the file-format version and the text between the dot and the colon
                ' gives the program version.
                langver = CInt(Val(Mid(strtmp, 1, dot - 1))) ''Selected LanguageVersion
                ProgVers = CInt(Val(Mid(strtmp, dot + 1, dp - dot - 1))) ''Actual language Version
            Else ''Identifier error
                antwort = MsgBox(Text_FileNotValid, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
                Exit Sub
            End If

            ' A format version above 1 is newer than this reader handles and is refused. Format 0
            ' passes this test, because only the upper bound is checked here.
            If (langver > 1) Then
                antwort = MsgBox(Text_ErrorNewFile, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
                Exit Sub
            End If

            ' Files with a program version below 3 are refused before any text is
            ' changed, so the interface stays in the previous language.
            If (ProgVers < 3) Then
                ' This message uses Text_ErrorOldFile from the previously loaded language, because
                ' the new one is only read as the file's last line.
                antwort = MsgBox(Text_ErrorOldFile, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
                Exit Sub
            End If

            ' The trailing ''0, ''15 and ''22 markers count lines after the header: this line is
            ' entry 0, so the InfoForm.Label6 line is entry 15 and the OptForm.Label2 line is
            ' entry 22.
            Language.Text = strfile.ReadLine() ''0
            Language.B_OK.Text = strfile.ReadLine()
            Language.B_Cancel.Text = strfile.ReadLine()
            License.Text = strfile.ReadLine()
            License.Ch_StartM.Text = strfile.ReadLine()
            License.Ch_desktop.Text = strfile.ReadLine()
            License.Ch_Quickstart.Text = strfile.ReadLine()
            License.Label1.Text = strfile.ReadLine()
            License.B_Accept.Text = strfile.ReadLine()
            License.B_Deny.Text = strfile.ReadLine()
            InfoForm.Text = strfile.ReadLine()
            InfoForm.Label2.Text = strfile.ReadLine()
            InfoForm.Label3.Text = strfile.ReadLine()
            InfoForm.Label4.Text = strfile.ReadLine()
            InfoForm.Label5.Text = strfile.ReadLine()
            InfoForm.Label6.Text = strfile.ReadLine() ''15
            ' The file order is its own and is not grouped by form: this status text sits between
            ' InfoForm entries.
            text_HardwareNotConnected = strfile.ReadLine()
            InfoForm.B_Danke.Text = strfile.ReadLine()
            LabelRename.Label1.Text = strfile.ReadLine()
            LabelRename.B_LabOK.Text = strfile.ReadLine()
            OptForm.Text = strfile.ReadLine()
            OptForm.Label1.Text = strfile.ReadLine()
            OptForm.Label2.Text = strfile.ReadLine() ''22
            OptForm.Label3.Text = strfile.ReadLine()
            OptForm.Label4.Text = strfile.ReadLine()
            OptForm.OptionOK.Text = strfile.ReadLine()
            OptForm.OptionCancel.Text = strfile.ReadLine()
            Text_LanguageFile = strfile.ReadLine()
            SaveNachfrage.Text = strfile.ReadLine()
            SaveNachfrage.C_SaveIF1.Text = strfile.ReadLine()
            SaveNachfrage.C_SaveIF2.Text = strfile.ReadLine()
            SaveNachfrage.OK_Button.Text = strfile.ReadLine()
            SaveNachfrage.Cancel_Button.Text = strfile.ReadLine()
            MenuOptions.Text = strfile.ReadLine()
            MenuInfo.Text = strfile.ReadLine()
            MenuExit.Text = strfile.ReadLine()
            ToolStripMenuItem1.Text = strfile.ReadLine()
            MenuProjectNew.Text = strfile.ReadLine()
            MenuProjectLoad.Text = strfile.ReadLine()
            MenuProjectSave.Text = strfile.ReadLine()
            L_Off.Text = strfile.ReadLine()
            G_PageSelect.Text = strfile.ReadLine()
            Text_Page = strfile.ReadLine()
            MenuUpload.ToolTipText = strfile.ReadLine()
            ' The tooltip must be matched against the old Text_Start and Text_Step before they are
            ' overwritten. Matching afterwards would compare against the new language and never
            ' find the current state. A tooltip that matches neither is left as it is.
            dot = 0
            Select Case MenuRun.ToolTipText
                Case Text_Start
                   dot = 1
                Case Text_Step
                   dot = 2
            End Select
            ' The start text and the step text are two consecutive lines. The tooltip is restored
            ' from whichever of them was matched above.
            Text_Start = strfile.ReadLine()
            Text_Step = strfile.ReadLine()
            Select Case dot
                Case 1
                  MenuRun.ToolTipText = Text_Start
                Case 2
                  MenuRun.ToolTipText = Text_Step
           End Select
            MenuStop.ToolTipText = strfile.ReadLine()
            MenuRewind.ToolTipText = strfile.ReadLine()
            MenuPause.ToolTipText = strfile.ReadLine()
            G_Activation.Text = strfile.ReadLine()
            C_Interface0.Text = strfile.ReadLine()
            R_Digital.Text = strfile.ReadLine()
            R_Analog.Text = strfile.ReadLine()
            C_Interface1.Text = strfile.ReadLine()
            G_DigLevel.Text = strfile.ReadLine()
            G_RunMode.Text = strfile.ReadLine()
            R_Step.Text = strfile.ReadLine()
            R_Single.Text = strfile.ReadLine()
            R_Continuous.Text = strfile.ReadLine()
            C_Sequenced.Text = strfile.ReadLine()
            G_Trigger.Text = strfile.ReadLine()
            R_Manuell.Text = strfile.ReadLine()
            R_Extern.Text = strfile.ReadLine()
            G_SampleFreq.Text = strfile.ReadLine()
            G_Amplitude.Text = strfile.ReadLine()
            ' The hardware status label follows the same pattern: it is matched against the old
            ' offline and ready texts first and then reassigned from the newly read pair. The dot
            ' value from the run-tooltip step above carries into this match.
            Select Case L_HWStatus.Text
                Case Text_HardwareOffline
                    dot = 1
                Case Text_HardwareReady
                    dot = 2
            End Select
            Text_HardwareOffline = strfile.ReadLine()
            Text_HardwareReady = strfile.ReadLine()
            Select Case dot
                Case 1
                    L_HWStatus.Text = Text_HardwareOffline
                Case 2
                    L_HWStatus.Text = Text_HardwareReady
            End Select
            ' The operation status label is matched against four texts, coded 1 to 4, before those
            ' four lines are read. The label is then set to the new text with the same code.
            ' Example: a label showing the old Text_Executing gives 2 and ends up showing the new
            ' Text_Executing.
            Select Case L_Status.Text
                Case Text_NoOperation
                    dot = 1
                Case Text_Executing
                    dot = 2
                Case Text_WaitingTrigger
                    dot = 3
                Case Text_Uploading
                    dot = 4
            End Select
            Text_NoOperation = strfile.ReadLine()
            Text_Executing = strfile.ReadLine()
            Text_WaitingTrigger = strfile.ReadLine()
            Text_Uploading = strfile.ReadLine()
            Select Case dot
                Case 1
                   L_Status.Text = Text_NoOperation
                 Case 2
                   L_Status.Text = Text_Executing
                 Case 3
                    L_Status.Text = Text_WaitingTrigger
                 Case 4
                    L_Status.Text = Text_Uploading
            End Select
            MenuModWave.Text = strfile.ReadLine()
            MenuLoadWave.Text = strfile.ReadLine()
            MenuClearWave.Text = strfile.ReadLine()
            MenuSaveWave.Text = strfile.ReadLine()
            MenuZoomIn.Text = strfile.ReadLine()
            MenuZoomOut.Text = strfile.ReadLine()
            MenuZoomFull.Text = strfile.ReadLine()
            MenuClearPage.Text = strfile.ReadLine()
            MenuSwapWave.Text = strfile.ReadLine()
            Text_RenameSignalLabel = strfile.ReadLine()
            Text_RenamePageLabel = strfile.ReadLine()
            Text_OpenSignal = strfile.ReadLine()
            Text_SaveSignal = strfile.ReadLine()
            Text_OpenControl = strfile.ReadLine()
            Text_SaveControl = strfile.ReadLine()
            Text_OpenProject = strfile.ReadLine()
            Text_SaveProject = strfile.ReadLine()
            Text_SignalWaveforms = strfile.ReadLine()
            Text_CommaSeparated = strfile.ReadLine()
            Text_ProjectFiles = strfile.ReadLine()
            Text_ControlFile = strfile.ReadLine()
            ' From here on, the warning caption and the error texts are replaced. A read failure
            ' after this point reports through the Catch below using new texts, and a failure
            ' before it uses the old ones.
            Text_Warning = strfile.ReadLine()
            Text_FileNotValid = strfile.ReadLine()
            Text_ErrorOOptions = strfile.ReadLine()
            Text_ErrorROptions = strfile.ReadLine()
            Text_ErrorWOptions = strfile.ReadLine()
            Text_ErrorOLanguage = strfile.ReadLine()
            Text_ErrorRLanguage = strfile.ReadLine()
            Text_ErrorWWaveform = strfile.ReadLine()
            Text_ErrorOWaveform = strfile.ReadLine()
            Text_ErrorRWaveform = strfile.ReadLine()
            Text_ErrorWProject = strfile.ReadLine()
            Text_ErrorOProject = strfile.ReadLine()
            Text_ErrorRProject = strfile.ReadLine()
            Text_ErrorWControl = strfile.ReadLine()
            Text_ErrorOControl = strfile.ReadLine()
            Text_ErrorRControl = strfile.ReadLine()
            ' This is the message shown by a later call when a file's format version exceeds 1.
            Text_ErrorNewFile = strfile.ReadLine()
            Text_ErrorLinkCreate = strfile.ReadLine()
            Text_ErrorEmptyList = strfile.ReadLine()
            Text_ErrorMaxControls = strfile.ReadLine()
            ToolStripMenuItem3.Text = strfile.ReadLine()
            MenuViewConsole.Text = strfile.ReadLine()
            MenuAddControl.Text = strfile.ReadLine()
            MenuExtProg.Text = strfile.ReadLine()
            User_Console.Text = strfile.ReadLine()
            User_Console.MenuDelete.Text = strfile.ReadLine()
            User_Console.MenuDown.Text = strfile.ReadLine()
            User_Console.MenuLeft.Text = strfile.ReadLine()
            User_Console.MenuMove.Text = strfile.ReadLine()
            User_Console.MenuRight.Text = strfile.ReadLine()
            User_Console.MenuUp.Text = strfile.ReadLine()
            AddControl.Text = strfile.ReadLine()
            Text_TurnButton = strfile.ReadLine()
            Text_TrackBar = strfile.ReadLine()
            Text_ComboBox = strfile.ReadLine()
            Text_PushButton = strfile.ReadLine()
            Text_UserValue = strfile.ReadLine()
            Text_UserUnit = strfile.ReadLine()
            AddControl.L_Bvalue.Text = strfile.ReadLine()
            AddControl.Label1.Text = strfile.ReadLine()
            AddControl.Label2.Text = strfile.ReadLine()
            AddControl.L_MaxDat.Text = strfile.ReadLine()
            AddControl.L_MinDat.Text = strfile.ReadLine()
            AddControl.L_StdDat.Text = strfile.ReadLine()
            AddControl.L_TFact.Text = strfile.ReadLine()
            AddControl.L_TOff.Text = strfile.ReadLine()
            AddControl.L_Units.Text = strfile.ReadLine()
            AddControl.Label3.Text = strfile.ReadLine()
            AddControl.Label4.Text = strfile.ReadLine()
            AddControl.Label7.Text = strfile.ReadLine()
            AddControl.Label5.Text = strfile.ReadLine()
            AddControl.Label6.Text = strfile.ReadLine()
            AddControl.B_Add.Text = strfile.ReadLine()
            AddControl.B_Save.Text = strfile.ReadLine()
            AddControl.B_Load.Text = strfile.ReadLine()
            AddControl.B_cancel.Text = strfile.ReadLine()
            ' Column headers are set by index, so the grid needs at least two columns. Otherwise
            ' the indexer throws, and the Catch stops the load with earlier entries already
            ' applied.
            AddControl.DataGridView.Columns(0).HeaderText = strfile.ReadLine()
            AddControl.DataGridView.Columns(1).HeaderText = strfile.ReadLine()
            ExtensionProg.Text = strfile.ReadLine()
            ExtensionProg.T_ExtProg.Text = strfile.ReadLine()
            ExtensionProg.B_ProgExt_Go.Text = strfile.ReadLine()
            ExtensionProg.B_ProgExt_Exit.Text = strfile.ReadLine()
            Text_HConst = strfile.ReadLine()
            Text_HPI = strfile.ReadLine()
            Text_He = strfile.ReadLine()
            Text_HT = strfile.ReadLine()
            Text_HRest = strfile.ReadLine()
            Text_HCL = strfile.ReadLine()
            Text_HCR = strfile.ReadLine()
            Text_HC = strfile.ReadLine()
            Text_HXL = strfile.ReadLine()
            Text_HXR = strfile.ReadLine()
            Text_HX = strfile.ReadLine()
            Text_HRL = strfile.ReadLine()
            Text_HRR = strfile.ReadLine()
            Text_HR = strfile.ReadLine()
            Text_HYV = strfile.ReadLine()
            Text_HYB = strfile.ReadLine()
            Text_HSX = strfile.ReadLine()
            Text_HSM = strfile.ReadLine()
            Text_HVar = strfile.ReadLine()
            Text_Htt = strfile.ReadLine()
            Text_Htr = strfile.ReadLine()
            Text_Htx = strfile.ReadLine()
            Text_HUns = strfile.ReadLine()
            Text_Hs = strfile.ReadLine()
            Text_Hv = strfile.ReadLine()
            Text_HAct = strfile.ReadLine()
            Text_HAt = strfile.ReadLine()
            Text_ModSigNoName = strfile.ReadLine()
            WaveModify.Text = strfile.ReadLine()
            WaveModify.G_Signal.Text = strfile.ReadLine()
            WaveModify.R_Interface.Text = strfile.ReadLine()
            WaveModify.R_Bit.Text = strfile.ReadLine()
            WaveModify.G_Range.Text = strfile.ReadLine()
            ' Tab captions are set by index 0 and 1. A missing tab page throws, which ends the
            ' load partway, like the grid columns above.
            WaveModify.Tab_Modify.TabPages.Item(0).Text = strfile.ReadLine()
            WaveModify.Tab_Modify.TabPages.Item(1).Text = strfile.ReadLine()
            WaveModify.Grid_Modify.Columns(0).HeaderText = strfile.ReadLine()
            WaveModify.Grid_Modify.Columns(1).HeaderText = strfile.ReadLine()
            WaveModify.G_Modulation.Text = strfile.ReadLine()
            WaveModify.L_Modulation.Text = strfile.ReadLine()
            WaveModify.G_Help.Text = strfile.ReadLine()
            WaveModify.B_Try.Text = strfile.ReadLine()
            WaveModify.B_Implement.Text = strfile.ReadLine()
            ' The close button takes the text of the AddControl cancel button and uses up no line,
            ' so the file has no entry for it. The next line goes to L_Filename.
            WaveModify.B_Close.Text = AddControl.B_cancel.Text
            WaveModify.L_Filename.Text = strfile.ReadLine()
            WaveModify.L_WaveSelect.Text = strfile.ReadLine()
            Text_MasterLock = strfile.ReadLine()
            Text_CodeLock = strfile.ReadLine()
            Text_Lock = strfile.ReadLine()
            WaveModify.MenuMoveUp.Text = strfile.ReadLine()
            ' One line serves both menus: the move-up, move-down and remove captions read for
            ' WaveModify are copied to the matching AddControl items.
            AddControl.MenuMoveUp.Text = WaveModify.MenuMoveUp.Text
            WaveModify.MenuMoveDown.Text = strfile.ReadLine()
            AddControl.MenuMoveDown.Text = WaveModify.MenuMoveDown.Text
            WaveModify.MenuRemove.Text = strfile.ReadLine()
            AddControl.MenuRemove.Text = WaveModify.MenuRemove.Text
            ' A single line is both the FFT window title and its menu entry.
            strtmp = strfile.ReadLine()
            FFTForm.Text = strtmp
            MenuFFTAnz.Text = strtmp
            FFTForm.L_Display.Text = strfile.ReadLine()
            Text_AnalysSig0 = strfile.ReadLine()
            Text_AnalysSig1 = strfile.ReadLine()
            Text_AnalysSig2 = strfile.ReadLine()
            Text_AnalysSig3 = strfile.ReadLine()
            FFTForm.L_Window.Text = strfile.ReadLine()
            FFTForm.B_Refresh.Text = strfile.ReadLine()
            Text_Window0 = strfile.ReadLine()
            Text_Window5 = strfile.ReadLine()
            ' The old-file message is the file's final entry, so a file that stops early leaves
            ' this text as Nothing.
            Text_ErrorOldFile = strfile.ReadLine()

            strfile.Close()
        Catch
            antwort = MsgBox(Text_ErrorRLanguage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the options file, checks its header like SetLanguage does with the identifier
    ''' "KWO-WaverAD Options File", and then reads the serial number, four option strings and four
    ''' voltage limits taken from fixed columns of the fourth option string.
    ''' </summary>
    Private Sub ReadOptions() '' Optionen aus File lesen

        Dim OptVer As Integer
        Dim ProgVers As Integer
        Dim dot, dp As Byte
        Dim strtmp As String
        Dim strfile As IO.StreamReader
        Dim antwort As MsgBoxResult

        Try '' OptionsFile öffnen
            ' The file name has no folder, so it is resolved against the process's current working
            ' directory.
            strfile = New IO.StreamReader("Options.kwo")
        Catch
            antwort = MsgBox(Text_ErrorOOptions, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
            Exit Sub
        End Try

        Try '' OptionsFile einlesen
            strfile.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            strtmp = strfile.ReadLine() ''Version einlesen
            dot = InStr(strtmp, ".") ''Dot indentify
            dp = InStr(strtmp, ":") ''Dots indentify
            If (dot > 1 And dp > 1 And Mid(strtmp, dp + 1) = "KWO-WaverAD Options File") Then ''Identifier OK
                OptVer = CInt(Val(Mid(strtmp, 1, dot - 1))) ''Selected OptionsVersion
                ProgVers = CInt(Val(Mid(strtmp, dot + 1, dp - dot - 1))) ''Actual Options Version
            Else ''Identifier error
                antwort = MsgBox(Text_FileNotValid, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
                Exit Sub
            End If

            ' Only a format version above 1 is refused here. No program-version check follows the
            ' header.
            If (OptVer > 1) Then
                antwort = MsgBox(Text_ErrorNewFile, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                strfile.Close()
                Exit Sub
            End If

            ' The line after the header is read and thrown away, so the serial number is always
            ' the third line of the file.
            strtmp = strfile.ReadLine() ''' mit dummy lesen
            SerialNumber = strfile.ReadLine() ''1
            ' OpStrings(0) holds the path that SetLanguage opens as the language file.
            OpStrings(0) = strfile.ReadLine()
            OpStrings(1) = strfile.ReadLine()
            OpStrings(2) = strfile.ReadLine()
            OpStrings(3) = strfile.ReadLine()
            ' The reader is closed before the voltage parsing, so a later parse error only
            ' triggers a second Close in the Catch.
            strfile.Close()

            ' OpStrings(3) is read in fixed columns: characters 1-4, 6-10, 12-15 and 17-21, with
            ' single separators at 5, 11 and 16. For "5.00 -5.00 2.50 -2.50" this gives 5, -5, 2.5
            ' and -2.5. Val always uses "." as the decimal sign, whatever the culture settings
            ' are.
            OFFMAXVOLT = CSng(Val(Mid(OpStrings(3), 1, 4)))
            OFFMINVOLT = CSng(Val(Mid(OpStrings(3), 6, 5)))
            AMPMAXVOLT = CSng(Val(Mid(OpStrings(3), 12, 4)))
            AMPMINVOLT = CSng(Val(Mid(OpStrings(3), 17, 5)))

        Catch ex As Exception
            antwort = MsgBox(Text_ErrorROptions, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
            strfile.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Creates two rows of eight bit-name labels (IntF) on the left of Anzeige and matching value
    ''' labels (BitVal) on its right. Anzeige's height is split into 16 equal slots in the order
    ''' i*8+j, with interface 0 above interface 1. Two checkboxes are then added under Anzeige's
    ''' bottom corners.
    ''' </summary>
    Private Sub MakeLabels() '' Label texte in form einfügen

        Dim i, j As Byte
        Dim Linecol(7) As System.Drawing.Color

        ' The colour depends only on the bit index j, so bit 2 of both interfaces is red, and each
        ' name label and its value label share a colour.
        Linecol(0) = Color.Black
        Linecol(1) = Color.Brown
        Linecol(2) = Color.Red
        Linecol(3) = Color.Orange
        Linecol(4) = Color.Yellow
        Linecol(5) = Color.Green
        Linecol(6) = Color.Blue
        Linecol(7) = Color.Violet

        For i = 0 To 1
            For j = 0 To 7
                IntF(i, j) = New Label
                IntF(i, j).Text = CStr(i) & ".Bit(" & CStr(j) & ")"
                IntF(i, j).Width = 86
                IntF(i, j).Height = 20
                IntF(i, j).Left = Anzeige.Left - IntF(i, j).Width
                ' Slot i*8+j places the label, 3 pixels below the top of the slot. Example:
                ' Anzeige.Top 100 and Height 320 give 20-pixel slots, so i=1, j=2 is slot 10 and
                ' Top = 100 + 200 + 3 = 303. The "/" yields a Double, which is converted when it
                ' is stored in Top.
                IntF(i, j).Top = Anzeige.Top + (Anzeige.Height / 16) * (i * 8 + j) + 3
                IntF(i, j).TextAlign = ContentAlignment.MiddleRight
                IntF(i, j).ForeColor = Linecol(j)
                BitVal(i, j) = New Label
                ' Value labels start at "0/0" and take no Width, so they use the Label default
                ' width.
                BitVal(i, j).Text = "0/0"
                BitVal(i, j).Height = 20
                BitVal(i, j).Left = Anzeige.Right
                BitVal(i, j).Top = IntF(i, j).Top
                BitVal(i, j).TextAlign = ContentAlignment.MiddleLeft
                BitVal(i, j).ForeColor = Linecol(j)
                ' Interface 0's labels are created hidden and interface 1's visible. Slots 0-7 are
                ' still kept for interface 0, so interface 1 always sits in the lower half.
                If (i = 0) Then
                    IntF(i, j).Visible = False
                    BitVal(i, j).Visible = False
                Else
                    IntF(i, j).Visible = True
                    BitVal(i, j).Visible = True
                End If
                Me.Controls.Add(IntF(i, j))
                Me.Controls.Add(BitVal(i, j))
                ' Only the name labels react to clicks, all through the same ChangeDigLabel
                ' handler. The value labels have no handler.
                AddHandler IntF(i, j).Click, AddressOf ChangeDigLabel
            Next
        Next

        ' The two checkboxes have no caption and are only 12 pixels wide. They sit 4 pixels above
        ' Anzeige's bottom edge, one at its left edge and one at its right edge.
        Sticky(0) = New CheckBox
        Sticky(0).Text = "" 'Checkbox:IF0 Sticky
        Sticky(0).Left = Anzeige.Left
        Sticky(0).Top = Anzeige.Bottom - 4
        Sticky(0).Width = 12
        Me.Controls.Add(Sticky(0))
        Sticky(1) = New CheckBox
        Sticky(1).Text = "" 'Checkbox:IF0 Sticky
        Sticky(1).Left = Anzeige.Right
        Sticky(1).Top = Anzeige.Bottom - 4
        Sticky(1).Width = 12
        Me.Controls.Add(Sticky(1))

    End Sub

End Class
