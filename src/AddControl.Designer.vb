<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddControl
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.B_Add = New System.Windows.Forms.Button
        Me.B_cancel = New System.Windows.Forms.Button
        Me.T_CText = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.L_MinDat = New System.Windows.Forms.Label
        Me.L_MaxDat = New System.Windows.Forms.Label
        Me.L_Units = New System.Windows.Forms.Label
        Me.L_TFact = New System.Windows.Forms.Label
        Me.L_TOff = New System.Windows.Forms.Label
        Me.T_Units = New System.Windows.Forms.TextBox
        Me.T_MaxDVal = New System.Windows.Forms.TextBox
        Me.T_MinDVal = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.L_Unit = New System.Windows.Forms.Label
        Me.Button = New System.Windows.Forms.Button
        Me.T_Value = New System.Windows.Forms.TextBox
        Me.ComboBox = New System.Windows.Forms.ComboBox
        Me.TrackBar = New System.Windows.Forms.TrackBar
        Me.DataGridView = New System.Windows.Forms.DataGridView
        Me.DatText = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.L_Byte1 = New System.Windows.Forms.Label
        Me.L_Byte2 = New System.Windows.Forms.Label
        Me.T_MinDat = New System.Windows.Forms.NumericUpDown
        Me.T_MaxDat = New System.Windows.Forms.NumericUpDown
        Me.L_StdDat = New System.Windows.Forms.Label
        Me.T_StdDat = New System.Windows.Forms.NumericUpDown
        Me.C_ControlSelect = New System.Windows.Forms.ComboBox
        Me.T_AByte = New System.Windows.Forms.NumericUpDown
        Me.T_BValue = New System.Windows.Forms.NumericUpDown
        Me.L_Bvalue = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.B_Save = New System.Windows.Forms.Button
        Me.B_Load = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ComboListMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.Drehknopf = New WaverAD.TurnKnob
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T_MinDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T_MaxDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T_StdDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T_AByte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T_BValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ComboListMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'B_Add
        '
        Me.B_Add.Location = New System.Drawing.Point(21, 353)
        Me.B_Add.Name = "B_Add"
        Me.B_Add.Size = New System.Drawing.Size(133, 39)
        Me.B_Add.TabIndex = 1
        Me.B_Add.Text = "Add Control to Console"
        Me.B_Add.UseVisualStyleBackColor = True
        '
        'B_cancel
        '
        Me.B_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_cancel.Location = New System.Drawing.Point(312, 353)
        Me.B_cancel.Name = "B_cancel"
        Me.B_cancel.Size = New System.Drawing.Size(70, 39)
        Me.B_cancel.TabIndex = 2
        Me.B_cancel.Text = "Cancel"
        Me.B_cancel.UseVisualStyleBackColor = True
        '
        'T_CText
        '
        Me.T_CText.Location = New System.Drawing.Point(105, 86)
        Me.T_CText.Name = "T_CText"
        Me.T_CText.Size = New System.Drawing.Size(95, 20)
        Me.T_CText.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Control-Text"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Address-Byte"
        '
        'L_MinDat
        '
        Me.L_MinDat.AutoSize = True
        Me.L_MinDat.Location = New System.Drawing.Point(18, 153)
        Me.L_MinDat.Name = "L_MinDat"
        Me.L_MinDat.Size = New System.Drawing.Size(81, 13)
        Me.L_MinDat.TabIndex = 7
        Me.L_MinDat.Text = "Min. Data Code"
        '
        'L_MaxDat
        '
        Me.L_MaxDat.AutoSize = True
        Me.L_MaxDat.Location = New System.Drawing.Point(18, 185)
        Me.L_MaxDat.Name = "L_MaxDat"
        Me.L_MaxDat.Size = New System.Drawing.Size(81, 13)
        Me.L_MaxDat.TabIndex = 8
        Me.L_MaxDat.Text = "Max Data Code"
        '
        'L_Units
        '
        Me.L_Units.AutoSize = True
        Me.L_Units.Location = New System.Drawing.Point(18, 248)
        Me.L_Units.Name = "L_Units"
        Me.L_Units.Size = New System.Drawing.Size(31, 13)
        Me.L_Units.TabIndex = 9
        Me.L_Units.Text = "Units"
        '
        'L_TFact
        '
        Me.L_TFact.AutoSize = True
        Me.L_TFact.Location = New System.Drawing.Point(18, 277)
        Me.L_TFact.Name = "L_TFact"
        Me.L_TFact.Size = New System.Drawing.Size(94, 13)
        Me.L_TFact.TabIndex = 10
        Me.L_TFact.Text = "Max Display Value"
        '
        'L_TOff
        '
        Me.L_TOff.AutoSize = True
        Me.L_TOff.Location = New System.Drawing.Point(18, 308)
        Me.L_TOff.Name = "L_TOff"
        Me.L_TOff.Size = New System.Drawing.Size(94, 13)
        Me.L_TOff.TabIndex = 11
        Me.L_TOff.Text = "Min. Display Value"
        '
        'T_Units
        '
        Me.T_Units.Location = New System.Drawing.Point(131, 245)
        Me.T_Units.Name = "T_Units"
        Me.T_Units.Size = New System.Drawing.Size(69, 20)
        Me.T_Units.TabIndex = 14
        '
        'T_MaxDVal
        '
        Me.T_MaxDVal.Location = New System.Drawing.Point(131, 274)
        Me.T_MaxDVal.Name = "T_MaxDVal"
        Me.T_MaxDVal.Size = New System.Drawing.Size(69, 20)
        Me.T_MaxDVal.TabIndex = 15
        '
        'T_MinDVal
        '
        Me.T_MinDVal.Location = New System.Drawing.Point(131, 305)
        Me.T_MinDVal.Name = "T_MinDVal"
        Me.T_MinDVal.Size = New System.Drawing.Size(69, 20)
        Me.T_MinDVal.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(239, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "This is what you will get:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Drehknopf)
        Me.GroupBox1.Controls.Add(Me.L_Unit)
        Me.GroupBox1.Controls.Add(Me.Button)
        Me.GroupBox1.Controls.Add(Me.T_Value)
        Me.GroupBox1.Controls.Add(Me.ComboBox)
        Me.GroupBox1.Controls.Add(Me.TrackBar)
        Me.GroupBox1.Location = New System.Drawing.Point(242, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 140)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'L_Unit
        '
        Me.L_Unit.AutoSize = True
        Me.L_Unit.Location = New System.Drawing.Point(51, 75)
        Me.L_Unit.Name = "L_Unit"
        Me.L_Unit.Size = New System.Drawing.Size(59, 13)
        Me.L_Unit.TabIndex = 2
        Me.L_Unit.Text = "Labslgdfgd"
        Me.L_Unit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button
        '
        Me.Button.Location = New System.Drawing.Point(30, 54)
        Me.Button.Name = "Button"
        Me.Button.Size = New System.Drawing.Size(80, 36)
        Me.Button.TabIndex = 4
        Me.Button.Text = "Button1"
        Me.Button.UseVisualStyleBackColor = True
        Me.Button.Visible = False
        '
        'T_Value
        '
        Me.T_Value.Location = New System.Drawing.Point(54, 46)
        Me.T_Value.Name = "T_Value"
        Me.T_Value.ReadOnly = True
        Me.T_Value.Size = New System.Drawing.Size(77, 20)
        Me.T_Value.TabIndex = 1
        Me.T_Value.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboBox
        '
        Me.ComboBox.FormattingEnabled = True
        Me.ComboBox.Location = New System.Drawing.Point(6, 19)
        Me.ComboBox.MaxDropDownItems = 7
        Me.ComboBox.Name = "ComboBox"
        Me.ComboBox.Size = New System.Drawing.Size(129, 21)
        Me.ComboBox.TabIndex = 5
        '
        'TrackBar
        '
        Me.TrackBar.Location = New System.Drawing.Point(6, 13)
        Me.TrackBar.Name = "TrackBar"
        Me.TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar.Size = New System.Drawing.Size(42, 121)
        Me.TrackBar.TabIndex = 3
        Me.TrackBar.Visible = False
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DatText, Me.DataCode})
        Me.DataGridView.Location = New System.Drawing.Point(21, 153)
        Me.DataGridView.MultiSelect = False
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.RowHeadersVisible = False
        Me.DataGridView.RowTemplate.Height = 17
        Me.DataGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView.Size = New System.Drawing.Size(179, 174)
        Me.DataGridView.TabIndex = 28
        Me.DataGridView.Visible = False
        '
        'DatText
        '
        Me.DatText.HeaderText = "Choice Item"
        Me.DatText.Name = "DatText"
        Me.DatText.Width = 120
        '
        'DataCode
        '
        Me.DataCode.HeaderText = "Code"
        Me.DataCode.Name = "DataCode"
        Me.DataCode.Width = 40
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(239, 239)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(134, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "This is what the Control will"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(245, 281)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "First Byte:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(245, 305)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Second Byte:"
        '
        'L_Byte1
        '
        Me.L_Byte1.AutoSize = True
        Me.L_Byte1.Location = New System.Drawing.Point(330, 281)
        Me.L_Byte1.Name = "L_Byte1"
        Me.L_Byte1.Size = New System.Drawing.Size(39, 13)
        Me.L_Byte1.TabIndex = 22
        Me.L_Byte1.Text = "Label7"
        '
        'L_Byte2
        '
        Me.L_Byte2.AutoSize = True
        Me.L_Byte2.Location = New System.Drawing.Point(330, 305)
        Me.L_Byte2.Name = "L_Byte2"
        Me.L_Byte2.Size = New System.Drawing.Size(39, 13)
        Me.L_Byte2.TabIndex = 23
        Me.L_Byte2.Text = "Label8"
        '
        'T_MinDat
        '
        Me.T_MinDat.Location = New System.Drawing.Point(149, 151)
        Me.T_MinDat.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.T_MinDat.Name = "T_MinDat"
        Me.T_MinDat.Size = New System.Drawing.Size(51, 20)
        Me.T_MinDat.TabIndex = 24
        '
        'T_MaxDat
        '
        Me.T_MaxDat.Location = New System.Drawing.Point(149, 183)
        Me.T_MaxDat.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.T_MaxDat.Name = "T_MaxDat"
        Me.T_MaxDat.Size = New System.Drawing.Size(51, 20)
        Me.T_MaxDat.TabIndex = 25
        '
        'L_StdDat
        '
        Me.L_StdDat.AutoSize = True
        Me.L_StdDat.Location = New System.Drawing.Point(18, 216)
        Me.L_StdDat.Name = "L_StdDat"
        Me.L_StdDat.Size = New System.Drawing.Size(97, 13)
        Me.L_StdDat.TabIndex = 26
        Me.L_StdDat.Text = "StartUp Data Code"
        '
        'T_StdDat
        '
        Me.T_StdDat.Location = New System.Drawing.Point(149, 214)
        Me.T_StdDat.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.T_StdDat.Name = "T_StdDat"
        Me.T_StdDat.Size = New System.Drawing.Size(51, 20)
        Me.T_StdDat.TabIndex = 27
        '
        'C_ControlSelect
        '
        Me.C_ControlSelect.FormattingEnabled = True
        Me.C_ControlSelect.Location = New System.Drawing.Point(21, 24)
        Me.C_ControlSelect.Name = "C_ControlSelect"
        Me.C_ControlSelect.Size = New System.Drawing.Size(179, 21)
        Me.C_ControlSelect.TabIndex = 29
        Me.C_ControlSelect.Text = "Turnknob"
        '
        'T_AByte
        '
        Me.T_AByte.Location = New System.Drawing.Point(149, 118)
        Me.T_AByte.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.T_AByte.Name = "T_AByte"
        Me.T_AByte.Size = New System.Drawing.Size(51, 20)
        Me.T_AByte.TabIndex = 30
        '
        'T_BValue
        '
        Me.T_BValue.Location = New System.Drawing.Point(149, 151)
        Me.T_BValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.T_BValue.Name = "T_BValue"
        Me.T_BValue.Size = New System.Drawing.Size(51, 20)
        Me.T_BValue.TabIndex = 31
        '
        'L_Bvalue
        '
        Me.L_Bvalue.AutoSize = True
        Me.L_Bvalue.Location = New System.Drawing.Point(18, 153)
        Me.L_Bvalue.Name = "L_Bvalue"
        Me.L_Bvalue.Size = New System.Drawing.Size(58, 13)
        Me.L_Bvalue.TabIndex = 32
        Me.L_Bvalue.Text = "Data Code"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(239, 252)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "send to the ext. hardware:"
        '
        'B_Save
        '
        Me.B_Save.Location = New System.Drawing.Point(160, 354)
        Me.B_Save.Name = "B_Save"
        Me.B_Save.Size = New System.Drawing.Size(70, 38)
        Me.B_Save.TabIndex = 34
        Me.B_Save.Text = "Save"
        Me.B_Save.UseVisualStyleBackColor = True
        '
        'B_Load
        '
        Me.B_Load.Location = New System.Drawing.Point(236, 353)
        Me.B_Load.Name = "B_Load"
        Me.B_Load.Size = New System.Drawing.Size(70, 39)
        Me.B_Load.TabIndex = 35
        Me.B_Load.Text = "Load"
        Me.B_Load.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ComboListMenu
        '
        Me.ComboListMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMoveUp, Me.MenuMoveDown, Me.MenuRemove})
        Me.ComboListMenu.Name = "ComboListMenu"
        Me.ComboListMenu.Size = New System.Drawing.Size(141, 70)
        '
        'MenuMoveUp
        '
        Me.MenuMoveUp.Name = "MenuMoveUp"
        Me.MenuMoveUp.Size = New System.Drawing.Size(140, 22)
        Me.MenuMoveUp.Text = "Move up"
        '
        'MenuMoveDown
        '
        Me.MenuMoveDown.Name = "MenuMoveDown"
        Me.MenuMoveDown.Size = New System.Drawing.Size(140, 22)
        Me.MenuMoveDown.Text = "Move down"
        '
        'MenuRemove
        '
        Me.MenuRemove.Name = "MenuRemove"
        Me.MenuRemove.Size = New System.Drawing.Size(140, 22)
        Me.MenuRemove.Text = "Remove"
        '
        'Drehknopf
        '
        Me.Drehknopf.KnobColor = System.Drawing.Color.DarkOrange
        Me.Drehknopf.Location = New System.Drawing.Point(33, 16)
        Me.Drehknopf.Maximum = 255
        Me.Drehknopf.Minimum = 0
        Me.Drehknopf.Name = "Drehknopf"
        Me.Drehknopf.Size = New System.Drawing.Size(77, 77)
        Me.Drehknopf.TabIndex = 34
        Me.Drehknopf.Text = "TurnKnob1"
        Me.Drehknopf.Value = 0
        '
        'AddControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_cancel
        Me.ClientSize = New System.Drawing.Size(395, 404)
        Me.Controls.Add(Me.B_Load)
        Me.Controls.Add(Me.B_Save)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_Bvalue)
        Me.Controls.Add(Me.T_BValue)
        Me.Controls.Add(Me.DataGridView)
        Me.Controls.Add(Me.T_AByte)
        Me.Controls.Add(Me.C_ControlSelect)
        Me.Controls.Add(Me.T_StdDat)
        Me.Controls.Add(Me.L_StdDat)
        Me.Controls.Add(Me.T_MaxDat)
        Me.Controls.Add(Me.T_MinDat)
        Me.Controls.Add(Me.L_Byte2)
        Me.Controls.Add(Me.L_Byte1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_MinDVal)
        Me.Controls.Add(Me.T_MaxDVal)
        Me.Controls.Add(Me.T_Units)
        Me.Controls.Add(Me.L_TOff)
        Me.Controls.Add(Me.L_TFact)
        Me.Controls.Add(Me.L_Units)
        Me.Controls.Add(Me.L_MaxDat)
        Me.Controls.Add(Me.L_MinDat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_CText)
        Me.Controls.Add(Me.B_cancel)
        Me.Controls.Add(Me.B_Add)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "AddControl"
        Me.ShowInTaskbar = False
        Me.Text = "Add User Control"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T_MinDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T_MaxDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T_StdDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T_AByte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T_BValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ComboListMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_Add As System.Windows.Forms.Button
    Friend WithEvents B_cancel As System.Windows.Forms.Button
    Friend WithEvents T_CText As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents L_MinDat As System.Windows.Forms.Label
    Friend WithEvents L_MaxDat As System.Windows.Forms.Label
    Friend WithEvents L_Units As System.Windows.Forms.Label
    Friend WithEvents L_TFact As System.Windows.Forms.Label
    Friend WithEvents L_TOff As System.Windows.Forms.Label
    Friend WithEvents T_Units As System.Windows.Forms.TextBox
    Friend WithEvents T_MaxDVal As System.Windows.Forms.TextBox
    Friend WithEvents T_MinDVal As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents L_Byte1 As System.Windows.Forms.Label
    Friend WithEvents L_Byte2 As System.Windows.Forms.Label
    Friend WithEvents L_Unit As System.Windows.Forms.Label
    Friend WithEvents T_Value As System.Windows.Forms.TextBox
    Friend WithEvents T_MinDat As System.Windows.Forms.NumericUpDown
    Friend WithEvents T_MaxDat As System.Windows.Forms.NumericUpDown
    Friend WithEvents L_StdDat As System.Windows.Forms.Label
    Friend WithEvents T_StdDat As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button As System.Windows.Forms.Button
    Friend WithEvents TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents DataText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_ControlSelect As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents T_AByte As System.Windows.Forms.NumericUpDown
    Friend WithEvents T_BValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents L_Bvalue As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Drehknopf As WaverAD.TurnKnob
    Friend WithEvents DatText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents B_Save As System.Windows.Forms.Button
    Friend WithEvents B_Load As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ComboListMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRemove As System.Windows.Forms.ToolStripMenuItem
End Class
