''' <summary>
''' Exercises Form1 through its named controls by clicking buttons and pumping messages so its timer
''' ticks in real time. Each test shows its own form and disposes it afterwards. One test calls the
''' timer's tick handler through reflection so it can reach the hour rollover without waiting, and
''' another raises mouse events to check dragging. The last test starts the program's entry point to
''' check that its first form is topmost and that Button1 hides it.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' Calls Control's protected mouse handlers through reflection, as a left click at client point
    ''' (x, y) would.
    ''' </summary>
    Private Shared Sub Mouse(ByVal f As Form, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(f, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub StartCountsOneSecondPerSecondAndStopHalts()
        Using f = Shown(Of Form1)()
            Click(f, "btnstrtstp")
            ' 1400 ms allows one tick of a one-second timer but not two.
            Pump(1400)
            Assert.Equal("00:00:01", Ctl(f, "lblcnt").Text)
            Click(f, "btnstrtstp")
            Assert.Equal("Start", Ctl(f, "btnstrtstp").Text)
            ' Once stopped, 1.2 more seconds must leave the count unchanged.
            Pump(1200)
            Assert.Equal("00:00:01", Ctl(f, "lblcnt").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheCountCarriesSecondsIntoMinutesAndMinutesIntoHours()
        Using f = Shown(Of Form1)()
            Dim tick = GetType(Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim timer1 = GetType(Form1).GetField("_Timer1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
            ' 3661 ticks = 3600 + 60 + 1 seconds, which carries into 01:01:01.
            For i = 1 To 3661
                tick.Invoke(timer1, New Object() {EventArgs.Empty})
            Next
            Assert.Equal("01:01:01", Ctl(f, "lblcnt").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LapAddsTheCountAndTheTimeOfDay()
        Using f = Shown(Of Form1)()
            Click(f, "btnstrtstp")
            Pump(1400)
            ' The time of day is read before and after the laps, so the expected text still
            ' matches if a second boundary passes between clicks.
            Dim before = CStr(Date.Now)
            Click(f, "btnlap")
            Click(f, "btnlap")
            Dim after = CStr(Date.Now)
            ' Each lap adds two lines: the count, then the time of day.
            Dim laps = CType(Ctl(f, "RichTextBox1"), RichTextBox).Lines
            Assert.Equal("00:00:01", laps(0))
            Assert.True(laps(1) = before OrElse laps(1) = after, laps(1))
            Assert.Equal("00:00:01", laps(2))
            Assert.True(laps(3) = before OrElse laps(3) = after, laps(3))
        End Using
    End Sub

    <Fact>
    Public Sub CopyPutsTheLapsOnTheClipboard()
        Using f = Shown(Of Form1)()
            ' Copy is clicked once before any lap exists, then again after one lap.
            Click(f, "btncopy")
            Click(f, "btnlap")
            Click(f, "btncopy")
            Assert.Equal(Ctl(f, "RichTextBox1").Text, Clipboard.GetText())
            ' The timer was never started, so the lap holds a zero count.
            Assert.StartsWith("00:00:00", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheLapsWhileTheCountGoesOn()
        Using f = Shown(Of Form1)()
            Click(f, "btnstrtstp")
            Click(f, "btnlap")
            ' Clear is clicked while the timer runs; the count must keep advancing.
            Click(f, "btnclr")
            Assert.Equal("", Ctl(f, "RichTextBox1").Text)
            Pump(1400)
            Assert.Equal("00:00:01", Ctl(f, "lblcnt").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DragMovesTheWindowUntilTheButtonIsReleased()
        Using f = Shown(Of Form1)()
            ' The press is at client point (40, 10); with the button held, moving the cursor to
            ' (300, 200) should put the form at x = 300 - 40 = 260.
            Mouse(f, "OnMouseDown", 40, 10)
            Cursor.Position = New Point(300, 200)
            Pump(400)
            Assert.Equal(New Point(260, 195), f.Location)
            ' After release, moving the cursor must leave the form where it was.
            Mouse(f, "OnMouseUp", 40, 10)
            Cursor.Position = New Point(400, 300)
            Pump(400)
            Assert.Equal(New Point(260, 195), f.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Button1ClosesTheTopMostWindow()
        Dim overlay As Form = Nothing
        Dim topMost As Boolean
        ' The first open form must be a topmost Form1, and clicking Button1 must hide it.
        RunProgram(GetType(Form1), Sub(f)
                                       overlay = f
                                       topMost = f.TopMost
                                       Click(f, "Button1")
                                   End Sub)
        Assert.IsType(Of Form1)(overlay)
        Assert.True(topMost)
        Assert.False(overlay.Visible)
    End Sub
End Class
