' On each tick of a connection timer, the code either checks that the open device still answers or
' scans the attached devices for one whose serial number equals SerialNumber (or any when it is
' "ALL") and whose description is "WaverAD". It then opens that device, sets the line to 57600
' baud 8N1, runs a handshake that reads a firmware code and sixteen more bytes, and pushes the
' current settings and user controls to it. HWda, ActiveDevice, FT_Handle and PageNeedUpdate are
' shared with the rest of the form and decide which branch runs and whether upload is offered. The
' graphics helpers map between sample indices and pixel columns, order the two cursor pairs, and
' turn 8-bit sample values into volts and y pixels; CalcGraphicBasics and CalcOffsetY set the
' scale and offset that YFromValue reads, so they must run first.
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Timer (Uhren)"
    Private Sub Timer_HWConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_HWConnect.Tick
        If HWda Then
            Dim x As String = ""
            ' Only the returned status is used here; the string written into x is discarded.
            FT_Status = FT_GetDeviceString(ActiveDevice, x, &H40000001)
            ' Any status other than 3 counts as the device being gone. Its handle is closed, all
            ' hardware state is reset and every page is marked for upload again.
            If FT_Status <> 3 Then
                HWda = False
                FT_Status = FT_Close(FT_Handle)
                L_HWStatus.Text = Text_HardwareOffline
                ActiveDevice = -1
                FT_Serial_Number = ""
                FT_Description = ""
                FWCode = 0
                MenuUpload.Enabled = False
                MenuRun.Enabled = False
                MenuRewind.Enabled = False
                MenuStop.Enabled = False
                MenuPause.Enabled = False
                ' PageNeedUpdate holds eight pages, 0 to 7, so after a reconnect the upload menu
                ' is enabled again.
                For i As Byte = 0 To 7
                    PageNeedUpdate(i) = True
                Next
            End If
        Else
            Dim DaHWGefunden As Boolean = False
            Dim anzahlgeraete As Integer
            Dim x As String = ""
            ' If no device is counted, DaHWGefunden stays False and the tick ends without changing
            ' anything.
            FT_Status = FT_GetNumberOfDevices(anzahlgeraete, Chr(0), &H80000000)
            If anzahlgeraete > 0 Then
                ' The string is pre-sized as a buffer for the call to write into, and the text up
                ' to the first Chr(0) is kept.
                x = Strings.Space(16)
                For i As Integer = 0 To (anzahlgeraete - 1)
                    FT_Status = FT_GetDeviceString(i, x, &H40000001)
                    If FT_Status = FT_OK Then
                        FT_Serial_Number = Strings.Left(x, InStr(1, x, Chr(0)) - 1)
                        ' The loop does not stop at a match, so the last matching device wins;
                        ' with devices 0 and 2 both matching, ActiveDevice ends as 2.
                        If (FT_Serial_Number = SerialNumber) Or (SerialNumber = "ALL") Then
                            x = Strings.Space(64)
                            FT_Status = FT_GetDeviceString(i, x, &H40000002)
                            FT_Description = Strings.Left(x, InStr(1, x, Chr(0)) - 1)
                            If FT_Description = "WaverAD" Then
                                DaHWGefunden = True
                                ActiveDevice = i
                            End If
                        End If
                    End If
                Next
            End If
            If DaHWGefunden Then
                L_HWStatus.Text = "HW found, HW Check 00"
                ' DoEvents lets the label repaint before the next blocking exchange, so a stalled
                ' handshake leaves the label showing the step it stopped at.
                System.Windows.Forms.Application.DoEvents()
                FT_Status = FT_OpenByDescription(FT_Description, FT_OPEN_BY_DESCRIPTION, FT_Handle)
                ' A device that does not open stays offline; the next tick scans again.
                If FT_Status <> FT_OK Then L_HWStatus.Text = Text_HardwareOffline : Exit Sub
                ' The device is reset, both buffers are purged and the line is set up before any
                ' byte is exchanged, so no stale data shifts the replies.
                FT_Status = FT_ResetDevice(FT_Handle)
                FT_Status = FT_Purge(FT_Handle, FT_PURGE_RX Or FT_PURGE_TX)
                FT_Status = FT_SetBaudRate(FT_Handle, FT_BAUD_57600)
                FT_Status = FT_SetDataCharacteristics(FT_Handle, FT_BITS_8, FT_STOP_BITS_1, FT_PARITY_NONE)
                ' HWda is set before the handshake. If the lock check exits below, the next tick
                ' polls the open device instead of scanning again. An exchange that was cut off
                ' when the device went away left busy set; the new connection starts idle.
                HWda = True
                busy = False
                L_HWStatus.Text = "HW Check 01"
                System.Windows.Forms.Application.DoEvents()
                Send_Doppelbyte(&H10, 0)
                L_HWStatus.Text = "HW Check 02"
                System.Windows.Forms.Application.DoEvents()
                Send_Doppelbyte(&H59, &HA6)
                L_HWStatus.Text = "HW Init 00"
                System.Windows.Forms.Application.DoEvents()
                ' The first reply byte is the firmware code. Codes 0 and 1 show a lock message and
                ' leave the status offline, while the menus keep their current state.
                FWCode = Receive_Byte()
                If FWCode = 0 Then
                    MsgBox(Text_MasterLock, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), Text_Lock)
                    L_HWStatus.Text = Text_HardwareOffline
                    Exit Sub
                ElseIf FWCode = 1 Then
                    MsgBox(Text_CodeLock, CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), Text_Lock)
                    L_HWStatus.Text = Text_HardwareOffline
                    Exit Sub
                End If
                L_HWStatus.Text = "HW Init 01"
                System.Windows.Forms.Application.DoEvents()
                ' Sixteen more bytes are read and discarded. This keeps the receive stream aligned
                ' with the device's reply, and only the last byte is left in Init0.
                Dim Init0 As Byte = Receive_Byte()
                L_HWStatus.Text = "HW Init 02"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 03"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 04"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 05"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 06"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 07"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 08"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 09"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0A"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0B"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0C"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0D"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0E"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()
                L_HWStatus.Text = "HW Init 0F"
                System.Windows.Forms.Application.DoEvents()
                Init0 = Receive_Byte()

                L_HWStatus.Text = "HW Init 10"
                System.Windows.Forms.Application.DoEvents()
                ' From here the current settings are sent as command and value pairs, so the
                ' device starts with what the form shows.
                Send_Doppelbyte(&H1, ParamSR)
                L_HWStatus.Text = "HW Init 11"
                System.Windows.Forms.Application.DoEvents()
                ' ActivePage goes into the high nibble; page 3 is sent as &H30.
                Send_Doppelbyte(&H6, CByte(ActivePage << 4))
                L_HWStatus.Text = "HW Init 12"
                System.Windows.Forms.Application.DoEvents()
                ' The track offset is sent inverted; a TrackOff value of 10 is sent as 52.
                Send_Doppelbyte(&HB, CByte(62 - TrackOff.Value))
                L_HWStatus.Text = "HW Init 13"
                System.Windows.Forms.Application.DoEvents()
                ' The amplitude is sent relative to its maximum; with Maximum 100 and Value 30 the
                ' byte is 70.
                Send_Doppelbyte(&HA, CByte((DrehAmp.Maximum - DrehAmp.Value)))
                L_HWStatus.Text = "HW Init 14"
                System.Windows.Forms.Application.DoEvents()
                Send_Doppelbyte(&H9, DrehFreq.Value)
                L_HWStatus.Text = "HW Init 15"
                System.Windows.Forms.Application.DoEvents()
                Send_Doppelbyte(&H8, div1n)
                L_HWStatus.Text = "HW Init 16"
                System.Windows.Forms.Application.DoEvents()
                Send_Doppelbyte(&H7, CPLDdiv)
                L_HWStatus.Text = "HW Init 17"
                System.Windows.Forms.Application.DoEvents()
                ' Each user control sends two &HC pairs, first its address byte and then its
                ' value. Type 0 takes the value from CtrlD, type 1 from CtrlT, and type 2 looks it
                ' up in Werte at the selected index. Type 3 sends nothing and only advances the
                ' label.
                If AnzCtrl > 0 Then
                    For i As Byte = 0 To AnzCtrl - 1
                        Select Case UserCtrl(i).Typ
                            Case 0
                                Send_Doppelbyte(&HC, UserCtrl(i).AByte)
                                Send_Doppelbyte(&HC, CtrlD(i).Value)

                            Case 1
                                Send_Doppelbyte(&HC, UserCtrl(i).AByte)
                                Send_Doppelbyte(&HC, CByte(CtrlT(i).Value))

                            Case 2
                                Send_Doppelbyte(&HC, UserCtrl(i).AByte)
                                Send_Doppelbyte(&HC, UserCtrl(i).Werte(CtrlC(i).SelectedIndex))

                            Case 3

                        End Select
                        L_HWStatus.Text = "HW Init 18." & i
                        System.Windows.Forms.Application.DoEvents()
                    Next
                End If
                ' Upload is offered only if at least one page is still marked as needing an
                ' update.
                MenuUpload.Enabled = False
                For j As Byte = 0 To 7
                    If PageNeedUpdate(j) Then MenuUpload.Enabled = True
                Next
                L_HWStatus.Text = Text_HardwareReady
            End If
        End If
    End Sub

    Private Sub Timer_Progress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Progress.Tick
        ' The timer is disabled as soon as Value equals Maximum, so no later tick pushes Value
        ' past it.
        ProgBar.Value = ProgBar.Value + 1
        If ProgBar.Value = ProgBar.Maximum Then
            Timer_Progress.Enabled = False
        End If
    End Sub
