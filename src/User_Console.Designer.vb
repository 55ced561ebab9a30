<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class User_Console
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
        Me.components = New System.ComponentModel.Container()
        Me.ConsoleMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsoleMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConsoleMenu
        '
        Me.ConsoleMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMove, Me.MenuDelete})
        Me.ConsoleMenu.Name = "ConsoleMenu"
        Me.ConsoleMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ConsoleMenu.Size = New System.Drawing.Size(124, 48)
        '
        'MenuMove
        '
        Me.MenuMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRight, Me.MenuLeft, Me.MenuUp, Me.MenuDown})
        Me.MenuMove.Name = "MenuMove"
        Me.MenuMove.Size = New System.Drawing.Size(152, 22)
        Me.MenuMove.Text = "Move..."
        '
        'MenuRight
        '
        Me.MenuRight.Name = "MenuRight"
        Me.MenuRight.Size = New System.Drawing.Size(152, 22)
        Me.MenuRight.Text = "Right"
        '
        'MenuLeft
        '
        Me.MenuLeft.Name = "MenuLeft"
        Me.MenuLeft.Size = New System.Drawing.Size(152, 22)
        Me.MenuLeft.Text = "Left"
        '
        'MenuUp
        '
        Me.MenuUp.Name = "MenuUp"
        Me.MenuUp.Size = New System.Drawing.Size(152, 22)
        Me.MenuUp.Text = "Up"
        '
        'MenuDown
        '
        Me.MenuDown.Name = "MenuDown"
        Me.MenuDown.Size = New System.Drawing.Size(152, 22)
        Me.MenuDown.Text = "Down"
        '
        'MenuDelete
        '
        Me.MenuDelete.Name = "MenuDelete"
        Me.MenuDelete.Size = New System.Drawing.Size(123, 22)
        Me.MenuDelete.Text = "Delete"
        '
        'User_Console
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(154, 148)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "User_Console"
        Me.ShowInTaskbar = False
        Me.Text = "User Control Console"
        Me.ConsoleMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConsoleMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDelete As System.Windows.Forms.ToolStripMenuItem
End Class
