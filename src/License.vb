' On load, fills the license box with German or English text, centers the form and focuses the
' deny button.
Imports EigeneDefs
Public Class License

    Private Sub License_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the uppercased last 11 characters of OpStrings(0) are compared; any other ending
        ' gives English.
        Dim lang As String = UCase(Strings.Right(OpStrings(0), 11))
        If lang = "DEUTSCH.KWL" Then
            T_LicenseText.Text = My.Resources.LicTextDeu
        Else
            T_LicenseText.Text = My.Resources.LicTextEng
        End If
        Me.CenterToScreen()
        Me.BringToFront()
        B_Deny.Select()

    End Sub
End Class
