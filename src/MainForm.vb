' Declares the main window's menus, input boxes, option buttons, status bar, picture box and
' timers as WithEvents fields, and handles the form's construction and disposal. The constructor
' sets the shared flag EigeneDefs.HWda to False before InitializeComponent runs. Dispose frees the
' components container only when disposing is True and the container exists, and then always
' passes on to the base Form.
Imports System.Object
Imports System.Math
Imports System.ComponentModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to each control's events with Handles clauses.
    ''' These fields are Nothing until they are assigned, so no control should be touched before
    ''' InitializeComponent runs in New.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProjectLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProjectSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Freq As System.Windows.Forms.TextBox
    Friend WithEvents R_Single As System.Windows.Forms.RadioButton
    Friend WithEvents R_Continuous As System.Windows.Forms.RadioButton
    Friend WithEvents R_33 As System.Windows.Forms.RadioButton
    Friend WithEvents R_50 As System.Windows.Forms.RadioButton
    Friend WithEvents R_Digital As System.Windows.Forms.RadioButton
    Friend WithEvents R_Analog As System.Windows.Forms.RadioButton
    Friend WithEvents R_Manuell As System.Windows.Forms.RadioButton
    Friend WithEvents R_Extern As System.Windows.Forms.RadioButton
    Friend WithEvents C_Interface0 As System.Windows.Forms.CheckBox
    Friend WithEvents C_Interface1 As System.Windows.Forms.CheckBox
    Friend WithEvents TrackOff As System.Windows.Forms.TrackBar
    Friend WithEvents G_RunMode As System.Windows.Forms.GroupBox
    Friend WithEvents G_DigLevel As System.Windows.Forms.GroupBox
    Friend WithEvents G_Trigger As System.Windows.Forms.GroupBox
    Friend WithEvents G_Activation As System.Windows.Forms.GroupBox
    Friend WithEvents L_Off As System.Windows.Forms.Label
    Friend WithEvents T_Vpp As System.Windows.Forms.TextBox
    Friend WithEvents T_Off As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents L_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents C_FreqSelect As System.Windows.Forms.ComboBox
    Friend WithEvents Anzeige As System.Windows.Forms.PictureBox
    Friend WithEvents L_HWStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' These are Windows Forms timers, which raise Tick on the UI thread, so their handlers can
    ''' update controls directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer_HWConnect As System.Windows.Forms.Timer
    Friend WithEvents Timer_RunStatus As System.Windows.Forms.Timer
    Friend WithEvents AnzeigeMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuLoadWave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClearPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer_Progress As System.Windows.Forms.Timer
    Friend WithEvents MenuModWave As System.Windows.Forms.ToolStripMenuItem

    'Definitionen

    Public Sub New()
        ' Because this runs before InitializeComponent, the flag already reads False while the
        ' controls are being created and wired.
        EigeneDefs.HWda = False
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, or when the container was never created, this step is skipped
        ' and only the base cleanup runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This call runs last whichever branch was taken, so the Form always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
