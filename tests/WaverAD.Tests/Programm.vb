Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program through its own start (My.MyApplication.Run) on one STA thread, as a user
''' starts it, and hands the tests onto that thread. The default instances of the forms live on
''' that thread only, so every look at them goes through Ui. Dialogs that an action opens are
''' answered one after the other by Drive.
''' </summary>
Friend Module Programm
    Private UiThread As Thread
    Private Marshaller As Control
    Private ReadOnly StartRequest As New AutoResetEvent(False)
    Private ReadOnly Ended As New ManualResetEventSlim(True)
    Private StartFehler As Exception
    Public ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public ReadOnly WorkDir As String = Path.Combine(Home, "work")
    Public ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory

    ' Started on first use, outside the module's initialisation, which the thread itself needs.
    Private Sub Init()
        If UiThread IsNot Nothing Then Exit Sub
        Directory.CreateDirectory(WorkDir)
        Environment.CurrentDirectory = WorkDir
        Dim bereit As New ManualResetEventSlim(False)
        UiThread = New Thread(Sub()
                                  Marshaller = New Control()
                                  Marshaller.CreateControl()
                                  bereit.Set()
                                  Do
                                      ' Between two starts the thread still answers Ui.
                                      Do Until StartRequest.WaitOne(20)
                                          Application.DoEvents()
                                      Loop
                                      Try
                                          Call New Global.WaverAD.My.MyApplication().Run(New String() {})
                                      Catch ex As Exception
                                          StartFehler = ex
                                      End Try
                                      Ended.Set()
                                  Loop
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        bereit.Wait()
    End Sub

    ''' <summary>The program's default form instances (on its thread).</summary>
    Public ReadOnly Property Forms As Global.WaverAD.My.MyProject.MyForms
        Get
            ' Elsewhere My.Forms would make new instances for the asking thread.
            If Thread.CurrentThread IsNot UiThread Then Throw New InvalidOperationException("only on the program's thread")
            Return Global.WaverAD.My.MyProject.Forms
        End Get
    End Property

    Public ReadOnly Property Main As Global.WaverAD.MainForm
        Get
            Return Forms.MainForm
        End Get
    End Property

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Init()
        Return CType(Marshaller.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        Init()
        Marshaller.Invoke(a)
    End Sub

    Public Function Running() As Boolean
        Return Not Ended.IsSet
    End Function

    ''' <summary>
    ''' The registry flag of the licence (Nothing removes it) and the options file that the
    ''' program reads from its working folder (Nothing removes it).
    ''' </summary>
    Public Sub Prepare(ByVal LicenceFlag As Object, ByVal LanguageFile As String)
        Init()
        Dim Schluessel As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\FenriRo\WaverAD")
        If LicenceFlag Is Nothing Then Schluessel.DeleteValue("WaverAD12_001", False) Else Schluessel.SetValue("WaverAD12_001", LicenceFlag, RegistryValueKind.DWord)
        Schluessel.Close()
        Dim Optionen As String = Path.Combine(WorkDir, "Options.kwo")
        If LanguageFile Is Nothing Then
            File.Delete(Optionen)
        Else
            File.WriteAllLines(Optionen, New String() {"1.0:KWO-WaverAD Options File", "Do not modify", "ALL", Path.Combine(AppDir, LanguageFile), WorkDir, WorkDir, "4.15/-3.84/4.82/-4.70/0.00"})
        End If
    End Sub

    ''' <summary>
    ''' Ends a running program through its Exit menu, answering nothing.
    ''' </summary>
    Public Sub Quit()
        If Running() Then
            ' A test that failed may have left dialogs open: they are cancelled first.
            For Versuch = 1 To 10
                Dim Offen As Form = TopDialog()
                If Offen Is Nothing Then Exit For
                Marshaller.BeginInvoke(Sub() Offen.DialogResult = DialogResult.Cancel)
                Thread.Sleep(300)
            Next
            Marshaller.BeginInvoke(Sub() Main.MenuExit.PerformClick())
            If Not Ended.Wait(20000) Then Throw New TimeoutException("the program did not end")
        End If
    End Sub

    ''' <summary>
    ''' Starts the program and answers the dialogs that its start opens; returns once the main
    ''' window is set up, or the program has ended again.
    ''' </summary>
    Public Sub Start(ByVal ParamArray Answers() As Action(Of Form))
        Init()
        Quit()
        EigeneDefs.AfterInit = False
        StartFehler = Nothing
        Ended.Reset()
        StartRequest.Set()
        For Each Antwort In Answers
            Answer(WaitForDialog(Ended), Antwort)
        Next
        Dim Bis As Date = Now.AddSeconds(30)
        Do Until Ended.IsSet OrElse Ui(Function() EigeneDefs.AfterInit AndAlso Main.Visible)
            If Now > Bis Then Throw New TimeoutException("the main window did not open: " & OpenDialogs())
            Thread.Sleep(50)
        Loop
        If StartFehler IsNot Nothing Then Throw New Exception("start failed", StartFehler)
    End Sub

    ''' <summary>
    ''' The usual session: licence accepted, English, and the device stand-in's lock message (its
    ''' default firmware code) answered. A running session is kept.
    ''' </summary>
    Public Sub EnsureStarted()
        If Running() AndAlso TopDialog() Is Nothing AndAlso Not Ui(Function() Main.L_HWStatus.Text = Text_HardwareReady) Then Exit Sub
        Prepare(1, "English.kwl")
        Start()
        AnswerNext(AddressOf Confirm)
        WaitFor(Function() Main.L_HWStatus.Text = Text_HardwareOffline)
    End Sub

    ''' <summary>
    ''' A session whose device the test has unlocked by its own call (firmware code 2), so that it
    ''' is set up in full and reports "Hardware ready".
    ''' </summary>
    Public Sub EnsureReady()
        If Running() AndAlso TopDialog() Is Nothing AndAlso Ui(Function() Main.L_HWStatus.Text = Text_HardwareReady) Then Exit Sub
        Prepare(1, "English.kwl")
        WaverAD_SetFirmwareCode(2)
        Try
            Start()
            WaitFor(Function() Main.L_HWStatus.Text = Text_HardwareReady)
        Finally
            WaverAD_SetFirmwareCode(1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Act on the program's thread without waiting, answers each modal window that it opens
    ''' in turn, then waits for Act to end.
    ''' </summary>
    Public Sub Drive(ByVal Act As Action, ByVal ParamArray Answers() As Action(Of Form))
        Dim Fertig As New ManualResetEventSlim(False)
        Dim Fehler As Exception = Nothing
        Marshaller.BeginInvoke(Sub()
                                   Try
                                       Act()
                                   Catch ex As Exception
                                       Fehler = ex
                                   Finally
                                       Fertig.Set()
                                   End Try
                               End Sub)
        For Each Antwort In Answers
            Answer(WaitForDialog(Fertig), Antwort)
        Next
        If Not Fertig.Wait(60000) Then Throw New TimeoutException("still open: " & OpenDialogs())
        If Fehler IsNot Nothing Then Throw New Exception("action failed", Fehler)
    End Sub

    Private Function OpenDialogs() As String
        Return String.Join(", ", Ui(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & " " & f.Text & " " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))).ToArray()))
    End Function

    Private ReadOnly Gesehen As New Dictionary(Of Form, Integer)
    Private Zaehler As Integer

    ' The topmost modal window: the one that was seen open last.
    Private Function TopDialog() As Form
        Return Ui(Function()
                      Dim Offen = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal).ToList()
                      For Each f In Gesehen.Keys.Where(Function(g) Not Offen.Contains(g)).ToList()
                          Gesehen.Remove(f)
                      Next
                      For Each f In Offen.Where(Function(g) Not Gesehen.ContainsKey(g))
                          Zaehler += 1
                          Gesehen(f) = Zaehler
                      Next
                      Return Offen.OrderBy(Function(f) Gesehen(f)).LastOrDefault()
                  End Function)
    End Function

    Private Function WaitForDialog(ByVal Halt As ManualResetEventSlim, Optional ByVal Timeout As Integer = 30000) As Form
        Dim Bis As Date = Now.AddMilliseconds(Timeout)
        Do
            Dim Gefunden As Form = TopDialog()
            If Gefunden IsNot Nothing Then Return Gefunden
            If Halt IsNot Nothing AndAlso Halt.IsSet Then Throw New Exception("no dialog opened")
            If Now > Bis Then Throw New TimeoutException("no dialog opened; status: " & Ui(Function() If(Running(), Main.L_HWStatus.Text, "ended")))
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Answers the next modal window, one that no action of the test opens (a timer's).</summary>
    Public Sub AnswerNext(ByVal Antwort As Action(Of Form), Optional ByVal Timeout As Integer = 10000)
        Answer(WaitForDialog(Nothing, Timeout), Antwort)
    End Sub

    ''' <summary>Waits until the condition, read on the program's thread, holds.</summary>
    Public Sub WaitFor(ByVal Bedingung As Func(Of Boolean), Optional ByVal Sekunden As Integer = 10)
        Dim Bis As Date = Now.AddSeconds(Sekunden)
        Do Until Ui(Bedingung)
            If Now > Bis Then Throw New TimeoutException("waited in vain; open: " & OpenDialogs())
            Thread.Sleep(50)
        Loop
    End Sub

    Private AnswerFehler As Exception

    ' Answers the dialog on the program's thread, then waits until it has closed or has opened a
    ' dialog of its own, which the next answer takes.
    Private Sub Answer(ByVal Dialog As Form, ByVal Antwort As Action(Of Form))
        ' A dialog fills itself once shown (a file dialog its folder list): it settles first.
        Thread.Sleep(300)
        Marshaller.BeginInvoke(Sub()
                                   Try
                                       Antwort(Dialog)
                                   Catch ex As Exception
                                       AnswerFehler = ex
                                   End Try
                               End Sub)
        Dim Bis As Date = Now.AddSeconds(20)
        Do While TopDialog() Is Dialog
            If Now > Bis Then Throw New TimeoutException("dialog stayed open: " & OpenDialogs())
            Thread.Sleep(20)
        Loop
        If AnswerFehler IsNot Nothing Then
            Dim ex As Exception = AnswerFehler
            AnswerFehler = Nothing
            Throw New Exception("answer failed", ex)
        End If
    End Sub

    ' ---- Answers

    Public Sub Confirm(ByVal Dialog As Form)
        Dialog.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Confirms a message box and keeps its text.</summary>
    Public Function Message(ByVal Texte As List(Of String)) As Action(Of Form)
        Return Sub(Dialog)
                   Texte.Add(CStr(Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)))
                   Dialog.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Types a full path into a file dialog and presses its Open or Save button.</summary>
    Public Function FileName(ByVal Dialog As Func(Of FileDialog), ByVal Pfad As String) As Action(Of Form)
        Return Sub(f)
                   Dim Felder As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                   CType(GetType(FileDialog).GetField("fileNameComboBox", Felder).GetValue(Dialog()), ComboBox).Text = Pfad
                   CType(GetType(FileDialog).GetField("openSaveButton", Felder).GetValue(Dialog()), Button).PerformClick()
               End Sub
    End Function

    Public Function Click(ByVal Knopf As Func(Of Form, Button)) As Action(Of Form)
        Return Sub(f) Knopf(f).PerformClick()
    End Function

    ' ---- User input that has no Perform method: the control raises its own mouse events.

    Public Sub Mouse(ByVal Ziel As Control, ByVal Ereignis As String, ByVal Taste As MouseButtons, ByVal X As Integer, ByVal Y As Integer)
        GetType(Control).GetMethod("On" & Ereignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ziel, New Object() {New MouseEventArgs(Taste, 1, X, Y, 0)})
    End Sub

    ''' <summary>A left click (down, up, click) at X, Y, as Windows Forms raises it.</summary>
    Public Sub LeftClick(ByVal Ziel As Control, Optional ByVal X As Integer = 5, Optional ByVal Y As Integer = 5)
        Mouse(Ziel, "MouseDown", MouseButtons.Left, X, Y)
        Mouse(Ziel, "MouseUp", MouseButtons.Left, X, Y)
        Mouse(Ziel, "Click", MouseButtons.Left, X, Y)
        Mouse(Ziel, "MouseClick", MouseButtons.Left, X, Y)
    End Sub

    Public Sub SelectPage(ByVal Seite As Integer)
        Ui(Sub() LeftClick(PageLabel(Seite)))
    End Sub

    ''' <summary>Loads a waveform file into the active page through the menu and its file dialog.</summary>
    Public Sub LoadWave(ByVal Datei As String, ByVal ParamArray Weitere() As Action(Of Form))
        Drive(Sub() Main.MenuLoadWave.PerformClick(), New Action(Of Form)() {FileName(Function() Main.OpenFileDialog1, Datei)}.Concat(Weitere).ToArray())
    End Sub

    Public Function WorkFile(ByVal Name As String) As String
        Dim Pfad As String = Path.Combine(WorkDir, Name)
        File.Delete(Pfad)
        Return Pfad
    End Function

    ''' <summary>A two-column .csv: column 0 counts up, column 1 counts down, 8192 lines.</summary>
    Public Function RampCsv(ByVal Name As String) As String
        Dim Pfad As String = WorkFile(Name)
        File.WriteAllLines(Pfad, Enumerable.Range(0, 8192).Select(Function(i) (i Mod 256) & "," & (255 - i Mod 256)))
        Return Pfad
    End Function

    Public Function Data(ByVal Seite As Integer, ByVal Schnittstelle As Integer, ByVal Index As Integer) As Byte
        Return EigeneDefs.DataSet(Seite, Schnittstelle, Index)
    End Function
End Module

''' <summary>
''' What the device stand-in holds, read back through its test exports.
''' </summary>
Friend Module Geraet
    Declare Sub WaverAD_SetFirmwareCode Lib "FTD2XX.DLL" (ByVal Code As Integer)
    Declare Function WaverAD_PageByte Lib "FTD2XX.DLL" (ByVal Page As Integer, ByVal Index As Integer) As Integer
    Declare Function WaverAD_Register Lib "FTD2XX.DLL" (ByVal Command As Integer) As Integer
    Declare Function WaverAD_UserData Lib "FTD2XX.DLL" (ByVal Back As Integer) As Integer
    ' The D2XX call itself: the device is gone for the program, as when it is unplugged.
    Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal Handle As IntPtr) As Integer
End Module

''' <summary>Inputs on the main window that several test classes use.</summary>
Friend Module Eingaben
    ' A right click on the display sets where the context menu acts (upper half: interface 0).
    Public Sub RightClickDisplay(ByVal X As Integer, ByVal Oben As Boolean)
        Ui(Sub()
               Mouse(Main.Anzeige, "MouseClick", MouseButtons.Right, X, If(Oben, 5, Main.Anzeige.Height - 5))
               Main.AnzeigeMenu.Close()
           End Sub)
    End Sub

    ' Dragging a track bar raises Scroll; setting its value does not.
    Public Sub Scroll(ByVal Regler As TrackBar, ByVal Wert As Integer)
        Regler.Value = Wert
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Regler, New Object() {EventArgs.Empty})
    End Sub

    Public Function PageData(ByVal Seite As Integer, ByVal Schnittstelle As Integer) As Byte()
        Return Ui(Function() Enumerable.Range(0, 8192).Select(Function(i) DataSet(Seite, Schnittstelle, i)).ToArray())
    End Function

    ' Adds a control of the given type through the Add Control dialog, which then closes.
    Public Sub Add(ByVal Typ As Integer, ByVal AByte As Integer, ByVal Fuellen As Action(Of AddControl))
        Drive(Sub() Main.MenuAddControl.PerformClick(), Sub(f)
                                                            Dim A As AddControl = Forms.AddControl
                                                            A.C_ControlSelect.SelectedIndex = Typ
                                                            A.T_AByte.Value = AByte
                                                            Fuellen(A)
                                                            A.B_Add.PerformClick()
                                                            f.Close()
                                                        End Sub)
    End Sub

    Public Sub NewProject()
        Drive(Sub() Main.MenuProjectNew.PerformClick())
    End Sub
End Module
