''' <summary>
''' Dialog whose Go button sends command 12 twice through Send_Doppelbyte, first with &amp;HFF, then
''' with the Prog_Addr value.
''' </summary>
Public Class ExtensionProg
    Private Sub B_ProgExt_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ProgExt_Exit.Click
        Me.Close()
    End Sub

    Private Sub B_ProgExt_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ProgExt_Go.Click
        ' Send_Doppelbyte returns without sending when HWda is False or busy is True.
        Send_Doppelbyte(12, &HFF)       'Store Extension Data
        Send_Doppelbyte(12, CByte(Prog_Addr.Value))
    End Sub
End Class
