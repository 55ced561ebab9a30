Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.WaverADToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuProjectNew = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuProjectLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuProjectSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuViewConsole = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAddControl = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuExtProg = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuUpload = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuRewind = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuRun = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPause = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStop = New System.Windows.Forms.ToolStripMenuItem
        Me.T_Freq = New System.Windows.Forms.TextBox
        Me.R_Single = New System.Windows.Forms.RadioButton
        Me.R_Continuous = New System.Windows.Forms.RadioButton
        Me.R_33 = New System.Windows.Forms.RadioButton
        Me.R_50 = New System.Windows.Forms.RadioButton
        Me.R_Digital = New System.Windows.Forms.RadioButton
        Me.R_Analog = New System.Windows.Forms.RadioButton
        Me.R_Manuell = New System.Windows.Forms.RadioButton
        Me.R_Extern = New System.Windows.Forms.RadioButton
        Me.C_Interface0 = New System.Windows.Forms.CheckBox
        Me.C_Interface1 = New System.Windows.Forms.CheckBox
        Me.TrackOff = New System.Windows.Forms.TrackBar
        Me.G_RunMode = New System.Windows.Forms.GroupBox
        Me.R_Step = New System.Windows.Forms.RadioButton
        Me.C_Sequenced = New System.Windows.Forms.CheckBox
        Me.G_DigLevel = New System.Windows.Forms.GroupBox
        Me.G_Trigger = New System.Windows.Forms.GroupBox
        Me.G_Activation = New System.Windows.Forms.GroupBox
        Me.L_Off = New System.Windows.Forms.Label
        Me.T_Vpp = New System.Windows.Forms.TextBox
        Me.T_Off = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.L_HWStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.L_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ProgBar = New System.Windows.Forms.ToolStripProgressBar
        Me.C_FreqSelect = New System.Windows.Forms.ComboBox
        Me.Timer_HWConnect = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_RunStatus = New System.Windows.Forms.Timer(Me.components)
        Me.AnzeigeMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuLoadWave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuModWave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuClearWave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveWave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuZoomFull = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuClearPage = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSwapWave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFFTAnz = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_Progress = New System.Windows.Forms.Timer(Me.components)
        Me.L_TL = New System.Windows.Forms.Label
        Me.L_TR = New System.Windows.Forms.Label
        Me.L_T = New System.Windows.Forms.Label
        Me.L_F = New System.Windows.Forms.Label
        Me.L_Funit = New System.Windows.Forms.Label
        Me.TimeScroll = New System.Windows.Forms.HScrollBar
        Me.T_vmax = New System.Windows.Forms.TextBox
        Me.T_vmin = New System.Windows.Forms.TextBox
        Me.L_Vpp = New System.Windows.Forms.Label
        Me.L_Vmax = New System.Windows.Forms.Label
        Me.L_Vmin = New System.Windows.Forms.Label
        Me.L_V1 = New System.Windows.Forms.Label
        Me.L_V2 = New System.Windows.Forms.Label
        Me.L_V = New System.Windows.Forms.Label
        Me.L_Vppunit = New System.Windows.Forms.Label
        Me.L_Vmaxunit = New System.Windows.Forms.Label
        Me.L_Vminunit = New System.Windows.Forms.Label
        Me.L_Offsetunit = New System.Windows.Forms.Label
        Me.G_SampleFreq = New System.Windows.Forms.GroupBox
        Me.DrehFreq = New WaverAD.TurnKnob
        Me.G_Amplitude = New System.Windows.Forms.GroupBox
        Me.DrehAmp = New WaverAD.TurnKnob
        Me.G_PageSelect = New System.Windows.Forms.GroupBox
        Me.Anzeige = New System.Windows.Forms.PictureBox
        Me.L_Clk = New System.Windows.Forms.Label
        Me.ByteVal0 = New System.Windows.Forms.Label
        Me.ByteVal1 = New System.Windows.Forms.Label
        Me.MainMenu.SuspendLayout()
        CType(Me.TrackOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.G_RunMode.SuspendLayout()
        Me.G_DigLevel.SuspendLayout()
        Me.G_Trigger.SuspendLayout()
        Me.G_Activation.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.AnzeigeMenu.SuspendLayout()
        Me.G_SampleFreq.SuspendLayout()
        Me.G_Amplitude.SuspendLayout()
        CType(Me.Anzeige, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WaverADToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ToolStripMenuItem2, Me.MenuUpload, Me.MenuRewind, Me.MenuRun, Me.MenuPause, Me.MenuStop})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MainMenu.Size = New System.Drawing.Size(696, 24)
        Me.MainMenu.TabIndex = 12
        Me.MainMenu.Text = "MenuStrip1"
        '
        'WaverADToolStripMenuItem
        '
        Me.WaverADToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOptions, Me.MenuInfo, Me.MenuExit})
        Me.WaverADToolStripMenuItem.Name = "WaverADToolStripMenuItem"
        Me.WaverADToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.WaverADToolStripMenuItem.Text = "WaverAD"
        '
        'MenuOptions
        '
        Me.MenuOptions.Name = "MenuOptions"
        Me.MenuOptions.Size = New System.Drawing.Size(122, 22)
        Me.MenuOptions.Text = "Options"
        '
        'MenuInfo
        '
        Me.MenuInfo.Name = "MenuInfo"
        Me.MenuInfo.Size = New System.Drawing.Size(122, 22)
        Me.MenuInfo.Text = "Info"
        '
        'MenuExit
        '
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Size = New System.Drawing.Size(122, 22)
        Me.MenuExit.Text = "Exit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuProjectNew, Me.MenuProjectLoad, Me.MenuProjectSave})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(53, 20)
        Me.ToolStripMenuItem1.Text = "Project"
        '
        'MenuProjectNew
        '
        Me.MenuProjectNew.Name = "MenuProjectNew"
        Me.MenuProjectNew.Size = New System.Drawing.Size(121, 22)
        Me.MenuProjectNew.Text = "New"
        '
        'MenuProjectLoad
        '
        Me.MenuProjectLoad.Name = "MenuProjectLoad"
        Me.MenuProjectLoad.Size = New System.Drawing.Size(121, 22)
        Me.MenuProjectLoad.Text = "Load..."
        '
        'MenuProjectSave
        '
        Me.MenuProjectSave.Name = "MenuProjectSave"
        Me.MenuProjectSave.Size = New System.Drawing.Size(121, 22)
        Me.MenuProjectSave.Text = "Save..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuViewConsole, Me.MenuAddControl, Me.MenuExtProg})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(84, 20)
        Me.ToolStripMenuItem3.Text = "User Controls"
        '
        'MenuViewConsole
        '
        Me.MenuViewConsole.Name = "MenuViewConsole"
        Me.MenuViewConsole.Size = New System.Drawing.Size(211, 22)
        Me.MenuViewConsole.Text = "View User Control Console"
        '
        'MenuAddControl
        '
        Me.MenuAddControl.Name = "MenuAddControl"
        Me.MenuAddControl.Size = New System.Drawing.Size(211, 22)
        Me.MenuAddControl.Text = "Add User Control"
        '
        'MenuExtProg
        '
        Me.MenuExtProg.Name = "MenuExtProg"
        Me.MenuExtProg.Size = New System.Drawing.Size(211, 22)
        Me.MenuExtProg.Text = "Program Extension Adress"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Enabled = False
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(133, 20)
        Me.ToolStripMenuItem2.Text = "                                      "
        '
        'MenuUpload
        '
        Me.MenuUpload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuUpload.Enabled = False
        Me.MenuUpload.Image = My.Resources.Resources.MenuUpload2
        Me.MenuUpload.Name = "MenuUpload"
        Me.MenuUpload.Size = New System.Drawing.Size(28, 20)
        Me.MenuUpload.Text = "Upload"
        Me.MenuUpload.ToolTipText = "Upload Waveform"
        '
        'MenuRewind
        '
        Me.MenuRewind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuRewind.Enabled = False
        Me.MenuRewind.Image = My.Resources.Resources.MenuRewind
        Me.MenuRewind.ImageTransparentColor = System.Drawing.Color.White
        Me.MenuRewind.Name = "MenuRewind"
        Me.MenuRewind.Size = New System.Drawing.Size(28, 20)
        Me.MenuRewind.Text = "Rewind"
        Me.MenuRewind.ToolTipText = "Rewind Waveform"
        '
        'MenuRun
        '
        Me.MenuRun.AutoToolTip = True
        Me.MenuRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuRun.Enabled = False
        Me.MenuRun.Image = My.Resources.Resources.MenuRun
        Me.MenuRun.ImageTransparentColor = System.Drawing.Color.White
        Me.MenuRun.Name = "MenuRun"
        Me.MenuRun.Size = New System.Drawing.Size(28, 20)
        Me.MenuRun.Text = "Start"
        '
        'MenuPause
        '
        Me.MenuPause.AutoToolTip = True
        Me.MenuPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuPause.Enabled = False
        Me.MenuPause.Image = My.Resources.Resources.MenuPause
        Me.MenuPause.ImageTransparentColor = System.Drawing.Color.White
        Me.MenuPause.Name = "MenuPause"
        Me.MenuPause.Size = New System.Drawing.Size(28, 20)
        Me.MenuPause.Text = "Pause"
        '
        'MenuStop
        '
        Me.MenuStop.AutoToolTip = True
        Me.MenuStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuStop.Enabled = False
        Me.MenuStop.Image = My.Resources.Resources.MenuStop
        Me.MenuStop.ImageTransparentColor = System.Drawing.Color.White
        Me.MenuStop.Name = "MenuStop"
        Me.MenuStop.Size = New System.Drawing.Size(28, 20)
        Me.MenuStop.Text = "Stop"
        '
        'T_Freq
        '
        Me.T_Freq.Enabled = False
        Me.T_Freq.Location = New System.Drawing.Point(25, 141)
        Me.T_Freq.Name = "T_Freq"
        Me.T_Freq.Size = New System.Drawing.Size(53, 20)
        Me.T_Freq.TabIndex = 21
        Me.T_Freq.Text = "2.080"
        Me.T_Freq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'R_Single
        '
        Me.R_Single.AutoSize = True
        Me.R_Single.Location = New System.Drawing.Point(10, 39)
        Me.R_Single.Name = "R_Single"
        Me.R_Single.Size = New System.Drawing.Size(54, 17)
        Me.R_Single.TabIndex = 26
        Me.R_Single.Text = "Single"
        Me.R_Single.UseVisualStyleBackColor = True
        '
        'R_Continuous
        '
        Me.R_Continuous.AutoSize = True
        Me.R_Continuous.Location = New System.Drawing.Point(9, 60)
        Me.R_Continuous.Name = "R_Continuous"
        Me.R_Continuous.Size = New System.Drawing.Size(78, 17)
        Me.R_Continuous.TabIndex = 27
        Me.R_Continuous.Text = "Continuous"
        Me.R_Continuous.UseVisualStyleBackColor = True
        '
        'R_33
        '
        Me.R_33.AutoSize = True
        Me.R_33.Enabled = False
        Me.R_33.Location = New System.Drawing.Point(9, 17)
        Me.R_33.Name = "R_33"
        Me.R_33.Size = New System.Drawing.Size(47, 17)
        Me.R_33.TabIndex = 28
        Me.R_33.Text = "3,3V"
        Me.R_33.UseVisualStyleBackColor = True
        '
        'R_50
        '
        Me.R_50.AutoSize = True
        Me.R_50.Enabled = False
        Me.R_50.Location = New System.Drawing.Point(9, 40)
        Me.R_50.Name = "R_50"
        Me.R_50.Size = New System.Drawing.Size(47, 17)
        Me.R_50.TabIndex = 29
        Me.R_50.Text = "5,0V"
        Me.R_50.UseVisualStyleBackColor = True
        '
        'R_Digital
        '
        Me.R_Digital.AutoSize = True
        Me.R_Digital.Location = New System.Drawing.Point(37, 39)
        Me.R_Digital.Name = "R_Digital"
        Me.R_Digital.Size = New System.Drawing.Size(54, 17)
        Me.R_Digital.TabIndex = 30
        Me.R_Digital.Text = "Digital"
        Me.R_Digital.UseVisualStyleBackColor = True
        '
        'R_Analog
        '
        Me.R_Analog.AutoSize = True
        Me.R_Analog.Location = New System.Drawing.Point(37, 60)
        Me.R_Analog.Name = "R_Analog"
        Me.R_Analog.Size = New System.Drawing.Size(58, 17)
        Me.R_Analog.TabIndex = 31
        Me.R_Analog.Text = "Analog"
        Me.R_Analog.UseVisualStyleBackColor = True
        '
        'R_Manuell
        '
        Me.R_Manuell.AutoSize = True
        Me.R_Manuell.Location = New System.Drawing.Point(10, 17)
        Me.R_Manuell.Name = "R_Manuell"
        Me.R_Manuell.Size = New System.Drawing.Size(60, 17)
        Me.R_Manuell.TabIndex = 32
        Me.R_Manuell.Text = "Manual"
        Me.R_Manuell.UseVisualStyleBackColor = True
        '
        'R_Extern
        '
        Me.R_Extern.AutoSize = True
        Me.R_Extern.Location = New System.Drawing.Point(9, 38)
        Me.R_Extern.Name = "R_Extern"
        Me.R_Extern.Size = New System.Drawing.Size(63, 17)
        Me.R_Extern.TabIndex = 33
        Me.R_Extern.Text = "External"
        Me.R_Extern.UseVisualStyleBackColor = True
        '
        'C_Interface0
        '
        Me.C_Interface0.AutoSize = True
        Me.C_Interface0.Location = New System.Drawing.Point(18, 16)
        Me.C_Interface0.Name = "C_Interface0"
        Me.C_Interface0.Size = New System.Drawing.Size(77, 17)
        Me.C_Interface0.TabIndex = 34
        Me.C_Interface0.Text = "Interface 0"
        Me.C_Interface0.UseVisualStyleBackColor = True
        '
        'C_Interface1
        '
        Me.C_Interface1.AutoSize = True
        Me.C_Interface1.Location = New System.Drawing.Point(18, 84)
        Me.C_Interface1.Name = "C_Interface1"
        Me.C_Interface1.Size = New System.Drawing.Size(77, 17)
        Me.C_Interface1.TabIndex = 35
        Me.C_Interface1.Text = "Interface 1"
        Me.C_Interface1.UseVisualStyleBackColor = True
        '
        'TrackOff
        '
        Me.TrackOff.Location = New System.Drawing.Point(50, 44)
        Me.TrackOff.Maximum = 57
        Me.TrackOff.Minimum = 5
        Me.TrackOff.Name = "TrackOff"
        Me.TrackOff.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackOff.Size = New System.Drawing.Size(42, 176)
        Me.TrackOff.TabIndex = 39
        Me.TrackOff.TickFrequency = 52
        Me.TrackOff.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackOff.Value = 30
        '
        'G_RunMode
        '
        Me.G_RunMode.Controls.Add(Me.R_Step)
        Me.G_RunMode.Controls.Add(Me.C_Sequenced)
        Me.G_RunMode.Controls.Add(Me.R_Continuous)
        Me.G_RunMode.Controls.Add(Me.R_Single)
        Me.G_RunMode.Location = New System.Drawing.Point(312, 420)
        Me.G_RunMode.Name = "G_RunMode"
        Me.G_RunMode.Size = New System.Drawing.Size(108, 107)
        Me.G_RunMode.TabIndex = 40
        Me.G_RunMode.TabStop = False
        Me.G_RunMode.Text = "Run Mode"
        '
        'R_Step
        '
        Me.R_Step.AutoSize = True
        Me.R_Step.Location = New System.Drawing.Point(10, 19)
        Me.R_Step.Name = "R_Step"
        Me.R_Step.Size = New System.Drawing.Size(47, 17)
        Me.R_Step.TabIndex = 29
        Me.R_Step.TabStop = True
        Me.R_Step.Text = "Step"
        Me.R_Step.UseVisualStyleBackColor = True
        '
        'C_Sequenced
        '
        Me.C_Sequenced.AutoSize = True
        Me.C_Sequenced.Location = New System.Drawing.Point(10, 84)
        Me.C_Sequenced.Name = "C_Sequenced"
        Me.C_Sequenced.Size = New System.Drawing.Size(81, 17)
        Me.C_Sequenced.TabIndex = 28
        Me.C_Sequenced.Text = "Sequenced"
        Me.C_Sequenced.UseVisualStyleBackColor = True
        '
        'G_DigLevel
        '
        Me.G_DigLevel.Controls.Add(Me.R_50)
        Me.G_DigLevel.Controls.Add(Me.R_33)
        Me.G_DigLevel.Enabled = False
        Me.G_DigLevel.Location = New System.Drawing.Point(191, 533)
        Me.G_DigLevel.Name = "G_DigLevel"
        Me.G_DigLevel.Size = New System.Drawing.Size(115, 61)
        Me.G_DigLevel.TabIndex = 41
        Me.G_DigLevel.TabStop = False
        Me.G_DigLevel.Text = "Digital Level"
        '
        'G_Trigger
        '
        Me.G_Trigger.Controls.Add(Me.R_Extern)
        Me.G_Trigger.Controls.Add(Me.R_Manuell)
        Me.G_Trigger.Location = New System.Drawing.Point(312, 533)
        Me.G_Trigger.Name = "G_Trigger"
        Me.G_Trigger.Size = New System.Drawing.Size(108, 61)
        Me.G_Trigger.TabIndex = 43
        Me.G_Trigger.TabStop = False
        Me.G_Trigger.Text = "Trigger"
        '
        'G_Activation
        '
        Me.G_Activation.Controls.Add(Me.R_Analog)
        Me.G_Activation.Controls.Add(Me.C_Interface1)
        Me.G_Activation.Controls.Add(Me.R_Digital)
        Me.G_Activation.Controls.Add(Me.C_Interface0)
        Me.G_Activation.Location = New System.Drawing.Point(191, 420)
        Me.G_Activation.Name = "G_Activation"
        Me.G_Activation.Size = New System.Drawing.Size(115, 107)
        Me.G_Activation.TabIndex = 44
        Me.G_Activation.TabStop = False
        Me.G_Activation.Text = "Activation"
        '
        'L_Off
        '
        Me.L_Off.AutoSize = True
        Me.L_Off.Location = New System.Drawing.Point(12, 109)
        Me.L_Off.Name = "L_Off"
        Me.L_Off.Size = New System.Drawing.Size(35, 13)
        Me.L_Off.TabIndex = 47
        Me.L_Off.Text = "Offset"
        '
        'T_Vpp
        '
        Me.T_Vpp.Enabled = False
        Me.T_Vpp.Location = New System.Drawing.Point(51, 99)
        Me.T_Vpp.Name = "T_Vpp"
        Me.T_Vpp.Size = New System.Drawing.Size(35, 20)
        Me.T_Vpp.TabIndex = 49
        Me.T_Vpp.Text = "0,00"
        Me.T_Vpp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'T_Off
        '
        Me.T_Off.Enabled = False
        Me.T_Off.Location = New System.Drawing.Point(9, 122)
        Me.T_Off.Name = "T_Off"
        Me.T_Off.Size = New System.Drawing.Size(35, 20)
        Me.T_Off.TabIndex = 50
        Me.T_Off.Text = "0,00"
        Me.T_Off.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.L_HWStatus, Me.ToolStripStatusLabel1, Me.L_Status, Me.ProgBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 610)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(696, 22)
        Me.StatusStrip1.TabIndex = 59
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'L_HWStatus
        '
        Me.L_HWStatus.Name = "L_HWStatus"
        Me.L_HWStatus.Size = New System.Drawing.Size(89, 17)
        Me.L_HWStatus.Text = "Hardware Offline"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(419, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'L_Status
        '
        Me.L_Status.Name = "L_Status"
        Me.L_Status.Size = New System.Drawing.Size(71, 17)
        Me.L_Status.Text = "No Operation"
        '
        'ProgBar
        '
        Me.ProgBar.Maximum = 10
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(100, 16)
        '
        'C_FreqSelect
        '
        Me.C_FreqSelect.FormattingEnabled = True
        Me.C_FreqSelect.Items.AddRange(New Object() {"  25MHz - 100MHz", "  10MHz - 40MHz", "    5MHz - 20MHz", " 2,5MHz - 10MHz", "    1MHz - 4MHz", " 500kHz - 2MHz", " 250kHz - 1MHz", " 100kHz - 400kHz", "   50kHz - 200kHz", "   25kHz - 100kHz", "12,5kHz - 50kHz", "6,25kHz - 25kHz"})
        Me.C_FreqSelect.Location = New System.Drawing.Point(6, 19)
        Me.C_FreqSelect.Name = "C_FreqSelect"
        Me.C_FreqSelect.Size = New System.Drawing.Size(115, 21)
        Me.C_FreqSelect.TabIndex = 60
        Me.C_FreqSelect.Text = "1MHz - 4MHz"
        '
        'Timer_HWConnect
        '
        Me.Timer_HWConnect.Interval = 3000
        '
        'Timer_RunStatus
        '
        '
        'AnzeigeMenu
        '
        Me.AnzeigeMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuLoadWave, Me.MenuModWave, Me.MenuClearWave, Me.MenuSaveWave, Me.MenuFFTAnz, Me.ToolStripSeparator1, Me.MenuZoomIn, Me.MenuZoomOut, Me.MenuZoomFull, Me.ToolStripSeparator2, Me.MenuClearPage, Me.MenuSwapWave})
        Me.AnzeigeMenu.Name = "ContextMenuStrip1"
        Me.AnzeigeMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.AnzeigeMenu.Size = New System.Drawing.Size(178, 258)
        '
        'MenuLoadWave
        '
        Me.MenuLoadWave.Name = "MenuLoadWave"
        Me.MenuLoadWave.Size = New System.Drawing.Size(177, 22)
        Me.MenuLoadWave.Text = "Load Waveform"
        '
        'MenuModWave
        '
        Me.MenuModWave.Name = "MenuModWave"
        Me.MenuModWave.Size = New System.Drawing.Size(177, 22)
        Me.MenuModWave.Text = "Modify Waveform"
        '
        'MenuClearWave
        '
        Me.MenuClearWave.Name = "MenuClearWave"
        Me.MenuClearWave.Size = New System.Drawing.Size(177, 22)
        Me.MenuClearWave.Text = "Clear Waveform"
        '
        'MenuSaveWave
        '
        Me.MenuSaveWave.Name = "MenuSaveWave"
        Me.MenuSaveWave.Size = New System.Drawing.Size(177, 22)
        Me.MenuSaveWave.Text = "Save Waveform"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(174, 6)
        '
        'MenuZoomIn
        '
        Me.MenuZoomIn.Name = "MenuZoomIn"
        Me.MenuZoomIn.Size = New System.Drawing.Size(177, 22)
        Me.MenuZoomIn.Text = "Zoom In"
        '
        'MenuZoomOut
        '
        Me.MenuZoomOut.Enabled = False
        Me.MenuZoomOut.Name = "MenuZoomOut"
        Me.MenuZoomOut.Size = New System.Drawing.Size(177, 22)
        Me.MenuZoomOut.Text = "Zoom Out"
        '
        'MenuZoomFull
        '
        Me.MenuZoomFull.Enabled = False
        Me.MenuZoomFull.Name = "MenuZoomFull"
        Me.MenuZoomFull.Size = New System.Drawing.Size(177, 22)
        Me.MenuZoomFull.Text = "Zoom Full"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(174, 6)
        '
        'MenuClearPage
        '
        Me.MenuClearPage.Name = "MenuClearPage"
        Me.MenuClearPage.Size = New System.Drawing.Size(177, 22)
        Me.MenuClearPage.Text = "Clear Page"
        '
        'MenuSwapWave
        '
        Me.MenuSwapWave.Name = "MenuSwapWave"
        Me.MenuSwapWave.Size = New System.Drawing.Size(177, 22)
        Me.MenuSwapWave.Text = "Swap Waveforms"
        '
        'MenuFFTAnz
        '
        Me.MenuFFTAnz.Name = "MenuFFTAnz"
        Me.MenuFFTAnz.Size = New System.Drawing.Size(177, 22)
        Me.MenuFFTAnz.Text = "Waveform Analysis"
        '
        'Timer_Progress
        '
        '
        'L_TL
        '
        Me.L_TL.AutoSize = True
        Me.L_TL.Location = New System.Drawing.Point(184, 371)
        Me.L_TL.Name = "L_TL"
        Me.L_TL.Size = New System.Drawing.Size(32, 13)
        Me.L_TL.TabIndex = 69
        Me.L_TL.Text = "L_TL"
        Me.L_TL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'L_TR
        '
        Me.L_TR.AutoSize = True
        Me.L_TR.Location = New System.Drawing.Point(274, 371)
        Me.L_TR.Name = "L_TR"
        Me.L_TR.Size = New System.Drawing.Size(34, 13)
        Me.L_TR.TabIndex = 70
        Me.L_TR.Text = "L_TR"
        '
        'L_T
        '
        Me.L_T.AutoSize = True
        Me.L_T.Location = New System.Drawing.Point(228, 385)
        Me.L_T.Name = "L_T"
        Me.L_T.Size = New System.Drawing.Size(26, 13)
        Me.L_T.TabIndex = 71
        Me.L_T.Text = "L_T"
        '
        'L_F
        '
        Me.L_F.AutoSize = True
        Me.L_F.Location = New System.Drawing.Point(229, 402)
        Me.L_F.Name = "L_F"
        Me.L_F.Size = New System.Drawing.Size(25, 13)
        Me.L_F.TabIndex = 72
        Me.L_F.Text = "L_F"
        '
        'L_Funit
        '
        Me.L_Funit.AutoSize = True
        Me.L_Funit.Location = New System.Drawing.Point(84, 144)
        Me.L_Funit.Name = "L_Funit"
        Me.L_Funit.Size = New System.Drawing.Size(29, 13)
        Me.L_Funit.TabIndex = 73
        Me.L_Funit.Text = "MHz"
        '
        'TimeScroll
        '
        Me.TimeScroll.LargeChange = 8192
        Me.TimeScroll.Location = New System.Drawing.Point(77, 26)
        Me.TimeScroll.Maximum = 8191
        Me.TimeScroll.Name = "TimeScroll"
        Me.TimeScroll.Size = New System.Drawing.Size(574, 18)
        Me.TimeScroll.TabIndex = 74
        '
        'T_vmax
        '
        Me.T_vmax.Enabled = False
        Me.T_vmax.Location = New System.Drawing.Point(51, 123)
        Me.T_vmax.Name = "T_vmax"
        Me.T_vmax.Size = New System.Drawing.Size(35, 20)
        Me.T_vmax.TabIndex = 75
        Me.T_vmax.Text = "0,00"
        Me.T_vmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'T_vmin
        '
        Me.T_vmin.Enabled = False
        Me.T_vmin.Location = New System.Drawing.Point(51, 146)
        Me.T_vmin.Name = "T_vmin"
        Me.T_vmin.Size = New System.Drawing.Size(35, 20)
        Me.T_vmin.TabIndex = 76
        Me.T_vmin.Text = "0,00"
        Me.T_vmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_Vpp
        '
        Me.L_Vpp.AutoSize = True
        Me.L_Vpp.Location = New System.Drawing.Point(19, 102)
        Me.L_Vpp.Name = "L_Vpp"
        Me.L_Vpp.Size = New System.Drawing.Size(26, 13)
        Me.L_Vpp.TabIndex = 77
        Me.L_Vpp.Text = "Vpp"
        '
        'L_Vmax
        '
        Me.L_Vmax.AutoSize = True
        Me.L_Vmax.Location = New System.Drawing.Point(12, 126)
        Me.L_Vmax.Name = "L_Vmax"
        Me.L_Vmax.Size = New System.Drawing.Size(33, 13)
        Me.L_Vmax.TabIndex = 78
        Me.L_Vmax.Text = "Vmax"
        '
        'L_Vmin
        '
        Me.L_Vmin.AutoSize = True
        Me.L_Vmin.Location = New System.Drawing.Point(15, 149)
        Me.L_Vmin.Name = "L_Vmin"
        Me.L_Vmin.Size = New System.Drawing.Size(30, 13)
        Me.L_Vmin.TabIndex = 79
        Me.L_Vmin.Text = "Vmin"
        '
        'L_V1
        '
        Me.L_V1.AutoSize = True
        Me.L_V1.Location = New System.Drawing.Point(654, 122)
        Me.L_V1.Name = "L_V1"
        Me.L_V1.Size = New System.Drawing.Size(32, 13)
        Me.L_V1.TabIndex = 80
        Me.L_V1.Text = "L_V1"
        '
        'L_V2
        '
        Me.L_V2.AutoSize = True
        Me.L_V2.Location = New System.Drawing.Point(654, 96)
        Me.L_V2.Name = "L_V2"
        Me.L_V2.Size = New System.Drawing.Size(32, 13)
        Me.L_V2.TabIndex = 81
        Me.L_V2.Text = "L_V2"
        Me.L_V2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'L_V
        '
        Me.L_V.AutoSize = True
        Me.L_V.Location = New System.Drawing.Point(635, 109)
        Me.L_V.Name = "L_V"
        Me.L_V.Size = New System.Drawing.Size(26, 13)
        Me.L_V.TabIndex = 82
        Me.L_V.Text = "L_V"
        '
        'L_Vppunit
        '
        Me.L_Vppunit.AutoSize = True
        Me.L_Vppunit.Location = New System.Drawing.Point(85, 102)
        Me.L_Vppunit.Name = "L_Vppunit"
        Me.L_Vppunit.Size = New System.Drawing.Size(14, 13)
        Me.L_Vppunit.TabIndex = 85
        Me.L_Vppunit.Text = "V"
        '
        'L_Vmaxunit
        '
        Me.L_Vmaxunit.AutoSize = True
        Me.L_Vmaxunit.Location = New System.Drawing.Point(85, 126)
        Me.L_Vmaxunit.Name = "L_Vmaxunit"
        Me.L_Vmaxunit.Size = New System.Drawing.Size(14, 13)
        Me.L_Vmaxunit.TabIndex = 86
        Me.L_Vmaxunit.Text = "V"
        '
        'L_Vminunit
        '
        Me.L_Vminunit.AutoSize = True
        Me.L_Vminunit.Location = New System.Drawing.Point(85, 149)
        Me.L_Vminunit.Name = "L_Vminunit"
        Me.L_Vminunit.Size = New System.Drawing.Size(14, 13)
        Me.L_Vminunit.TabIndex = 87
        Me.L_Vminunit.Text = "V"
        '
        'L_Offsetunit
        '
        Me.L_Offsetunit.AutoSize = True
        Me.L_Offsetunit.Location = New System.Drawing.Point(33, 145)
        Me.L_Offsetunit.Name = "L_Offsetunit"
        Me.L_Offsetunit.Size = New System.Drawing.Size(14, 13)
        Me.L_Offsetunit.TabIndex = 88
        Me.L_Offsetunit.Text = "V"
        '
        'G_SampleFreq
        '
        Me.G_SampleFreq.Controls.Add(Me.L_Funit)
        Me.G_SampleFreq.Controls.Add(Me.DrehFreq)
        Me.G_SampleFreq.Controls.Add(Me.C_FreqSelect)
        Me.G_SampleFreq.Controls.Add(Me.T_Freq)
        Me.G_SampleFreq.Location = New System.Drawing.Point(426, 420)
        Me.G_SampleFreq.Name = "G_SampleFreq"
        Me.G_SampleFreq.Size = New System.Drawing.Size(130, 174)
        Me.G_SampleFreq.TabIndex = 89
        Me.G_SampleFreq.TabStop = False
        Me.G_SampleFreq.Text = "Sample-Frequency"
        '
        'DrehFreq
        '
        Me.DrehFreq.KnobColor = System.Drawing.Color.IndianRed
        Me.DrehFreq.Location = New System.Drawing.Point(23, 58)
        Me.DrehFreq.Maximum = 196
        Me.DrehFreq.Minimum = 46
        Me.DrehFreq.Name = "DrehFreq"
        Me.DrehFreq.Size = New System.Drawing.Size(77, 77)
        Me.DrehFreq.TabIndex = 92
        Me.DrehFreq.Text = "TurnKnob1"
        Me.DrehFreq.Value = 121
        '
        'G_Amplitude
        '
        Me.G_Amplitude.Controls.Add(Me.L_Vminunit)
        Me.G_Amplitude.Controls.Add(Me.DrehAmp)
        Me.G_Amplitude.Controls.Add(Me.L_Vmaxunit)
        Me.G_Amplitude.Controls.Add(Me.L_Vppunit)
        Me.G_Amplitude.Controls.Add(Me.L_Vmin)
        Me.G_Amplitude.Controls.Add(Me.L_Vmax)
        Me.G_Amplitude.Controls.Add(Me.L_Vpp)
        Me.G_Amplitude.Controls.Add(Me.T_vmax)
        Me.G_Amplitude.Controls.Add(Me.T_vmin)
        Me.G_Amplitude.Controls.Add(Me.T_Vpp)
        Me.G_Amplitude.Location = New System.Drawing.Point(562, 420)
        Me.G_Amplitude.Name = "G_Amplitude"
        Me.G_Amplitude.Size = New System.Drawing.Size(124, 174)
        Me.G_Amplitude.TabIndex = 90
        Me.G_Amplitude.TabStop = False
        Me.G_Amplitude.Text = "Amplitude"
        '
        'DrehAmp
        '
        Me.DrehAmp.KnobColor = System.Drawing.Color.Aquamarine
        Me.DrehAmp.Location = New System.Drawing.Point(22, 16)
        Me.DrehAmp.Maximum = 128
        Me.DrehAmp.Minimum = 0
        Me.DrehAmp.Name = "DrehAmp"
        Me.DrehAmp.Size = New System.Drawing.Size(77, 77)
        Me.DrehAmp.TabIndex = 93
        Me.DrehAmp.Text = "TurnKnob2"
        Me.DrehAmp.Value = 63
        '
        'G_PageSelect
        '
        Me.G_PageSelect.Location = New System.Drawing.Point(12, 420)
        Me.G_PageSelect.Name = "G_PageSelect"
        Me.G_PageSelect.Size = New System.Drawing.Size(173, 174)
        Me.G_PageSelect.TabIndex = 91
        Me.G_PageSelect.TabStop = False
        Me.G_PageSelect.Text = "Page Select"
        '
        'Anzeige
        '
        Me.Anzeige.BackColor = System.Drawing.Color.Black
        Me.Anzeige.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Anzeige.Location = New System.Drawing.Point(92, 44)
        Me.Anzeige.MinimumSize = New System.Drawing.Size(100, 100)
        Me.Anzeige.Name = "Anzeige"
        Me.Anzeige.Size = New System.Drawing.Size(542, 315)
        Me.Anzeige.TabIndex = 61
        Me.Anzeige.TabStop = False
        '
        'L_Clk
        '
        Me.L_Clk.AutoSize = True
        Me.L_Clk.BackColor = System.Drawing.Color.Black
        Me.L_Clk.ForeColor = System.Drawing.Color.White
        Me.L_Clk.Location = New System.Drawing.Point(70, 346)
        Me.L_Clk.Name = "L_Clk"
        Me.L_Clk.Size = New System.Drawing.Size(22, 13)
        Me.L_Clk.TabIndex = 92
        Me.L_Clk.Text = "Clk"
        Me.L_Clk.Visible = False
        '
        'ByteVal0
        '
        Me.ByteVal0.AutoSize = True
        Me.ByteVal0.Location = New System.Drawing.Point(667, 109)
        Me.ByteVal0.Name = "ByteVal0"
        Me.ByteVal0.Size = New System.Drawing.Size(19, 13)
        Me.ByteVal0.TabIndex = 93
        Me.ByteVal0.Text = "d0"
        Me.ByteVal0.Visible = False
        '
        'ByteVal1
        '
        Me.ByteVal1.AutoSize = True
        Me.ByteVal1.Location = New System.Drawing.Point(665, 255)
        Me.ByteVal1.Name = "ByteVal1"
        Me.ByteVal1.Size = New System.Drawing.Size(19, 13)
        Me.ByteVal1.TabIndex = 94
        Me.ByteVal1.Text = "d0"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 632)
        Me.Controls.Add(Me.ByteVal1)
        Me.Controls.Add(Me.ByteVal0)
        Me.Controls.Add(Me.L_Clk)
        Me.Controls.Add(Me.G_Amplitude)
        Me.Controls.Add(Me.G_SampleFreq)
        Me.Controls.Add(Me.L_V)
        Me.Controls.Add(Me.G_PageSelect)
        Me.Controls.Add(Me.L_V2)
        Me.Controls.Add(Me.L_Offsetunit)
        Me.Controls.Add(Me.L_V1)
        Me.Controls.Add(Me.TimeScroll)
        Me.Controls.Add(Me.L_F)
        Me.Controls.Add(Me.L_T)
        Me.Controls.Add(Me.L_TL)
        Me.Controls.Add(Me.L_TR)
        Me.Controls.Add(Me.Anzeige)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.G_Activation)
        Me.Controls.Add(Me.G_DigLevel)
        Me.Controls.Add(Me.G_Trigger)
        Me.Controls.Add(Me.G_RunMode)
        Me.Controls.Add(Me.L_Off)
        Me.Controls.Add(Me.T_Off)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.TrackOff)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(650, 635)
        Me.Name = "MainForm"
        Me.Text = "WaverAD"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.TrackOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.G_RunMode.ResumeLayout(False)
        Me.G_RunMode.PerformLayout()
        Me.G_DigLevel.ResumeLayout(False)
        Me.G_DigLevel.PerformLayout()
        Me.G_Trigger.ResumeLayout(False)
        Me.G_Trigger.PerformLayout()
        Me.G_Activation.ResumeLayout(False)
        Me.G_Activation.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.AnzeigeMenu.ResumeLayout(False)
        Me.G_SampleFreq.ResumeLayout(False)
        Me.G_SampleFreq.PerformLayout()
        Me.G_Amplitude.ResumeLayout(False)
        Me.G_Amplitude.PerformLayout()
        CType(Me.Anzeige, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
