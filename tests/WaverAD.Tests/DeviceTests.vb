''' <summary>
''' Connection, upload and run, the device read back through its stand-in.
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub ALockedDeviceShowsItsLockMessageAndStaysOffline()
        Dim Texte As New List(Of String)
        Prepare(1, "English.kwl")
        For Each Code In {0, 1}
            WaverAD_SetFirmwareCode(Code)
            Start()
            AnswerNext(Message(Texte))
            WaitFor(Function() Main.L_HWStatus.Text = "Hardware offline")
            Assert.False(Ui(Function() Main.MenuUpload.Enabled))
        Next
        WaverAD_SetFirmwareCode(1)
        Assert.Equal({"System is master-locked. Please get in contact with Fabrikam support.", "End of trial period. Please purchase an unlock code to continue."}, Texte)
        ' The device stays open: a loaded page still goes up, and runs and stops.
        LoadWave(RampCsv("locked.csv"))
        Drive(Sub() Main.MenuUpload.PerformClick())
        Assert.Equal({0, 255, 7}, {WaverAD_PageByte(0, 0), WaverAD_PageByte(0, 1), WaverAD_PageByte(0, 14)})
        Drive(Sub() Main.MenuRun.PerformClick())
        Assert.Equal("Executing...", Ui(Function() Main.L_Status.Text))
        Drive(Sub() Main.MenuStop.PerformClick())
        Assert.Equal("No operation", Ui(Function() Main.L_Status.Text))
        ' The lock leaves nothing behind in the read queue: a Single run on page 2 reads back its end.
        SelectPage(1)
        LoadWave(RampCsv("locked.csv"))
        Drive(Sub() Main.MenuUpload.PerformClick())
        Ui(Sub() Main.R_Single.Checked = True)
        Drive(Sub() Main.MenuRun.PerformClick())
        WaitFor(Function() Not Main.Timer_RunStatus.Enabled)
        Assert.Equal(8191, Ui(Function() ActAddress))
        Assert.True(Ui(Function() Page(1).Checked))
        Ui(Sub() Main.R_Continuous.Checked = True)
    End Sub

    <Fact>
    Public Sub AnUnlockedDeviceGetsEverySettingAndUserControlAndIsReady()
        EnsureStarted()
        Add(0, 33, Sub(A) A.T_StdDat.Value = 99)
        WaverAD_SetFirmwareCode(2)
        Try
            ' The device vanishes: the program goes offline, then finds it again.
            FT_Close(FTD2XX.FT_Handle)
            WaitFor(Function() Not HWda)
            Assert.Equal("Hardware offline", Ui(Function() Main.L_HWStatus.Text))
            Ui(Sub() Main.DrehFreq.Value = 77)
            WaitFor(Function() Main.L_HWStatus.Text = "Hardware ready")
        Finally
            WaverAD_SetFirmwareCode(1)
        End Try
        Assert.Equal(77, WaverAD_Register(9))
        Assert.Equal(Ui(Function() CInt(ParamSR)), WaverAD_Register(1))
        Assert.Equal(Ui(Function() 62 - Main.TrackOff.Value), WaverAD_Register(11))
        Assert.Equal(Ui(Function() Main.DrehAmp.Maximum - Main.DrehAmp.Value), WaverAD_Register(10))
        Assert.Equal(33, WaverAD_UserData(1))
        Assert.Equal(99, WaverAD_UserData(0))
        Assert.True(Ui(Function() Main.MenuUpload.Enabled))
    End Sub

    <Fact>
    Public Sub UploadSendsThePagesThatNeedItAndEnablesRun()
        EnsureReady()
        Drive(Sub() Main.MenuProjectNew.PerformClick())
        LoadWave(RampCsv("upload.csv"))
        SelectPage(1)
        LoadWave(RampCsv("upload.csv"))
        Drive(Sub() Main.MenuUpload.PerformClick())
        For Each i In {0, 1, 2, 511, 16383}
            ' Two bytes a sample, interface 0 first.
            Assert.Equal(If(i Mod 2 = 0, (i \ 2) Mod 256, 255 - (i \ 2) Mod 256), WaverAD_PageByte(0, i))
            Assert.Equal(WaverAD_PageByte(0, i), WaverAD_PageByte(1, i))
        Next
        Assert.Equal(128, WaverAD_PageByte(7, 3))
        Assert.True(Ui(Function() Main.MenuRun.Enabled))
        Assert.False(Ui(Function() Main.MenuUpload.Enabled))
        ' Only the cleared page goes again, as a clear command.
        Drive(Sub() Main.MenuClearPage.PerformClick())
        Drive(Sub() Main.MenuUpload.PerformClick())
        Assert.Equal(128, WaverAD_PageByte(1, 3))
        Assert.Equal(3, WaverAD_PageByte(0, 6))
        Assert.Equal(1 << 4, WaverAD_Register(6))
        ' Implement in the open editor while the upload runs offers Upload again: with nothing
        ' left to send, it still goes through.
        Drive(Sub() Main.MenuClearPage.PerformClick())
        Ui(Sub() If Not Main.MenuModWave.Checked Then Main.MenuModWave.PerformClick())
        Drive(Sub()
                  Main.BeginInvoke(New MethodInvoker(AddressOf Forms.WaveModify.B_Implement.PerformClick))
                  Main.MenuUpload.PerformClick()
              End Sub)
        Drive(Sub() Main.MenuUpload.PerformClick())
        Assert.True(Ui(Function() Main.MenuRun.Enabled))
        ' Closed, not hidden: a later start of the program in this process opens it anew.
        Ui(Sub() Forms.WaveModify.Close())
        ' The device vanishes once the upload has begun; found again, it answers the handshake.
        Drive(Sub() Main.MenuClearPage.PerformClick())
        WaverAD_SetFirmwareCode(2)
        Try
            Drive(Sub()
                      Main.BeginInvoke(New MethodInvoker(Sub() FT_Close(FTD2XX.FT_Handle)))
                      Main.MenuUpload.PerformClick()
                  End Sub)
            ' Read here, not through Ui: a handshake that waits in vain holds the program's
            ' thread. It is let go, so that the failure is reported.
            Dim Bis As Date = Now.AddSeconds(15)
            Do Until FWCode = 2 OrElse Now > Bis
                Threading.Thread.Sleep(50)
            Loop
            If FWCode <> 2 Then HWda = False
            Assert.Equal(2, CInt(FWCode))
            WaitFor(Function() Main.L_HWStatus.Text = "Hardware ready")
        Finally
            WaverAD_SetFirmwareCode(1)
        End Try
    End Sub

    <Fact>
    Public Sub RunPauseAndStopFollowTheDevicesRunStatus()
        EnsureReady()
        Ui(Sub()
               Main.R_Continuous.Checked = True
               Main.R_Manuell.Checked = True
               Main.MenuRun.Enabled = True
           End Sub)
        Drive(Sub() Main.MenuRun.PerformClick())
        Threading.Thread.Sleep(300)
        Assert.Equal("Executing...", Ui(Function() Main.L_Status.Text))
        Assert.True(Ui(Function() Main.MenuStop.Enabled AndAlso Main.MenuPause.Enabled AndAlso Not Main.MenuRun.Enabled AndAlso Not Main.MenuLoadWave.Enabled))
        Drive(Sub() Main.MenuPause.PerformClick())
        Assert.Equal("No operation", Ui(Function() Main.L_Status.Text))
        Assert.True(Ui(Function() Main.MenuRun.Enabled AndAlso Not Main.MenuPause.Enabled))
        ' An external trigger keeps the device waiting until Stop.
        Ui(Sub() Main.R_Extern.Checked = True)
        Drive(Sub() Main.MenuRun.PerformClick())
        Threading.Thread.Sleep(300)
        Assert.Equal("Waiting on trigger", Ui(Function() Main.L_Status.Text))
        Drive(Sub() Main.MenuStop.PerformClick())
        Assert.Equal("No operation", Ui(Function() Main.L_Status.Text))
        Assert.True(Ui(Function() Main.MenuRun.Enabled AndAlso Main.MenuLoadWave.Enabled AndAlso Not Main.MenuStop.Enabled))
        Ui(Sub() Main.R_Manuell.Checked = True)
    End Sub

    <Fact>
    Public Sub StepSingleAndRewindMoveThePlayPositionThatIsReadBack()
        EnsureReady()
        Ui(Sub()
               Main.R_Manuell.Checked = True
               Main.R_Step.Checked = True
               Main.MenuRun.Enabled = True
               Main.MenuRewind.Enabled = True
           End Sub)
        Drive(Sub() Main.MenuRewind.PerformClick())
        Drive(Sub() Main.MenuRun.PerformClick())
        Drive(Sub() Main.MenuRun.PerformClick())
        Assert.Equal(2, Ui(Function() ActAddress))
        Assert.True(Ui(Function() Main.MenuRun.Enabled AndAlso Main.MenuRewind.Enabled))
        ' Single plays the page through at once; the status poll finds the device idle at its end.
        Ui(Sub() Main.R_Single.Checked = True)
        Drive(Sub() Main.MenuRun.PerformClick())
        WaitFor(Function() Not Main.Timer_RunStatus.Enabled)
        Assert.Equal(8191, Ui(Function() ActAddress))
        Assert.Equal("No operation", Ui(Function() Main.L_Status.Text))
        Assert.True(Ui(Function() Main.MenuRewind.Enabled))
        Drive(Sub() Main.MenuRewind.PerformClick())
        Assert.Equal(0, Ui(Function() ActAddress))
        Assert.False(Ui(Function() Main.MenuRewind.Enabled))
        Ui(Sub() Main.R_Continuous.Checked = True)
    End Sub
End Class
