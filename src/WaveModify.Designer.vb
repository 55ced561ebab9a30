<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaveModify
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.T_RangeFrom = New System.Windows.Forms.TextBox
        Me.T_RangeTo = New System.Windows.Forms.TextBox
        Me.C_Signal = New System.Windows.Forms.ComboBox
        Me.B_Implement = New System.Windows.Forms.Button
        Me.R_Interface = New System.Windows.Forms.RadioButton
        Me.R_Bit = New System.Windows.Forms.RadioButton
        Me.G_Signal = New System.Windows.Forms.GroupBox
        Me.G_Range = New System.Windows.Forms.GroupBox
        Me.G_Help = New System.Windows.Forms.GroupBox
        Me.T_Help = New System.Windows.Forms.TextBox
        Me.Tab_Modify = New System.Windows.Forms.TabControl
        Me.TabNew = New System.Windows.Forms.TabPage
        Me.Grid_Modify = New System.Windows.Forms.DataGridView
        Me.TimeCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ModCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabLoad = New System.Windows.Forms.TabPage
        Me.L_WaveSelect = New System.Windows.Forms.Label
        Me.L_Filename = New System.Windows.Forms.Label
        Me.C_WaveSelect = New System.Windows.Forms.ComboBox
        Me.T_Filename = New System.Windows.Forms.TextBox
        Me.G_Modulation = New System.Windows.Forms.GroupBox
        Me.L_Modulation = New System.Windows.Forms.Label
        Me.T_ModMod = New System.Windows.Forms.TextBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.B_Try = New System.Windows.Forms.Button
        Me.ModTermMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.B_Close = New System.Windows.Forms.Button
        Me.G_Signal.SuspendLayout()
        Me.G_Range.SuspendLayout()
        Me.G_Help.SuspendLayout()
        Me.Tab_Modify.SuspendLayout()
        Me.TabNew.SuspendLayout()
        CType(Me.Grid_Modify, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLoad.SuspendLayout()
        Me.G_Modulation.SuspendLayout()
        Me.ModTermMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'T_RangeFrom
        '
        Me.T_RangeFrom.Location = New System.Drawing.Point(10, 19)
        Me.T_RangeFrom.Name = "T_RangeFrom"
        Me.T_RangeFrom.Size = New System.Drawing.Size(121, 20)
        Me.T_RangeFrom.TabIndex = 0
        Me.T_RangeFrom.Text = "0"
        '
        'T_RangeTo
        '
        Me.T_RangeTo.Location = New System.Drawing.Point(139, 19)
        Me.T_RangeTo.Name = "T_RangeTo"
        Me.T_RangeTo.Size = New System.Drawing.Size(121, 20)
        Me.T_RangeTo.TabIndex = 1
        Me.T_RangeTo.Text = "T"
        '
        'C_Signal
        '
        Me.C_Signal.FormattingEnabled = True
        Me.C_Signal.Items.AddRange(New Object() {"Interface 0", "Interface 1"})
        Me.C_Signal.Location = New System.Drawing.Point(10, 19)
        Me.C_Signal.Name = "C_Signal"
        Me.C_Signal.Size = New System.Drawing.Size(140, 21)
        Me.C_Signal.TabIndex = 4
        Me.C_Signal.Text = "Interface 0"
        '
        'B_Implement
        '
        Me.B_Implement.Location = New System.Drawing.Point(365, 371)
        Me.B_Implement.Name = "B_Implement"
        Me.B_Implement.Size = New System.Drawing.Size(98, 35)
        Me.B_Implement.TabIndex = 8
        Me.B_Implement.Text = "Implement"
        Me.B_Implement.UseVisualStyleBackColor = True
        '
        'R_Interface
        '
        Me.R_Interface.AutoSize = True
        Me.R_Interface.Checked = True
        Me.R_Interface.Location = New System.Drawing.Point(165, 19)
        Me.R_Interface.Name = "R_Interface"
        Me.R_Interface.Size = New System.Drawing.Size(86, 17)
        Me.R_Interface.TabIndex = 13
        Me.R_Interface.TabStop = True
        Me.R_Interface.Text = "Full Interface"
        Me.R_Interface.UseVisualStyleBackColor = True
        '
        'R_Bit
        '
        Me.R_Bit.AutoSize = True
        Me.R_Bit.Location = New System.Drawing.Point(165, 42)
        Me.R_Bit.Name = "R_Bit"
        Me.R_Bit.Size = New System.Drawing.Size(69, 17)
        Me.R_Bit.TabIndex = 14
        Me.R_Bit.Text = "Single Bit"
        Me.R_Bit.UseVisualStyleBackColor = True
        '
        'G_Signal
        '
        Me.G_Signal.Controls.Add(Me.R_Bit)
        Me.G_Signal.Controls.Add(Me.R_Interface)
        Me.G_Signal.Controls.Add(Me.C_Signal)
        Me.G_Signal.Location = New System.Drawing.Point(12, 12)
        Me.G_Signal.Name = "G_Signal"
        Me.G_Signal.Size = New System.Drawing.Size(267, 67)
        Me.G_Signal.TabIndex = 15
        Me.G_Signal.TabStop = False
        Me.G_Signal.Text = "Signal Choise"
        '
        'G_Range
        '
        Me.G_Range.Controls.Add(Me.T_RangeTo)
        Me.G_Range.Controls.Add(Me.T_RangeFrom)
        Me.G_Range.Location = New System.Drawing.Point(12, 85)
        Me.G_Range.Name = "G_Range"
        Me.G_Range.Size = New System.Drawing.Size(267, 50)
        Me.G_Range.TabIndex = 16
        Me.G_Range.TabStop = False
        Me.G_Range.Text = "X-Cursors"
        '
        'G_Help
        '
        Me.G_Help.Controls.Add(Me.T_Help)
        Me.G_Help.Location = New System.Drawing.Point(285, 12)
        Me.G_Help.Name = "G_Help"
        Me.G_Help.Size = New System.Drawing.Size(256, 341)
        Me.G_Help.TabIndex = 18
        Me.G_Help.TabStop = False
        Me.G_Help.Text = "Quick help"
        '
        'T_Help
        '
        Me.T_Help.Location = New System.Drawing.Point(10, 19)
        Me.T_Help.Multiline = True
        Me.T_Help.Name = "T_Help"
        Me.T_Help.ReadOnly = True
        Me.T_Help.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_Help.Size = New System.Drawing.Size(238, 312)
        Me.T_Help.TabIndex = 0
        '
        'Tab_Modify
        '
        Me.Tab_Modify.Controls.Add(Me.TabNew)
        Me.Tab_Modify.Controls.Add(Me.TabLoad)
        Me.Tab_Modify.Location = New System.Drawing.Point(12, 141)
        Me.Tab_Modify.Name = "Tab_Modify"
        Me.Tab_Modify.SelectedIndex = 0
        Me.Tab_Modify.Size = New System.Drawing.Size(267, 212)
        Me.Tab_Modify.TabIndex = 19
        '
        'TabNew
        '
        Me.TabNew.Controls.Add(Me.Grid_Modify)
        Me.TabNew.Location = New System.Drawing.Point(4, 22)
        Me.TabNew.Name = "TabNew"
        Me.TabNew.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNew.Size = New System.Drawing.Size(259, 186)
        Me.TabNew.TabIndex = 0
        Me.TabNew.Text = "New"
        Me.TabNew.UseVisualStyleBackColor = True
        '
        'Grid_Modify
        '
        Me.Grid_Modify.AllowUserToResizeRows = False
        Me.Grid_Modify.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid_Modify.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TimeCol, Me.ModCol})
        Me.Grid_Modify.Location = New System.Drawing.Point(3, 3)
        Me.Grid_Modify.MultiSelect = False
        Me.Grid_Modify.Name = "Grid_Modify"
        Me.Grid_Modify.RowHeadersVisible = False
        Me.Grid_Modify.RowTemplate.Height = 18
        Me.Grid_Modify.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Grid_Modify.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Grid_Modify.Size = New System.Drawing.Size(253, 177)
        Me.Grid_Modify.TabIndex = 13
        '
        'TimeCol
        '
        Me.TimeCol.HeaderText = "Time"
        Me.TimeCol.Name = "TimeCol"
        Me.TimeCol.Width = 50
        '
        'ModCol
        '
        Me.ModCol.HeaderText = "Mod Term"
        Me.ModCol.Name = "ModCol"
        Me.ModCol.Width = 180
        '
        'TabLoad
        '
        Me.TabLoad.Controls.Add(Me.L_WaveSelect)
        Me.TabLoad.Controls.Add(Me.L_Filename)
        Me.TabLoad.Controls.Add(Me.C_WaveSelect)
        Me.TabLoad.Controls.Add(Me.T_Filename)
        Me.TabLoad.Location = New System.Drawing.Point(4, 22)
        Me.TabLoad.Name = "TabLoad"
        Me.TabLoad.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLoad.Size = New System.Drawing.Size(259, 186)
        Me.TabLoad.TabIndex = 1
        Me.TabLoad.Text = "Load"
        Me.TabLoad.UseVisualStyleBackColor = True
        '
        'L_WaveSelect
        '
        Me.L_WaveSelect.AutoSize = True
        Me.L_WaveSelect.Location = New System.Drawing.Point(3, 42)
        Me.L_WaveSelect.Name = "L_WaveSelect"
        Me.L_WaveSelect.Size = New System.Drawing.Size(103, 13)
        Me.L_WaveSelect.TabIndex = 3
        Me.L_WaveSelect.Text = "Waveform Selection"
        '
        'L_Filename
        '
        Me.L_Filename.AutoSize = True
        Me.L_Filename.Location = New System.Drawing.Point(3, 3)
        Me.L_Filename.Name = "L_Filename"
        Me.L_Filename.Size = New System.Drawing.Size(49, 13)
        Me.L_Filename.TabIndex = 2
        Me.L_Filename.Text = "Filename"
        '
        'C_WaveSelect
        '
        Me.C_WaveSelect.FormattingEnabled = True
        Me.C_WaveSelect.Location = New System.Drawing.Point(6, 58)
        Me.C_WaveSelect.Name = "C_WaveSelect"
        Me.C_WaveSelect.Size = New System.Drawing.Size(248, 21)
        Me.C_WaveSelect.TabIndex = 1
        '
        'T_Filename
        '
        Me.T_Filename.Location = New System.Drawing.Point(6, 19)
        Me.T_Filename.Name = "T_Filename"
        Me.T_Filename.ReadOnly = True
        Me.T_Filename.Size = New System.Drawing.Size(249, 20)
        Me.T_Filename.TabIndex = 0
        '
        'G_Modulation
        '
        Me.G_Modulation.Controls.Add(Me.L_Modulation)
        Me.G_Modulation.Controls.Add(Me.T_ModMod)
        Me.G_Modulation.Location = New System.Drawing.Point(12, 359)
        Me.G_Modulation.Name = "G_Modulation"
        Me.G_Modulation.Size = New System.Drawing.Size(267, 56)
        Me.G_Modulation.TabIndex = 20
        Me.G_Modulation.TabStop = False
        Me.G_Modulation.Text = "Modulation"
        '
        'L_Modulation
        '
        Me.L_Modulation.AutoSize = True
        Me.L_Modulation.Location = New System.Drawing.Point(1, 22)
        Me.L_Modulation.Name = "L_Modulation"
        Me.L_Modulation.Size = New System.Drawing.Size(46, 13)
        Me.L_Modulation.TabIndex = 1
        Me.L_Modulation.Text = "Result ="
        Me.L_Modulation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'T_ModMod
        '
        Me.T_ModMod.Location = New System.Drawing.Point(59, 19)
        Me.T_ModMod.Name = "T_ModMod"
        Me.T_ModMod.Size = New System.Drawing.Size(201, 20)
        Me.T_ModMod.TabIndex = 0
        Me.T_ModMod.Text = "SM"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'B_Try
        '
        Me.B_Try.Location = New System.Drawing.Point(285, 371)
        Me.B_Try.Name = "B_Try"
        Me.B_Try.Size = New System.Drawing.Size(74, 35)
        Me.B_Try.TabIndex = 21
        Me.B_Try.Text = "Try"
        Me.B_Try.UseVisualStyleBackColor = True
        '
        'ModTermMenu
        '
        Me.ModTermMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMoveUp, Me.MenuMoveDown, Me.MenuRemove})
        Me.ModTermMenu.Name = "ModTermMenu"
        Me.ModTermMenu.Size = New System.Drawing.Size(141, 70)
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
        'B_Close
        '
        Me.B_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Close.Location = New System.Drawing.Point(469, 371)
        Me.B_Close.Name = "B_Close"
        Me.B_Close.Size = New System.Drawing.Size(72, 35)
        Me.B_Close.TabIndex = 22
        Me.B_Close.Text = "Close"
        Me.B_Close.UseVisualStyleBackColor = True
        '
        'WaveModify
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_Close
        Me.ClientSize = New System.Drawing.Size(545, 419)
        Me.Controls.Add(Me.B_Implement)
        Me.Controls.Add(Me.B_Close)
        Me.Controls.Add(Me.G_Modulation)
        Me.Controls.Add(Me.B_Try)
        Me.Controls.Add(Me.Tab_Modify)
        Me.Controls.Add(Me.G_Help)
        Me.Controls.Add(Me.G_Range)
        Me.Controls.Add(Me.G_Signal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "WaveModify"
        Me.ShowInTaskbar = False
        Me.Text = "Edit Waveform"
        Me.G_Signal.ResumeLayout(False)
        Me.G_Signal.PerformLayout()
        Me.G_Range.ResumeLayout(False)
        Me.G_Range.PerformLayout()
        Me.G_Help.ResumeLayout(False)
        Me.G_Help.PerformLayout()
        Me.Tab_Modify.ResumeLayout(False)
        Me.TabNew.ResumeLayout(False)
        CType(Me.Grid_Modify, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLoad.ResumeLayout(False)
        Me.TabLoad.PerformLayout()
        Me.G_Modulation.ResumeLayout(False)
        Me.G_Modulation.PerformLayout()
        Me.ModTermMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents T_RangeFrom As System.Windows.Forms.TextBox
    Friend WithEvents T_RangeTo As System.Windows.Forms.TextBox
    Friend WithEvents C_Signal As System.Windows.Forms.ComboBox
    Friend WithEvents B_Implement As System.Windows.Forms.Button
    Friend WithEvents R_Interface As System.Windows.Forms.RadioButton
    Friend WithEvents R_Bit As System.Windows.Forms.RadioButton
    Friend WithEvents G_Signal As System.Windows.Forms.GroupBox
    Friend WithEvents G_Range As System.Windows.Forms.GroupBox
    Friend WithEvents G_Help As System.Windows.Forms.GroupBox
    Friend WithEvents T_Help As System.Windows.Forms.TextBox
    Friend WithEvents Tab_Modify As System.Windows.Forms.TabControl
    Friend WithEvents TabNew As System.Windows.Forms.TabPage
    Friend WithEvents TabLoad As System.Windows.Forms.TabPage
    Friend WithEvents Grid_Modify As System.Windows.Forms.DataGridView
    Friend WithEvents TimeCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents G_Modulation As System.Windows.Forms.GroupBox
    Friend WithEvents L_Modulation As System.Windows.Forms.Label
    Friend WithEvents T_ModMod As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents C_WaveSelect As System.Windows.Forms.ComboBox
    Friend WithEvents T_Filename As System.Windows.Forms.TextBox
    Friend WithEvents L_Filename As System.Windows.Forms.Label
    Friend WithEvents L_WaveSelect As System.Windows.Forms.Label
    Friend WithEvents B_Try As System.Windows.Forms.Button
    Friend WithEvents ModTermMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_Close As System.Windows.Forms.Button
End Class
