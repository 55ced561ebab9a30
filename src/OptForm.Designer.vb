<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptForm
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
        Me.OptionOK = New System.Windows.Forms.Button()
        Me.OptionCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_LFile = New System.Windows.Forms.TextBox()
        Me.T_WaveDir = New System.Windows.Forms.TextBox()
        Me.T_ProjDir = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.T_SerNr = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'OptionOK
        '
        Me.OptionOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OptionOK.Location = New System.Drawing.Point(66, 209)
        Me.OptionOK.Name = "OptionOK"
        Me.OptionOK.Size = New System.Drawing.Size(81, 42)
        Me.OptionOK.TabIndex = 0
        Me.OptionOK.Text = "OK"
        Me.OptionOK.UseVisualStyleBackColor = true
        '
        'OptionCancel
        '
        Me.OptionCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OptionCancel.Location = New System.Drawing.Point(211, 209)
        Me.OptionCancel.Name = "OptionCancel"
        Me.OptionCancel.Size = New System.Drawing.Size(81, 42)
        Me.OptionCancel.TabIndex = 1
        Me.OptionCancel.Text = "Cancel"
        Me.OptionCancel.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Language File"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(9, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Waveform Default Directory"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(9, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Project Default Directory"
        '
        'T_LFile
        '
        Me.T_LFile.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.T_LFile.Location = New System.Drawing.Point(12, 25)
        Me.T_LFile.Name = "T_LFile"
        Me.T_LFile.ReadOnly = true
        Me.T_LFile.Size = New System.Drawing.Size(375, 20)
        Me.T_LFile.TabIndex = 5
        '
        'T_WaveDir
        '
        Me.T_WaveDir.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.T_WaveDir.Location = New System.Drawing.Point(12, 73)
        Me.T_WaveDir.Name = "T_WaveDir"
        Me.T_WaveDir.ReadOnly = true
        Me.T_WaveDir.Size = New System.Drawing.Size(375, 20)
        Me.T_WaveDir.TabIndex = 6
        '
        'T_ProjDir
        '
        Me.T_ProjDir.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.T_ProjDir.Location = New System.Drawing.Point(12, 124)
        Me.T_ProjDir.Name = "T_ProjDir"
        Me.T_ProjDir.ReadOnly = true
        Me.T_ProjDir.Size = New System.Drawing.Size(375, 20)
        Me.T_ProjDir.TabIndex = 7
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(12, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Serial Number"
        '
        'T_SerNr
        '
        Me.T_SerNr.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.T_SerNr.Location = New System.Drawing.Point(12, 173)
        Me.T_SerNr.Name = "T_SerNr"
        Me.T_SerNr.Size = New System.Drawing.Size(375, 20)
        Me.T_SerNr.TabIndex = 9
        '
        'OptForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OptionCancel
        Me.ClientSize = New System.Drawing.Size(399, 263)
        Me.Controls.Add(Me.T_SerNr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_ProjDir)
        Me.Controls.Add(Me.T_WaveDir)
        Me.Controls.Add(Me.T_LFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OptionCancel)
        Me.Controls.Add(Me.OptionOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "OptForm"
        Me.ShowInTaskbar = false
        Me.Text = "Options"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents OptionOK As System.Windows.Forms.Button
    Friend WithEvents OptionCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_LFile As System.Windows.Forms.TextBox
    Friend WithEvents T_WaveDir As System.Windows.Forms.TextBox
    Friend WithEvents T_ProjDir As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T_SerNr As System.Windows.Forms.TextBox

End Class
