<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabelRename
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelName = New System.Windows.Forms.TextBox
        Me.B_LabOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "New name"
        '
        'LabelName
        '
        Me.LabelName.Location = New System.Drawing.Point(12, 32)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(200, 20)
        Me.LabelName.TabIndex = 0
        '
        'B_LabOK
        '
        Me.B_LabOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_LabOK.Location = New System.Drawing.Point(72, 62)
        Me.B_LabOK.Name = "B_LabOK"
        Me.B_LabOK.Size = New System.Drawing.Size(80, 28)
        Me.B_LabOK.TabIndex = 1
        Me.B_LabOK.Text = "OK"
        Me.B_LabOK.UseVisualStyleBackColor = True
        '
        'LabelRename
        '
        Me.AcceptButton = Me.B_LabOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 100)
        Me.Controls.Add(Me.B_LabOK)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LabelRename"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelName As System.Windows.Forms.TextBox
    Friend WithEvents B_LabOK As System.Windows.Forms.Button
End Class