#End Region

#Region "Grafik"
    ''' <summary>
    ''' The drawing area is Anzeige.Width - 16 pixels wide. Column X starts at the left edge X and
    ''' ends at X+1. With AnzVon 0, AnzRange 8192 and width 528 there are 16 samples per pixel, so
    ''' column 10 spans 160 to 176. The limit option keeps the index below 8192.
    ''' </summary>
    Private Function IndexFromX(ByVal X As Integer, ByVal LinkerRand As Boolean, ByVal limit As Boolean) As Double
        If LinkerRand Then
            IndexFromX = AnzVon + X * AnzRange / (Anzeige.Width - 16)
        Else
            IndexFromX = AnzVon + (X + 1) * AnzRange / (Anzeige.Width - 16)
        End If
        If limit And (IndexFromX >= 8192) Then IndexFromX = 8191.999
    End Function

    ''' <summary>
    ''' This is the inverse of IndexFromX. When an index falls exactly on a column boundary, True
    ''' picks the column on the right and False the one on the left. At 16 samples per pixel, index
    ''' 160 gives 10 or 9, while index 165 gives 10 either way.
    ''' </summary>
    Private Function XFromIndex(ByVal Index As Double, ByVal ImZweifelRechterPixel As Boolean) As Integer
        If ImZweifelRechterPixel Then
            XFromIndex = CInt(System.Math.Floor((Index - AnzVon) * (Anzeige.Width - 16) / AnzRange))
        Else
            XFromIndex = CInt(System.Math.Ceiling((Index - AnzVon) * (Anzeige.Width - 16) / AnzRange - 1))
        End If
    End Function

    ''' <summary>
    ''' Returns which of the two cursors has the smaller index. On a tie, LinksC returns 1 and
    ''' RechtsC returns 0, and IsLinksC agrees with that.
    ''' </summary>
    Public Function LinksC() As Integer
        If CursorIdx(0) < CursorIdx(1) Then
            Return (0)
        Else
            Return (1)
        End If
    End Function
    Public Function RechtsC() As Integer
        If CursorIdx(0) < CursorIdx(1) Then
            Return (1)
        Else
            Return (0)
        End If
    End Function
    ''' <summary>
    ''' True when the given cursor is the left one; for cursor 1 the test for cursor 0 is negated.
    ''' </summary>
    Private Function IsLinksC(ByVal cursornr As Byte) As Boolean
        If CursorIdx(0) < CursorIdx(1) Then
            IsLinksC = True
        Else
            IsLinksC = False
        End If
        If cursornr = 1 Then IsLinksC = Not (IsLinksC)
    End Function
    ''' <summary>
    ''' This is the same ordering as LinksC, RechtsC and IsLinksC, applied to the ModIdx pair.
    ''' </summary>
    Public Function LinksM() As Integer
        If ModIdx(0) < ModIdx(1) Then
            Return (0)
        Else
            Return (1)
        End If
    End Function
    Public Function RechtsM() As Integer
        If ModIdx(0) < ModIdx(1) Then
            Return (1)
        Else
            Return (0)
        End If
    End Function
    Private Function IsLinksM(ByVal cursornr As Byte) As Boolean
        If ModIdx(0) < ModIdx(1) Then
            IsLinksM = True
        Else
            IsLinksM = False
        End If
        If cursornr = 1 Then IsLinksM = Not (IsLinksM)
    End Function

    ''' <summary>
    ''' The analog trace uses the upper half of Anzeige with 5-pixel margins, and 255 value steps
    ''' span that height. With a height of 530, PixPerVal is 1.0, NullVoltY is 132 and AnalogMaxY is
    ''' 260. This must run again after the height changes.
    ''' </summary>
    Private Sub CalcGraphicBasics()
        Dim AnzHoehe As Integer = Anzeige.Height
        PixPerVolt = CSng((AnzHoehe / 2 - 10) / (AMPMAXVOLT - AMPMINVOLT))
        PixPerVal = CSng((AnzHoehe / 2 - 10) / 255)
        NullVoltY = PixPerVal * 127 + 5
        OffsetMaxY = NullVoltY - PixPerVolt * OFFMAXVOLT
        OffsetMinY = NullVoltY - PixPerVolt * OFFMINVOLT
        AnalogMaxY = CInt(AnzHoehe / 2 - 5)
    End Sub
    Private Function VoltFromValue(ByVal DataVal As Byte) As Single
        ' normiere den Wert auf einen 255-er Wertebereich
        ' Skaliere den normierten Wert mit dem Maximalwert des Fensters
        VoltFromValue = CSng((DataVal - 128) / 255 * AmpFaktor * (AMPMAXVOLT - AMPMINVOLT) + OffsetVolt)
        If VoltFromValue > AMPMAXVOLT Then
            VoltFromValue = AMPMAXVOLT
        ElseIf VoltFromValue < AMPMINVOLT Then
            VoltFromValue = AMPMINVOLT
        End If
        Return (VoltFromValue)
    End Function
    Private Function YFromValue(ByVal DataVal As Byte) As Integer
        ' Larger values move up from OffsetY. With PixPerVal 1, AmpFaktor 2 and OffsetY 132, a
        ' value of 200 gives -12, which is clamped to 5.
        YFromValue = CInt(OffsetY - PixPerVal * (DataVal - 128) * AmpFaktor)
        If YFromValue < 5 Then
            YFromValue = 5
        ElseIf YFromValue > AnalogMaxY Then
            YFromValue = AnalogMaxY
        End If

        Return YFromValue
    End Function
    Private Sub CalcOffsetY()
        ' At TrackOff.Value equal to OFFMINVAL the result is OffsetMaxY. Each step of TrackOff
        ' shifts OffsetY by (OffsetMaxY - OffsetMinY) / 52 pixels.
        OffsetY = CSng((((OffsetMaxY - OffsetMinY) / 52) * (TrackOff.Value - OFFMINVAL) + OffsetMaxY))
    End Sub

#End Region

End Class
