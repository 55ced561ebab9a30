Namespace My
    ''' <summary>
    ''' The start: the application's main form is MainForm's default instance.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WaverAD.MainForm
        End Sub
    End Class
End Namespace
