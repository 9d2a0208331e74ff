''' <summary>
''' Checks Backlight and PlaySound by the lines they write to the log file named in COREDLL_LOG,
''' comparing those lines in order with the expected calls.
''' </summary>
Public Class Tests
    ''' <summary>
    ''' Points COREDLL_LOG at a fresh temporary file only while the job runs, so each test reads
    ''' back just its own lines.
    ''' </summary>
    Private Function Run(job As Action) As String()
        Dim log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("COREDLL_LOG", log)
        job()
        Environment.SetEnvironmentVariable("COREDLL_LOG", Nothing)
        Return File.ReadAllLines(log)
    End Function

    <Fact>
    Public Sub BacklightIsHeldAtFullPowerAndLetGoOnce()
        Dim light As New Backlight()
        ' The Release before Activate and the second Release both log nothing, so only one hold
        ' and one release of handle 1 appear.
        Assert.Equal({"SetPowerRequirement BKL1: D0: handle 1", "ReleasePowerRequirement handle 1: BKL1:"},
                     Run(Sub()
                             light.Release()
                             light.Activate()
                             light.Release()
                             light.Release()
                         End Sub))
    End Sub

    <Fact>
    Public Sub EachSoundPlaysItsOwnWaveFromMemory()
        Assert.Equal({"PlaySoundW flags 5: 1 channel 8000 Hz 8 bit, 400 bytes",
                      "PlaySoundW flags 5: 1 channel 8000 Hz 8 bit, 200 bytes",
                      "PlaySoundW flags 5: 1 channel 8000 Hz 8 bit, 200 bytes",
                      "PlaySoundW flags 5: 1 channel 8000 Hz 8 bit, 300 bytes"},
                     Run(Sub()
                             PlaySound.MenuPop()
                             PlaySound.ClickItem()
                             PlaySound.ClickGrid()
                             PlaySound.PressDown()
                         End Sub))
    End Sub
End Class
