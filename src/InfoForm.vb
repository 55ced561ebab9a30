''' <summary>
''' On load, shows the program name and SWVersion in Label1.
''' </summary>
Public Class InfoForm

    Private Sub InfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "WaverAD " & SWVersion
    End Sub
End Class
