''' <summary>
''' Drives frmStopwatch through its controls: one button cycles Start, Stop and Restart, two labels
''' show running and total time, and Reset and Exit are enabled according to state. Timing tests
''' pump real time, with margins of a few hundred milliseconds so that each check lands inside a
''' whole second. Running time leaves out pauses while total time includes them, which one test
''' checks by their difference. The exit test runs the program's entry point and checks that its
''' main form ends up disposed.
''' </summary>
Public Class frmStopwatchTests
    <Fact>
    Public Sub StartCountsUpAndDisablesExit()
        Using f = Shown(Of frmStopwatch)()
            Click(f, "btnStartStop")
            Pump(2500)
            ' 2.5 s falls between the second and third tick, so both labels read two seconds.
            Assert.Equal("00:00:02", Ctl(f, "lblRunning").Text)
            Assert.Equal("00:00:02", Ctl(f, "lblTotal").Text)
            Assert.Equal("Stop", Ctl(f, "btnStartStop").Text)
            Assert.False(Ctl(f, "btnExit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StopPausesAndOffersRestartResetExit()
        Using f = Shown(Of frmStopwatch)()
            Click(f, "btnStartStop")
            Pump(1300)
            Click(f, "btnStartStop")
            ' A 1.5 s pause must leave running time at one second.
            Pump(1500)
            Assert.Equal("00:00:01", Ctl(f, "lblRunning").Text)
            Assert.Equal("Restart", Ctl(f, "btnStartStop").Text)
            Assert.True(Ctl(f, "btnReset").Enabled)
            Assert.True(Ctl(f, "btnExit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RestartLeavesThePauseOutOfRunningOnly()
        Using f = Shown(Of frmStopwatch)()
            Click(f, "btnStartStop")
            Pump(1200)
            Click(f, "btnStartStop")
            Pump(2300)
            Click(f, "btnStartStop")
            Pump(1300)
            Dim total = TimeSpan.Parse(Ctl(f, "lblTotal").Text)
            Dim running = TimeSpan.Parse(Ctl(f, "lblRunning").Text)
            ' Running is 1.2 + 1.3 = 2.5 s, which reads 2; total also counts the 2.3 s pause, 4.8
            ' s, which reads 4; the difference is 2 s.
            Assert.Equal(TimeSpan.FromSeconds(2), total - running)
            Assert.Equal("Stop", Ctl(f, "btnStartStop").Text)
            Assert.False(Ctl(f, "btnReset").Enabled)
            Assert.False(Ctl(f, "btnExit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ResetZeroesAndTheNextStartTakesOffNoOldPause()
        Using f = Shown(Of frmStopwatch)()
            Click(f, "btnStartStop")
            Pump(1200)
            Click(f, "btnStartStop")
            Pump(1200)
            ' Restarting and stopping at once leaves the stopwatch paused with an earlier pause
            ' recorded, which Reset must discard.
            Click(f, "btnStartStop")
            Click(f, "btnStartStop")
            Click(f, "btnReset")
            Assert.Equal("00:00:00", Ctl(f, "lblRunning").Text)
            Assert.Equal("00:00:00", Ctl(f, "lblTotal").Text)
            Assert.Equal("Start", Ctl(f, "btnStartStop").Text)
            Assert.False(Ctl(f, "btnReset").Enabled)

            Click(f, "btnStartStop")
            Pump(1300)
            ' If the old 1.2 s pause had survived, running would trail total; both reading one
            ' second shows it was cleared.
            Assert.Equal("00:00:01", Ctl(f, "lblRunning").Text)
            Assert.Equal("00:00:01", Ctl(f, "lblTotal").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgram()
        Dim main As Form = Nothing
        RunProgram(GetType(frmStopwatch), Sub(f)
                                              main = f
                                              ' Exit must close the form, so the entry point
                                              ' returns and the form is disposed.
                                              Click(f, "btnExit")
                                          End Sub)
        Assert.IsType(Of frmStopwatch)(main)
        Assert.True(main.IsDisposed)
    End Sub
End Class
