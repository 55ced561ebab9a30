''' <summary>
''' Sends each of the eight pages whose update flag is set to the device on FT_Handle, then clears
''' that flag. An unfilled page gets only command 15 and a 20 ms pause. A filled page is interleaved
''' into one 16384-byte buffer and written in a single call, with busy set around the wait and
''' write.
''' </summary>
Public Class TaskClass

    Sub BulkSendTask()

        Dim Sendebuffer(16383) As Byte
        Dim BytesWritten As Integer
        Dim ModemStatus As Integer
        Dim Speicherzähler As Integer
        Dim Pagezähler As Byte
        For Pagezähler = 0 To 7 'je page

            ' The address word sent first is the page number shifted left by four, so page 3 sends
            ' 48.
            If PageNeedUpdate(Pagezähler) = True Then

                'Adresszeiger auf Datenkanal schreiben
                Send_Doppelbyte(6, Pagezähler << 4)
                Send_Doppelbyte(5, 0) '2Byte je Update
                If PageFilled(Pagezähler) = False Then
                    Send_Doppelbyte(15, 0)
                    Sleep(20)
                Else
                    Send_Doppelbyte(14, 0)

                    For Speicherzähler = 0 To 8191
                        ' Plane 0 entry i goes to byte 2i and plane 1 entry i to byte 2i+1, so
                        ' entry 3 fills bytes 6 and 7.
                        Sendebuffer(2 * Speicherzähler) = DataSet(Pagezähler, 0, Speicherzähler)
                        Sendebuffer(1 + 2 * Speicherzähler) = DataSet(Pagezähler, 1, Speicherzähler)
                    Next

                    busy = True
                    Do
                        FT_Status = FT_GetModemStatus(FT_Handle, ModemStatus)
                    Loop While (ModemStatus And 16) <> 0

                    FT_Status = FT_Write_Bytes(FT_Handle, Sendebuffer(0), 16384, BytesWritten)
                    busy = False
                    Sleep(50)
                End If 'If PageFilled(Pagezähler) = False Then

                PageNeedUpdate(Pagezähler) = False
            End If

        Next Pagezähler

    End Sub


End Class
