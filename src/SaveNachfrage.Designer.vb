<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveNachfrage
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.C_SaveIF1 = New System.Windows.Forms.CheckBox()
        Me.C_SaveIF2 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(19, 97)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(96, 97)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'C_SaveIF1
        '
        Me.C_SaveIF1.AutoSize = true
        Me.C_SaveIF1.Checked = true
        Me.C_SaveIF1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.C_SaveIF1.Location = New System.Drawing.Point(23, 24)
        Me.C_SaveIF1.Name = "C_SaveIF1"
        Me.C_SaveIF1.Size = New System.Drawing.Size(144, 17)
        Me.C_SaveIF1.TabIndex = 1
        Me.C_SaveIF1.Text = "Waveform on Interface 0"
        Me.C_SaveIF1.UseVisualStyleBackColor = true
        '
        'C_SaveIF2
        '
        Me.C_SaveIF2.AutoSize = true
        Me.C_SaveIF2.Checked = true
        Me.C_SaveIF2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.C_SaveIF2.Location = New System.Drawing.Point(23, 57)
        Me.C_SaveIF2.Name = "C_SaveIF2"
        Me.C_SaveIF2.Size = New System.Drawing.Size(144, 17)
        Me.C_SaveIF2.TabIndex = 2
        Me.C_SaveIF2.Text = "Waveform on Interface 1"
        Me.C_SaveIF2.UseVisualStyleBackColor = true
        '
        'SaveNachfrage
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(194, 135)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.C_SaveIF2)
        Me.Controls.Add(Me.C_SaveIF1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "SaveNachfrage"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Interface"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents C_SaveIF1 As System.Windows.Forms.CheckBox
    Friend WithEvents C_SaveIF2 As System.Windows.Forms.CheckBox

End Class
