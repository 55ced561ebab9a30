<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Language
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.L_Files = New System.Windows.Forms.ListBox
        Me.B_OK = New System.Windows.Forms.Button
        Me.B_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'L_Files
        '
        Me.L_Files.Location = New System.Drawing.Point(12, 12)
        Me.L_Files.Name = "L_Files"
        Me.L_Files.Size = New System.Drawing.Size(218, 95)
        Me.L_Files.TabIndex = 0
        '
        'B_OK
        '
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_OK.Location = New System.Drawing.Point(12, 118)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(96, 30)
        Me.B_OK.TabIndex = 1
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_Cancel
        '
        Me.B_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Cancel.Location = New System.Drawing.Point(134, 118)
        Me.B_Cancel.Name = "B_Cancel"
        Me.B_Cancel.Size = New System.Drawing.Size(96, 30)
        Me.B_Cancel.TabIndex = 2
        Me.B_Cancel.Text = "Cancel"
        Me.B_Cancel.UseVisualStyleBackColor = True
        '
        'Language
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_Cancel
        Me.ClientSize = New System.Drawing.Size(242, 160)
        Me.Controls.Add(Me.B_Cancel)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.L_Files)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Language"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Language"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_Files As System.Windows.Forms.ListBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_Cancel As System.Windows.Forms.Button
End Class
