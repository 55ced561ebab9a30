<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtensionProg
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
        Me.Prog_Addr = New System.Windows.Forms.NumericUpDown
        Me.B_ProgExt_Go = New System.Windows.Forms.Button
        Me.B_ProgExt_Exit = New System.Windows.Forms.Button
        Me.T_ExtProg = New System.Windows.Forms.TextBox
        CType(Me.Prog_Addr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Prog_Addr
        '
        Me.Prog_Addr.Location = New System.Drawing.Point(115, 87)
        Me.Prog_Addr.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.Prog_Addr.Name = "Prog_Addr"
        Me.Prog_Addr.Size = New System.Drawing.Size(63, 20)
        Me.Prog_Addr.TabIndex = 0
        '
        'B_ProgExt_Go
        '
        Me.B_ProgExt_Go.Location = New System.Drawing.Point(37, 123)
        Me.B_ProgExt_Go.Name = "B_ProgExt_Go"
        Me.B_ProgExt_Go.Size = New System.Drawing.Size(96, 46)
        Me.B_ProgExt_Go.TabIndex = 1
        Me.B_ProgExt_Go.Text = "Program"
        Me.B_ProgExt_Go.UseVisualStyleBackColor = True
        '
        'B_ProgExt_Exit
        '
        Me.B_ProgExt_Exit.Location = New System.Drawing.Point(163, 123)
        Me.B_ProgExt_Exit.Name = "B_ProgExt_Exit"
        Me.B_ProgExt_Exit.Size = New System.Drawing.Size(95, 46)
        Me.B_ProgExt_Exit.TabIndex = 2
        Me.B_ProgExt_Exit.Text = "Exit"
        Me.B_ProgExt_Exit.UseVisualStyleBackColor = True
        '
        'T_ExtProg
        '
        Me.T_ExtProg.Location = New System.Drawing.Point(37, 14)
        Me.T_ExtProg.Multiline = True
        Me.T_ExtProg.Name = "T_ExtProg"
        Me.T_ExtProg.ReadOnly = True
        Me.T_ExtProg.Size = New System.Drawing.Size(221, 67)
        Me.T_ExtProg.TabIndex = 3
        Me.T_ExtProg.Text = "All connected and programmable Extension modules will be programmed for the below address!"
        '
        'ExtensionProg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 187)
        Me.Controls.Add(Me.T_ExtProg)
        Me.Controls.Add(Me.B_ProgExt_Exit)
        Me.Controls.Add(Me.B_ProgExt_Go)
        Me.Controls.Add(Me.Prog_Addr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ExtensionProg"
        Me.ShowInTaskbar = False
        Me.Text = "Extension Address Programming"
        CType(Me.Prog_Addr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Prog_Addr As System.Windows.Forms.NumericUpDown
    Friend WithEvents B_ProgExt_Go As System.Windows.Forms.Button
    Friend WithEvents B_ProgExt_Exit As System.Windows.Forms.Button
    Friend WithEvents T_ExtProg As System.Windows.Forms.TextBox
End Class
