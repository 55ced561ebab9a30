Module EigeneDefs
    Public Const SWVersion As String = "rel.1.4"
    Public AfterInit As Boolean = False '28.05.08

    Public IF1Clicked As Boolean
    Public AnzeigeX As Integer
    Public ListenZeile As Integer
    Public DigUpdateNeed As Boolean

#Region "Global variables and definitions"
    Structure UserControl
        Dim Typ As Byte                     '93a  1 Button (gleichzeitig Datenabfrage ob Defined)
        '        2 Slider (Pointer mit oeffentlichen Properties
        '        3 Checkbox (ComboBox)
        Dim AByte As Byte                   'Byte-Adresse
        Dim ButVal As Byte                  'bei Button der Wert, der bei Druecken gesendet wird
        Dim MaxDVal As Double               '93a  maximal darstellbarer Wert bei Slider, 
        Dim MinDVal As Double               '93a  minimal darstellbarer
        Dim Werte() As Byte                 '93a  fuer ComboBox und uebergabe ComboBoxArray
    End Structure

    '----- Konstanten ----------------
    Public Const OFFMAXVAL As Byte = 5          'Endstanten beim Auf- und Zudrehen der Offset-Drehorgel
    ''' <summary>
    ''' The maximum end has the smaller byte value. The 0 V values 30 and 31 lie between 5 and 57.
    ''' </summary>
    Public Const OFFMINVAL As Byte = 57
    Public Const OFFNULLVALNOSLEEP As Byte = 30 'Zugehoeriger Wert an der 0V-Stelle
    Public Const OFFNULLVALSLEEP As Byte = 31   'entsprechend mit Sleep-Logik im FPGA
    Public Const AMPFAKTMIN As Single = 0.1     'Verstaerkung minimal          'Nur noch eine Definition notwendig
    Public Const AMPFAKTMAX As Single = 1       'Verstaerkung maximal = 1:1
    Public Const ANZALRAND As Byte = 5          'Breite des Sichtfeldes ohne Analog
    Public Const ANZDGRAND As Byte = 3          'Rand des Sichtfensters innerhalb Digicode
    Public Const CLKHEIGHT As Byte = 0          '17.5.07 Verschiebung der Clock
    Public Const P2BREITE As Byte = 16          '03.12.07 Breite der roten Linie
    Public Const DIG0 As Integer = 128          '23.05.08


    '----- Variablen ------------
    Public ActiveDevice As Integer = -1         'Ordnungs-Index des Devices
    Public SerialNumber As String = "ALL"       '23.08.04 serial number of active device
    Public ParamSR As Byte = 7                  '09.01.08 Default for Oldbit=0 and 2 Channels
    ''' <summary>
    ''' Starts at the 0 V offset value without sleep logic.
    ''' </summary>
    Public TrackoffSave As Byte = OFFNULLVALNOSLEEP '03.12.07
    Public div1n As Byte = 100
    Public CPLDdiv As Byte = 1                   '05.04.07 Faktor f. Diglines-Matching

    ''' <summary>
    ''' Holds 8 x 2 x 8192 bytes. The last dimension matches the 13-bit address from
    ''' Retrieve_Address and the default display range AnzVon..AnzBis.
    ''' </summary>
    Public DataSet(7, 1, 8191) As Byte          'Array fuer Daten
    Public DataMin(7, 1) As Byte                'zugehoerige Minimalwerte
    Public DataMax(7, 1) As Byte                'zugehoerige Maximalwerte
    ''' <summary>
    ''' Holds 8193 entries, one more than the sample dimension of DataSet.
    ''' </summary>
    Public ModWerte(8192) As Byte               'Daten fuer Waveform-Prgm
    Public rebound As Boolean = False           '24.06.08

    Public ActAddress As Integer = 0            'Zuletzt gelesene Adresse
    ''' <summary>
    ''' One entry per page 0 to 7, the same range as ActivePage from Retrieve_Address.
    ''' </summary>
    Public PageFilled(7) As Boolean             'Anzeigebuffer gefuellt subject to 7 "PageUpdatePerformed"
    Public PageNeedUpdate(7) As Boolean         '09.08.05

    Public IntF(1, 7) As Label                  '14.06.07 Label-Array
    Public BitVal(1, 7) As Label                '14.06.07 Label-Array
    Public ByteVal(1) As Label                  '14.06.07 Label
    Public deci(1) As Boolean                   '14.06.07 Flag ob Dezimal
    Public PageLabel(7) As Label                'User to personalize pages
    Public Page(7) As RadioButton               '14.06.07 7 radio buttons for pages

    Public Fdiv As Integer = 100                '20.08.04 faktor zwischen tatsaechlicher Frequenz und Anzeige (=div)
    Public Adiv As Integer = 1000000            '20.08.04 faktor zwischen Sekunden und Anzeige (=div)
    Public SampleFreq As Integer = 2080000      '17.09.04 daten aus CPLD abfragen (erst beim Start)
    Public ModIdx(1) As Integer                 'Index auf MOD-Pfeile fuer Signalmodification 25.01.08
    Public CursorX(1) As Integer                'X-Position am Schirm [Pixel] 9.01.08 public
    Public CursorIdx(1) As Double               'aktuelle Indexwerte 9.01.08 public
    Public Sticky(1) As CheckBox                '24.06.08 Vorhandenes Signal verankern
    Public LastCursor As Byte = 1
    Public AnzVon As Integer = 0                '9.01.08 Parameterbereich Anzeigefenster
    Public AnzBis As Integer = 8191
    ''' <summary>
    ''' The defaults satisfy AnzRange = AnzBis - AnzVon + 1 (8191 - 0 + 1 = 8192).
    ''' </summary>
    Public AnzRange As Integer = 8192           '22.08.05 Anzeigebreite


#End Region
#Region "Error-Codes und -Texte"
    Public HWda As Boolean                      '22.1.04 Settings werden erst nach Initialisierung gelesen
    Public FWCode As Integer                    '16.12.03 Error-Code wird in FW generiert bei Start oder Reset
    Public ModValid As Boolean                  'Antwort 0ADh kam an, kein Timeout
    ''' <summary>
    ''' Set and cleared only by Send_Doppelbyte, so it blocks a second exchange while one is
    ''' running.
    ''' </summary>
    Public busy As Boolean                      '8.3.04 defines if previous task is finished
    Public reboundpossible As Boolean           '18.4.07 defines whether ANDINBL is valid

    '----- Komplexe Befehle nach Code ablegen im Array (VERAGLEICH mit C51 EigeneDefs.x51)
    Public OpStrings(3) As String               '08.07.04
    '-----


    '----- Defaults, insgesamt etwas unschoen, aber faktisch notwendig fuer einfaches Schreiben
    Public Text_LanguageFile As String = "Language File"
    Public Text_Page As String = "Page"

    Public Text_Start As String = "Start"
    Public Text_Step As String = "Step"

    Public text_HardwareNotConnected As String = "No Hardware Connected"
    Public Text_HardwareOffline As String = "Hardware offline"
    Public Text_HardwareReady As String = "Hardware ready"
    Public Text_NoOperation As String = "No operation"
    Public Text_Executing As String = "Executing..."
    Public Text_WaitingTrigger As String = "Waiting on trigger"
    Public Text_Uploading As String = "Uploading..."

    Public Text_RenameSignalLabel As String = "Rename Signal Label"
    Public Text_RenamePageLabel As String = "Rename Page Label"
    Public Text_OpenSignal As String = "Open Signal Wafeform File"
    Public Text_SaveSignal As String = "Save Signal Wafeform File"
    Public Text_OpenProject As String = "Open Project"
    Public Text_SaveProject As String = "Save Project"
    Public Text_OpenControl As String = "Open User Control Parameter File"
    Public Text_SaveControl As String = "Save User Control Parameter File"
    Public Text_SignalWaveforms As String = "Signal Wafeforms"
    Public Text_CommaSeparated As String = "Comma Separated Format"
    Public Text_ProjectFiles As String = "Project files"
    Public Text_ControlFile As String = "User Control parameter file"

    Public Text_Warning As String = "Warning" '11.05.09 update for project acceptance
    Public Text_FileNotValid As String = "File not valid"
    Public Text_ErrorOOptions As String = "Error opening the Options file"
    Public Text_ErrorROptions As String = "Error reading from Options-file!"
    Public Text_ErrorWOptions As String = "Error writing to Options-file"
    Public Text_ErrorOLanguage As String = "Error opening the Language-File!"
    Public Text_ErrorRLanguage As String = "Error reading from Language-File!"
    Public Text_ErrorWWaveform As String = "Error writing to Waveform-file!"
    Public Text_ErrorOWaveform As String = "Error opening the Waveform-file!"
    Public Text_ErrorRWaveform As String = "Error reading from Waveform-file!"
    Public Text_ErrorWProject As String = "Error writing to Project-file!"
    Public Text_ErrorOProject As String = "Error opening the Project file!"
    Public Text_ErrorRProject As String = "Error reading from project file!"
    Public Text_ErrorWControl As String = "Error writing to User Control Parameter file!"
    Public Text_ErrorOControl As String = "Error opening the User Control Parameter file!"
    Public Text_ErrorRControl As String = "Error reading from User Control Parameter file!"
    Public Text_ErrorNewFile As String = "File is for a newer SW-version. Please consider installing the latest Waver Software."
    Public Text_ErrorOldFile As String = "File is for an older SW-version. Please use the respective file associated to this version of WaverAD."  '02.03.09
    Public Text_ErrorEmptyList As String = "List is empty"
    Public Text_ErrorMaxControls As String = "Maximum number of controls reached"
    Public Text_ErrorLinkCreate As String = "Error creating a shortcut"
    Public Text_TurnButton As String = "TurnKnob"
    Public Text_TrackBar As String = "TrackBar"
    Public Text_ComboBox As String = "ComboBox"
    Public Text_PushButton As String = "PushButton"
    Public Text_UserValue As String = "User Value"
    Public Text_UserUnit As String = "User Unit"

    Public Text_HConst As String = "Allowed Constants:"
    Public Text_HPI As String = "# : PI=3.141592..."
    Public Text_He As String = "e : =2.718281..."
    Public Text_HT As String = "T : Maximum Time"
    Public Text_HRest As String = "- : Remaining Time"
    Public Text_HCL As String = "CL : Time of left cursor"
    Public Text_HCR As String = "CR : Time of right cursor"
    Public Text_HC As String = "C : Time between cursors"
    Public Text_HXL As String = "XL : Time of left X-Cursor"
    Public Text_HXR As String = "XR : Time of right X-Cursor"
    Public Text_HX As String = "X : Time between X-Cursors"
    Public Text_HRL As String = "RL : Time of left edge of time range"
    Public Text_HRR As String = "RR : Time of right edge of time range"
    Public Text_HR As String = "R : Time within time range"
    Public Text_HYV As String = "Y : Full scale voltage"
    Public Text_HYB As String = "Y : Max. Byte Value (255)"
    Public Text_HSX As String = "SX : Existing Signal in Display"
    Public Text_HSM As String = "SM : Modification Signal"
    Public Text_HVar As String = "Allowed Variables:"
    Public Text_Htt As String = "t : Time (0 at left display limit)"
    Public Text_Htr As String = "r : Time (0 at left edge of time range)"
    Public Text_Htx As String = "x : Time (0 at left X-cursor)"
    Public Text_HUns As String = "Allowed Units:"
    Public Text_Hs As String = "s : Seconds - equally ms, us, ns"
    Public Text_Hv As String = "V : Volts"
    Public Text_HAct As String = "Allowed Actions:"
    Public Text_HAt As String = "@ : Repeat from first line"

    Public Text_ModSigNoName As String = "Unspecified name"

    '----- Lock-Email aenderung ---
    Public Text_MasterLock As String = "System is master-locked. Please get in contact with Fabrikam support."
    Public Text_CodeLock As String = "End of trial period. Please purchase an unlock code to continue."
    Public Text_Lock As String = "Hardware is locked"   'reserve

    Public Text_AnalysSig0 As String = "Time Signal"
    Public Text_AnalysSig1 As String = "Window"
    Public Text_AnalysSig2 As String = "Windowed Time Signal"
    Public Text_AnalysSig3 As String = "Frequency Spectrum"
    Public Text_Window0 As String = "None"  'conflict with window..
    Public Text_Window5 As String = "Cosine"

#End Region
#Region "GUI interface for status display and general modification of signals"   '26.06.08

    Public ActivePage As Byte                'Is a variable used to scroll through the pages.
    Public TimeModeL As Boolean             '0-Screen and Cursor defined, 1-Screen and Adress defined
    Public TimeModeR As Boolean             '0-Screen and Cursor defined, 1-Screen and Adress defined

    Public screenshot As Bitmap
    Public screencopy As Bitmap

#End Region
#Region "Offset-Parameter fuer AD"
    Public PixPerVolt As Single
    Public PixPerVal As Single      '19.06.08
    Public OffsetMaxY As Single
    Public OffsetMinY As Single
    Public OffsetVolt As Single
    Public OffsetY As Single
    Public NullVoltY As Single

    Public OFFMAXVOLT As Single = 4.15            'Differenzspannung 31.07.05
    Public OFFMINVOLT As Single = -3.84           'auch fuer FronEndTypen 1.7
    Public AMPMAXVOLT As Single = 4.82            'Differenzspannung 16.08.06
    Public AMPMINVOLT As Single = -4.7

    Public AnalogMaxY As Integer        '9.01.08 public defined as index AD value 255, or 0

    Public AmpFaktor As Single          '20.08.04 public 24.06.08
#End Region
#Region "Tools for UserControl"
    Public AnzCtrl As Byte              'Anz der User-Ctrl
    Public UserCtrl() As UserControl    'Array der User-Ctrl
    Public GBox() As GroupBox           'Array der GBoxen
    Public CtrlD() As TurnKnob          'Array der Drehknoepfe
    Public CtrlT() As TrackBar          'Array der Tracker
    Public CtrlC() As ComboBox          'Array der ComboControles
    Public CtrlB() As Button            'Array der Button
    Public Txt() As TextBox             'Array der Namens-Label
    Public Lbl() As Label               'Array der Label

    ''' <summary>
    ''' Builds the seven controls of slot i, named by type prefix and slot index, and puts the
    ''' group box with the caption at (X, Y) on User_Console. Only the slot's own control, its value
    ''' box and unit label are shown in it; the handlers are wired once the start values are set.
    ''' The data range goes to CtrlD for every type, as the project file stores it from there.
    ''' </summary>
    Private Sub MakeUserSlot(ByVal i As Integer, ByVal Typ As Byte, ByVal AByte As Byte, ByVal X As Integer, ByVal Y As Integer, ByVal Caption As String, ByVal ButVal As Byte, ByVal MaxDVal As Double, ByVal MinDVal As Double, ByVal MaxDat As Byte, ByVal MinDat As Byte, ByVal Unit As String)
        UserCtrl(i).Typ = Typ
        UserCtrl(i).AByte = AByte
        UserCtrl(i).ButVal = ButVal
        UserCtrl(i).MaxDVal = MaxDVal
        UserCtrl(i).MinDVal = MinDVal
        GBox(i) = New GroupBox With {.Name = "GB" & i, .Text = Caption, .Left = X, .Top = Y, .Width = 140, .Height = 150}
        CtrlD(i) = New TurnKnob With {.Name = "DR" & i, .Left = 30, .Top = 15, .Width = 80, .Height = 80, .Minimum = MinDat, .Maximum = MaxDat, .Visible = (Typ = 0)}
        CtrlT(i) = New TrackBar With {.Name = "TR" & i, .Left = 10, .Top = 30, .Width = 120, .Visible = (Typ = 1)}
        CtrlC(i) = New ComboBox With {.Name = "CB" & i, .Left = 10, .Top = 50, .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList, .Visible = (Typ = 2)}
        CtrlB(i) = New Button With {.Name = "BT" & i, .Text = Caption, .Left = 20, .Top = 45, .Width = 100, .Height = 40, .Visible = (Typ = 3)}
        Txt(i) = New TextBox With {.Name = "TX" & i, .Left = 25, .Top = 105, .Width = 65, .ReadOnly = True, .Visible = (Typ < 2),
                                   .Text = AnzValFromDatVal(MinDat, MaxDat, MinDVal, MaxDVal, ButVal).ToString("F3")}
        Lbl(i) = New Label With {.Name = "LB" & i, .Text = Unit, .Left = 92, .Top = 108, .AutoSize = True, .Visible = (Typ < 2)}
        GBox(i).Controls.AddRange(New Control() {CtrlD(i), CtrlT(i), CtrlC(i), CtrlB(i), Txt(i), Lbl(i)})
        User_Console.Controls.Add(GBox(i))
        AddHandler GBox(i).MouseClick, AddressOf User_Console.UserGB
    End Sub

    Public Sub MakeTurnKnob(ByVal i As Integer, ByVal AByte As Byte, ByVal X As Integer, ByVal Y As Integer, ByVal Caption As String, ByVal MaxDVal As Double, ByVal MinDVal As Double, ByVal MaxDat As Byte, ByVal MinDat As Byte, ByVal StartVal As Byte, ByVal Unit As String)
        MakeUserSlot(i, 0, AByte, X, Y, Caption, StartVal, MaxDVal, MinDVal, MaxDat, MinDat, Unit)
        CtrlD(i).Value = StartVal
        AddHandler CtrlD(i).KnobValueChanged, AddressOf User_Console.UserDreh
    End Sub

    Public Sub MakeTrackBar(ByVal i As Integer, ByVal AByte As Byte, ByVal X As Integer, ByVal Y As Integer, ByVal Caption As String, ByVal MaxDVal As Double, ByVal MinDVal As Double, ByVal MaxDat As Byte, ByVal MinDat As Byte, ByVal StartVal As Byte, ByVal Unit As String)
        MakeUserSlot(i, 1, AByte, X, Y, Caption, StartVal, MaxDVal, MinDVal, MaxDat, MinDat, Unit)
        CtrlT(i).Minimum = MinDat
        CtrlT(i).Maximum = MaxDat
        CtrlT(i).TickFrequency = (CInt(MaxDat) - MinDat) / 10
        CtrlT(i).Value = StartVal
        AddHandler CtrlT(i).ValueChanged, AddressOf User_Console.UserTrack
    End Sub

    Public Sub MakeComboBox(ByVal i As Integer, ByVal AByte As Byte, ByVal X As Integer, ByVal Y As Integer, ByVal Caption As String, ByVal Texte() As String, ByVal Codes() As Byte)
        MakeUserSlot(i, 2, AByte, X, Y, Caption, 0, 0, 0, 255, 0, "")
        UserCtrl(i).Werte = Codes
        CtrlC(i).Items.AddRange(Texte)
        ' An entry is always selected, so the HW init finds a code to send.
        CtrlC(i).SelectedIndex = 0
        AddHandler CtrlC(i).SelectedIndexChanged, AddressOf User_Console.UserCombo
    End Sub

    Public Sub MakePushButton(ByVal i As Integer, ByVal AByte As Byte, ByVal X As Integer, ByVal Y As Integer, ByVal Caption As String, ByVal ButVal As Byte)
        MakeUserSlot(i, 3, AByte, X, Y, Caption, ButVal, 0, 0, 255, 0, "")
        AddHandler CtrlB(i).Click, AddressOf User_Console.UserButt
    End Sub
#End Region

    ''' <summary>
    ''' Sends a two-byte command. A call made while HWda is False or another exchange is busy
    ''' returns at once and is dropped, not queued.
    ''' </summary>
    Public Sub Send_Doppelbyte(ByVal Byte1 As Byte, ByVal Byte2 As Byte)    'copy from processing module for Byte-transfer to module
        Dim Rets As Integer
        Dim Status As Integer, B1 As Byte
        If HWda = False Then Exit Sub
        If busy = True Then Exit Sub
        busy = True
        Do
            ' Waits while bit &H10 of the D2XX modem status is set, which the module holds while
            ' it is still busy.
            FT_Status = FT_GetModemStatus(FT_Handle, Status)        'wait until module is not busy (should be usually not)
            If HWda = False Then Exit Sub
        Loop Until ((Status And &H10) = 0)
        ' RTS stays set while the first byte is exchanged and is cleared for the second, so the
        ' module can tell the two bytes apart.
        FT_Status = FT_SetRts(FT_Handle)                            'Rx-pin is low to prepare for reading
        ' Each byte is resent until the module echoes the same value back. A module that never
        ' echoes it keeps this loop running until HWda turns False.
        Do          'in this loop additional exit to error is required, if valid busy but process still performed
            If HWda = False Then Exit Sub
            FT_Status = FT_Write_Bytes(FT_Handle, Byte1, 1, Rets)        'Byte-Befehl senden
            B1 = Receive_Byte()                     'Antwort warten
        Loop Until B1 = Byte1
        FT_Status = FT_ClrRts(FT_Handle)
        Do
            If HWda = False Then Exit Sub
            FT_Status = FT_Write_Bytes(FT_Handle, Byte2, 1, Rets)        'Byte2-Befehl senden
            B1 = Receive_Byte()                     'Antwort warten
        Loop Until B1 = Byte2
        ' Setting RTS again after the second echo makes the module execute the command.
        FT_Status = FT_SetRts(FT_Handle)                'Rx is inactive, Rx-executes
        busy = False
    End Sub
    '==================================================================================
    '=============================================================================
    Public Function Receive_Byte() As Byte
        Dim stat As Integer
        Dim input As Byte
        Dim anz As Integer
        If HWda Then
            stat = 0
            Do While stat = 0
                FT_Status = FT_GetQueueStatus(FT_Handle, stat)  'should be 0 only at false response
                If HWda = False Then Exit Function              'Task not performed 8.3.04
            Loop
            FT_Status = FT_Read_Bytes(FT_Handle, input, 1, anz)         '1 byte to ram
            FT_Status = FT_GetQueueStatus(FT_Handle, stat)
        End If
        Receive_Byte = input
    End Function
    '===================================================================================
    ' Address aktualisieren       
    Public Sub Retrieve_Address()
        Dim lo As Byte, hi As Byte
        If HWda Then
            ' Command 13 makes the module answer with two further bytes, low byte first, which are
            ' read right after.
            Send_Doppelbyte(13, 0)          'Addr & Page zurueckholen
            lo = Receive_Byte()             '16 Bit Adresse in 13 Bit
            hi = Receive_Byte()             '29.07.05 zusammenbasteln
            ' The low 5 bits of hi and all of lo form a 13-bit address from 0 to 8191, the sample
            ' range of DataSet. For example, hi = &HA3 and lo = &H10 give 3 * 256 + 16 = 784.
            ActAddress = (hi And 31) * 256 + lo
            ' The top 3 bits give page 0 to 7, which always fits Page(7). With hi = &HA3 this is
            ' page 5.
            ActivePage = (hi And &HE0) >> 5
            MainForm.PointerEinzeichnen()
            Page(ActivePage).Checked = True
        End If
    End Sub
    '================================================================================
    Public Sub ConsoleResize()                      '10.09.04 angepasst
        Dim X, Y As Integer
        X = 10
        Y = 5
        ' The guard skips the loop when there are no controls, so GBox need not be allocated then.
        If AnzCtrl > 0 Then
            For i As Byte = 0 To AnzCtrl - 1
                If GBox(i).Left > X Then X = GBox(i).Left
                If GBox(i).Top > Y Then Y = GBox(i).Top
            Next
        End If
        ' The console reaches 150 past the left edge and 165 past the top edge of the farthest
        ' group box. With no controls it is 160 by 170.
        User_Console.Width = X + 150
        User_Console.Height = Y + 165
    End Sub
    '==================================================================================since 45
    Public Function timeconvert(ByVal zeit As Double) As String
        Dim prefix, line As String
        prefix = "s"
        ' Zero and negative times also fall into this branch and show in ns. For example, 2.5E-8
        ' gives 25.00ns.
        If zeit < 0.0000001 Then
            zeit = zeit * 1000000000 '1E9
            prefix = "ns"
        ElseIf zeit < 0.0001 Then
            zeit = zeit * 1000000 '1E6
            prefix = "us"
        ElseIf zeit < 0.1 Then
            zeit = zeit * 1000
            prefix = "ms"
        End If
        ' F2 uses the current culture, so the decimal separator may be a comma.
        line = zeit.ToString("F2") + prefix
        Return line
    End Function
    '==================================================================================
    Public Function freqconvert(ByVal freq As Double) As String
        Dim prefix, line As String
        prefix = "Hz"
        ' For example, 2500 gives 2.50kHz and 3200000 gives 3.20MHz. Rounding can show 999.999 as
        ' 1000.00Hz. Negative values stay in Hz.
        If freq >= 1000000 Then
            freq = freq / 1000000  '1E6
            prefix = "MHz"
        ElseIf freq >= 1000 Then
            freq = freq / 1000
            prefix = "kHz"
        End If
        line = freq.ToString("F2") + prefix
        Return line
    End Function

    Public Function AnzValFromDatVal(ByVal MinDat As Double, ByVal MaxDat As Double, ByVal MinAnz As Double, ByVal MaxAnz As Double, ByVal DatVal As Double) As Double
        Dim Returnwert As Double        '10.06.09 Function comparing PlotRunner in Frontend
        ' Maps DatVal linearly from MinDat..MaxDat onto MinAnz..MaxAnz, and an inverted target
        ' works too. For example, data 0..255 onto pixels 200..0 turns 51 into 51 * (-200) / 255 +
        ' 200 = 160. If MinDat equals MaxDat the Double division gives Infinity or NaN, not an
        ' exception.
        Returnwert = (DatVal - MinDat) * (MaxAnz - MinAnz) / (MaxDat - MinDat) + MinAnz
        Return Returnwert
    End Function

End Module
