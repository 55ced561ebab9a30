<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FFTForm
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
        Me.FFTAnzeige = New System.Windows.Forms.PictureBox
        Me.B_Refresh = New System.Windows.Forms.Button
        Me.B_mal2 = New System.Windows.Forms.Button
        Me.B_durch2 = New System.Windows.Forms.Button
        Me.T_FRange = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.C_Window = New System.Windows.Forms.ComboBox
        Me.C_Display = New System.Windows.Forms.ComboBox
        Me.L_Window = New System.Windows.Forms.Label
        Me.L_Display = New System.Windows.Forms.Label
        Me.L_ALinLog = New System.Windows.Forms.Label
        Me.L_TLinLog = New System.Windows.Forms.Label
        Me.YLabel = New System.Windows.Forms.Label
        Me.XLabel = New System.Windows.Forms.Label
        Me.L_XWert = New System.Windows.Forms.Label
        Me.L_YWert = New System.Windows.Forms.Label
        CType(Me.FFTAnzeige, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FFTAnzeige
        '
        Me.FFTAnzeige.BackColor = System.Drawing.Color.Black
        Me.FFTAnzeige.Cursor = System.Windows.Forms.Cursors.Cross
        Me.FFTAnzeige.Location = New System.Drawing.Point(51, 16)
        Me.FFTAnzeige.Name = "FFTAnzeige"
        Me.FFTAnzeige.Size = New System.Drawing.Size(539, 267)
        Me.FFTAnzeige.TabIndex = 0
        Me.FFTAnzeige.TabStop = False
        '
        'B_Refresh
        '
        Me.B_Refresh.Location = New System.Drawing.Point(531, 303)
        Me.B_Refresh.Name = "B_Refresh"
        Me.B_Refresh.Size = New System.Drawing.Size(59, 36)
        Me.B_Refresh.TabIndex = 1
        Me.B_Refresh.Text = "Refresh"
        Me.B_Refresh.UseVisualStyleBackColor = True
        '
        'B_mal2
        '
        Me.B_mal2.Location = New System.Drawing.Point(342, 320)
        Me.B_mal2.Name = "B_mal2"
        Me.B_mal2.Size = New System.Drawing.Size(27, 19)
        Me.B_mal2.TabIndex = 2
        Me.B_mal2.Text = "*2"
        Me.B_mal2.UseVisualStyleBackColor = True
        '
        'B_durch2
        '
        Me.B_durch2.Location = New System.Drawing.Point(264, 320)
        Me.B_durch2.Name = "B_durch2"
        Me.B_durch2.Size = New System.Drawing.Size(27, 19)
        Me.B_durch2.TabIndex = 3
        Me.B_durch2.Text = "/2"
        Me.B_durch2.UseVisualStyleBackColor = True
        '
        'T_FRange
        '
        Me.T_FRange.Location = New System.Drawing.Point(298, 319)
        Me.T_FRange.Name = "T_FRange"
        Me.T_FRange.Size = New System.Drawing.Size(35, 20)
        Me.T_FRange.TabIndex = 4
        Me.T_FRange.Text = "50"
        Me.T_FRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(299, 303)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "% * fs"
        '
        'C_Window
        '
        Me.C_Window.FormattingEnabled = True
        Me.C_Window.Location = New System.Drawing.Point(388, 318)
        Me.C_Window.Name = "C_Window"
        Me.C_Window.Size = New System.Drawing.Size(126, 21)
        Me.C_Window.TabIndex = 6
        Me.C_Window.Text = "None"
        '
        'C_Display
        '
        Me.C_Display.FormattingEnabled = True
        Me.C_Display.Location = New System.Drawing.Point(51, 318)
        Me.C_Display.Name = "C_Display"
        Me.C_Display.Size = New System.Drawing.Size(198, 21)
        Me.C_Display.TabIndex = 7
        Me.C_Display.Text = "FFT"
        '
        'L_Window
        '
        Me.L_Window.AutoSize = True
        Me.L_Window.Location = New System.Drawing.Point(385, 303)
        Me.L_Window.Name = "L_Window"
        Me.L_Window.Size = New System.Drawing.Size(60, 13)
        Me.L_Window.TabIndex = 8
        Me.L_Window.Text = "Windowing"
        '
        'L_Display
        '
        Me.L_Display.AutoSize = True
        Me.L_Display.Location = New System.Drawing.Point(48, 302)
        Me.L_Display.Name = "L_Display"
        Me.L_Display.Size = New System.Drawing.Size(41, 13)
        Me.L_Display.TabIndex = 9
        Me.L_Display.Text = "Display"
        '
        'L_ALinLog
        '
        Me.L_ALinLog.AutoSize = True
        Me.L_ALinLog.Location = New System.Drawing.Point(21, 0)
        Me.L_ALinLog.Name = "L_ALinLog"
        Me.L_ALinLog.Size = New System.Drawing.Size(21, 13)
        Me.L_ALinLog.TabIndex = 12
        Me.L_ALinLog.Text = "Lin"
        '
        'L_TLinLog
        '
        Me.L_TLinLog.AutoSize = True
        Me.L_TLinLog.Location = New System.Drawing.Point(595, 257)
        Me.L_TLinLog.Name = "L_TLinLog"
        Me.L_TLinLog.Size = New System.Drawing.Size(21, 13)
        Me.L_TLinLog.TabIndex = 13
        Me.L_TLinLog.Text = "Lin"
        '
        'YLabel
        '
        Me.YLabel.AutoSize = True
        Me.YLabel.Location = New System.Drawing.Point(48, 0)
        Me.YLabel.Name = "YLabel"
        Me.YLabel.Size = New System.Drawing.Size(25, 13)
        Me.YLabel.TabIndex = 14
        Me.YLabel.Text = "Volt"
        '
        'XLabel
        '
        Me.XLabel.AutoSize = True
        Me.XLabel.Location = New System.Drawing.Point(596, 270)
        Me.XLabel.Name = "XLabel"
        Me.XLabel.Size = New System.Drawing.Size(20, 13)
        Me.XLabel.TabIndex = 15
        Me.XLabel.Text = "Hz"
        '
        'L_XWert
        '
        Me.L_XWert.AutoSize = True
        Me.L_XWert.BackColor = System.Drawing.SystemColors.Control
        Me.L_XWert.ForeColor = System.Drawing.Color.Red
        Me.L_XWert.Location = New System.Drawing.Point(129, 1)
        Me.L_XWert.Name = "L_XWert"
        Me.L_XWert.Size = New System.Drawing.Size(37, 13)
        Me.L_XWert.TabIndex = 16
        Me.L_XWert.Text = "XWert"
        Me.L_XWert.Visible = False
        '
        'L_YWert
        '
        Me.L_YWert.AutoSize = True
        Me.L_YWert.BackColor = System.Drawing.SystemColors.Control
        Me.L_YWert.ForeColor = System.Drawing.Color.Red
        Me.L_YWert.Location = New System.Drawing.Point(352, 1)
        Me.L_YWert.Name = "L_YWert"
        Me.L_YWert.Size = New System.Drawing.Size(37, 13)
        Me.L_YWert.TabIndex = 17
        Me.L_YWert.Text = "YWert"
        Me.L_YWert.Visible = False
        '
        'FFTForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 346)
        Me.Controls.Add(Me.L_YWert)
        Me.Controls.Add(Me.L_XWert)
        Me.Controls.Add(Me.XLabel)
        Me.Controls.Add(Me.YLabel)
        Me.Controls.Add(Me.L_TLinLog)
        Me.Controls.Add(Me.L_ALinLog)
        Me.Controls.Add(Me.L_Display)
        Me.Controls.Add(Me.L_Window)
        Me.Controls.Add(Me.C_Display)
        Me.Controls.Add(Me.C_Window)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_FRange)
        Me.Controls.Add(Me.B_durch2)
        Me.Controls.Add(Me.B_mal2)
        Me.Controls.Add(Me.B_Refresh)
        Me.Controls.Add(Me.FFTAnzeige)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(470, 300)
        Me.Name = "FFTForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "FFTAnz"
        CType(Me.FFTAnzeige, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FFTAnzeige As System.Windows.Forms.PictureBox
    Friend WithEvents B_Refresh As System.Windows.Forms.Button
    Friend WithEvents B_mal2 As System.Windows.Forms.Button
    Friend WithEvents B_durch2 As System.Windows.Forms.Button
    Friend WithEvents T_FRange As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_Window As System.Windows.Forms.ComboBox
    Friend WithEvents C_Display As System.Windows.Forms.ComboBox
    Friend WithEvents L_Window As System.Windows.Forms.Label
    Friend WithEvents L_Display As System.Windows.Forms.Label
    Friend WithEvents L_ALinLog As System.Windows.Forms.Label
    Friend WithEvents L_TLinLog As System.Windows.Forms.Label
    Friend WithEvents YLabel As System.Windows.Forms.Label
    Friend WithEvents XLabel As System.Windows.Forms.Label
    Friend WithEvents L_XWert As System.Windows.Forms.Label
    Friend WithEvents L_YWert As System.Windows.Forms.Label
End Class
