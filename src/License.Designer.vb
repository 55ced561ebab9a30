<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class License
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
        Me.T_LicenseText = New System.Windows.Forms.TextBox
        Me.B_Accept = New System.Windows.Forms.Button
        Me.B_Deny = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Ch_StartM = New System.Windows.Forms.CheckBox
        Me.Ch_desktop = New System.Windows.Forms.CheckBox
        Me.Ch_Quickstart = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'T_LicenseText
        '
        Me.T_LicenseText.Location = New System.Drawing.Point(35, 91)
        Me.T_LicenseText.Multiline = True
        Me.T_LicenseText.Name = "T_LicenseText"
        Me.T_LicenseText.ReadOnly = True
        Me.T_LicenseText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_LicenseText.Size = New System.Drawing.Size(692, 303)
        Me.T_LicenseText.TabIndex = 0
        '
        'B_Accept
        '
        Me.B_Accept.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.B_Accept.Location = New System.Drawing.Point(247, 440)
        Me.B_Accept.Name = "B_Accept"
        Me.B_Accept.Size = New System.Drawing.Size(80, 33)
        Me.B_Accept.TabIndex = 1
        Me.B_Accept.Text = "Yes"
        Me.B_Accept.UseVisualStyleBackColor = True
        '
        'B_Deny
        '
        Me.B_Deny.DialogResult = System.Windows.Forms.DialogResult.No
        Me.B_Deny.Location = New System.Drawing.Point(406, 440)
        Me.B_Deny.Name = "B_Deny"
        Me.B_Deny.Size = New System.Drawing.Size(80, 33)
        Me.B_Deny.TabIndex = 2
        Me.B_Deny.Text = "No"
        Me.B_Deny.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(295, 410)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Do you accept above license?"
        '
        'Ch_StartM
        '
        Me.Ch_StartM.AutoSize = True
        Me.Ch_StartM.Checked = True
        Me.Ch_StartM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ch_StartM.Location = New System.Drawing.Point(35, 12)
        Me.Ch_StartM.Name = "Ch_StartM"
        Me.Ch_StartM.Size = New System.Drawing.Size(160, 17)
        Me.Ch_StartM.TabIndex = 4
        Me.Ch_StartM.Text = "Create shortcut in Startmenu"
        Me.Ch_StartM.UseVisualStyleBackColor = True
        '
        'Ch_desktop
        '
        Me.Ch_desktop.AutoSize = True
        Me.Ch_desktop.Checked = True
        Me.Ch_desktop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ch_desktop.Location = New System.Drawing.Point(35, 35)
        Me.Ch_desktop.Name = "Ch_desktop"
        Me.Ch_desktop.Size = New System.Drawing.Size(156, 17)
        Me.Ch_desktop.TabIndex = 5
        Me.Ch_desktop.Text = "Create shortcut on Desktop"
        Me.Ch_desktop.UseVisualStyleBackColor = True
        '
        'Ch_Quickstart
        '
        Me.Ch_Quickstart.AutoSize = True
        Me.Ch_Quickstart.Checked = True
        Me.Ch_Quickstart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ch_Quickstart.Location = New System.Drawing.Point(35, 58)
        Me.Ch_Quickstart.Name = "Ch_Quickstart"
        Me.Ch_Quickstart.Size = New System.Drawing.Size(160, 17)
        Me.Ch_Quickstart.TabIndex = 6
        Me.Ch_Quickstart.Text = "Create shortcut in Quickstart"
        Me.Ch_Quickstart.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.CreativeCommonsBYND
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel1.Location = New System.Drawing.Point(312, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(100, 42)
        Me.Panel1.TabIndex = 7
        '
        'License
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_Deny
        Me.ClientSize = New System.Drawing.Size(753, 485)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Ch_Quickstart)
        Me.Controls.Add(Me.Ch_desktop)
        Me.Controls.Add(Me.Ch_StartM)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.B_Deny)
        Me.Controls.Add(Me.B_Accept)
        Me.Controls.Add(Me.T_LicenseText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "License"
        Me.Text = "License Agreement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents T_LicenseText As System.Windows.Forms.TextBox
    Friend WithEvents B_Accept As System.Windows.Forms.Button
    Friend WithEvents B_Deny As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Ch_StartM As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_desktop As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_Quickstart As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
