' Handles the main window's lifecycle: first-run setup and initialization on load, bringing
' companion windows forward on activation, recalculating layout on resize, and releasing the
' device on close. On load, a per-user registry flag decides whether the language, options and
' license dialogs run first; declining either closes the form and sets IsExit. Only when IsExit
' stays False does load read the options, reset every page buffer and build the page controls. It
' then calls Send_Doppelbyte and sets the default UI state before the first drawing.
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When rebound is False, each checked companion window is activated while reboundpossible is
    ''' held True, and then focus returns to the main form. When rebound is True, that cycle is
    ''' skipped once and the flag is cleared.
    ''' </summary>
    Private Sub MainForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        If MenuViewConsole.Checked = True Then
            User_Console.Show()
        End If
        If MenuModWave.Checked = True Then
            WaveModify.Show()
        End If
        ' Or evaluates both checks, and either checked window is enough to enter the focus
        ' handling.
        If MenuViewConsole.Checked = True Or MenuModWave.Checked = True Then
            If rebound = False Then
                reboundpossible = True
                If MenuViewConsole.Checked = True Then
                    User_Console.Activate()
                End If

                If MenuModWave.Checked = True Then
                    WaveModify.Activate()
                End If
                reboundpossible = False
                Me.BringToFront()
                Me.Activate()
            Else
                rebound = False
            End If
        End If

    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RegTreeBase As RegistryKey 'Basis für Zugriff auf Registryeinträge
        Dim Pagezähler As Byte
        Dim IntFace As Byte
        Dim T As Integer
        Dim IsExit As Boolean = False
        Dim ProjektPath As String

        busy = False ' Es werden keine Daten über die Serielle (USB) Schnittstelle empfangen.

        ' CreateSubKey opens the key, or creates it if absent, with read/write access, so the
        ' first-run flag below can be both read and stored.
        RegTreeBase = Registry.CurrentUser.CreateSubKey("Software\FenriRo\WaverAD", RegistryKeyPermissionCheck.ReadWriteSubTree) 'Schlüssel auf Track 12 setzen.

        ' GetValue returns the default 0 when the value is missing. A new user and one who earlier
        ' declined the license (who gets 0 stored again) both go through the dialogs.
        If RegTreeBase.GetValue("WaverAD12_001", 0) = 0 Then
            If Language.ShowDialog = Windows.Forms.DialogResult.OK Then
                SerialNumber = "ALL"
                Dim DInfo As New System.IO.DirectoryInfo(Application.StartupPath)
                ' Data folders sit beside the startup folder's parent. For example, a startup path
                ' C:\App\bin gives C:\App\Waveforms and C:\App\Projects.
                ProjektPath = DInfo.Parent.FullName
                OpStrings(1) = ProjektPath + "\Waveforms"
                OpStrings(2) = ProjektPath + "\Projects"
                OpStrings(3) = "4.15/-3.84/4.82/-4.70/0.00"
                ' Writes the OpStrings entries just set, before the license is confirmed.
                WriteOptionsFile()

                If License.ShowDialog = Windows.Forms.DialogResult.Yes Then
                    RegTreeBase.SetValue("WaverAD12_001", 1, RegistryValueKind.DWord)
                    Dim FileMgr
                    Dim Shortcut
                    ' The late-bound WScript.Shell object creates the .lnk files. Each shortcut
                    ' has its own Try, so one failure only shows a message and the remaining
                    ' shortcuts are still attempted.
                    FileMgr = CreateObject("WScript.Shell")
                    If License.Ch_StartM.Checked = True Then
                        Try
                            If Not System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\FenriRo") Then
                                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\FenriRo")
                            End If
                            Shortcut = FileMgr.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\FenriRo\WaverAD.lnk")
                            Shortcut.TargetPath = Application.ExecutablePath
                            Shortcut.WorkingDirectory = Application.StartupPath
                            Shortcut.Description = "FenriRo WaverAD"
                            Shortcut.WindowStyle = 1
                            Shortcut.Save()
                        Catch
                            MsgBox(Text_ErrorLinkCreate, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        End Try
                    End If

                    If License.Ch_desktop.Checked = True Then
                        Try
                            Shortcut = FileMgr.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\WaverAD.lnk")
                            Shortcut.TargetPath = Application.ExecutablePath
                            Shortcut.WorkingDirectory = Application.StartupPath
                            Shortcut.Description = "FenriRo WaverAD"
                            Shortcut.WindowStyle = 1
                            Shortcut.Save()
                        Catch
                            MsgBox(Text_ErrorLinkCreate, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        End Try
                    End If

                    If License.Ch_Quickstart.Checked = True Then
                        Try
                            Shortcut = FileMgr.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\\Microsoft\\Internet Explorer\\Quick Launch\\WaverAD.lnk")
                            Shortcut.TargetPath = Application.ExecutablePath
                            Shortcut.WorkingDirectory = Application.StartupPath
                            Shortcut.Description = "FenriRo WaverAD"
                            Shortcut.WindowStyle = 1
                            Shortcut.Save()
                        Catch
                            MsgBox(Text_ErrorLinkCreate, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Text_Warning)
                        End Try
                    End If
                Else
                    RegTreeBase.SetValue("WaverAD12_001", 0, RegistryValueKind.DWord)
                    ' IsExit keeps the initialization after RegTreeBase.Close from running on a
                    ' form that is already closing.
                    IsExit = True
                    Me.Close()
                End If
            Else
                IsExit = True
                Me.Close()
            End If
        End If
        ' Runs on every path, including the declined ones.
        RegTreeBase.Close() 'Verweis in der Registry freigeben

        If IsExit = False Then

        Welcome.Show()
        Welcome.Hide()
        Me.BringToFront()
        AnzCtrl = 0
        ReadOptions()
        SetLanguage()
        ' Pages 0 to 7 each have IntFace slots 0 and 1 with samples 0 to 8191. All samples and
        ' both DataMin and DataMax start at 128, so each page begins flat with an empty range and
        ' is marked as needing an update.
        For Pagezähler = 0 To 7
            PageNeedUpdate(Pagezähler) = True
            PageFilled(Pagezähler) = False
            For IntFace = 0 To 1
                For T = 0 To 8191
                    DataSet(Pagezähler, IntFace, T) = 128
                Next
                DataMin(Pagezähler, IntFace) = 128
                DataMax(Pagezähler, IntFace) = 128
            Next
        Next
        MakeLabels()
        MakePageSelect()
        ' Page is filled by MakePageSelect, so this must follow that call.
        Page(0).Checked = True
        Send_Doppelbyte(6, 0)
        ActivePage = 0
        DigUpdateNeed = True
        Timer_HWConnect.Enabled = True
        Application.DoEvents()
        R_Continuous.Checked = True
        R_50.Checked = True
        R_Manuell.Checked = True
        R_Analog.Checked = True
        Send_Doppelbyte(1, ParamSR)
        MenuUpload.Enabled = False
        C_FreqSelect.SelectedIndex = 4
        L_Status.Text = Text_NoOperation
        L_HWStatus.Text = Text_HardwareOffline
        ' Default = Millivolt, Pointer = 0
        ModIdx(0) = 0
        ModIdx(1) = 0
        CursorIdx(0) = 0
        ' 8191.999 puts the second cursor just below 8192, at the far end of the 0 to 8191 sample
        ' range.
        CursorIdx(1) = 8191.999
        ' Default = Zeit in µsec
        TimeModeL = True
        TimeModeR = True
        deci(0) = False
        deci(1) = False
        ' Default Met Einheit VB12
        TrackOff.Minimum = OFFMAXVAL
        TrackOff.Maximum = OFFMINVAL
        TrackOff.Value = OFFNULLVALNOSLEEP
        ' AfterInit is set only after the controls above have their defaults.
        AfterInit = True
        Application.DoEvents()
        ' The screenshot bitmap takes Anzeige's size at this point.
        screenshot = New Bitmap(Anzeige.Width, Anzeige.Height)
        FillVoltageBoxes()
        FillAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' Resize and SizeChanged both call FormResizeCalcs, so a single size change can run it twice.
    ''' </summary>
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        FormResizeCalcs()
    End Sub

    Private Sub MainForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        FormResizeCalcs()
    End Sub

    ''' <summary>
    ''' FT_Handle is passed to FT_Close, and the returned status is kept in FT_Status.
    ''' </summary>
    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Part of Unloading, instead of MainForm_Unload
        FT_Status = FT_Close(FT_Handle)
    End Sub

End Class
