' A semi-transparent, topmost stopwatch window. The start/stop button switches a counting timer
' whose ticks roll seconds into minutes and hours and redraw the label as hh:mm:ss. A lap button
' logs the label and the clock time, and a second timer drags the window while the mouse is held.
Namespace StopWatch
Public Class Form1
    Dim mins As Integer = 0
    Dim hrs As Integer = 0
    Dim secs As Integer = 0
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        copy = ""
        ' Opacity is a fraction from 0 to 1, so the form shows at half transparency.
        Me.Opacity = 50 / 100
        SetTopMost(True)
    End Sub

    Private Sub btnstrtstp_Click(sender As System.Object, e As System.EventArgs) Handles btnstrtstp.Click
        ' The caption holds the running state: "Start" means stopped.
        If btnstrtstp.Text = "Start" Then
            btnstrtstp.Text = "Stop"
            Timer1.Enabled = True
        Else
            btnstrtstp.Text = "Start"
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Sixty seconds carry into minutes, and sixty minutes carry into hours with both lower
        ' fields zeroed; hours never wrap.
        secs += 1
        If secs = 60 Then
            mins += 1
            secs = 00
        End If
        If mins = 60 Then
            hrs += 1
            mins = 00
            secs = 00
        End If
        ' Pads values under 10 with a zero, e.g. hrs 1, mins 5, secs 9 gives "01:05:09".
        lblcnt.Text = ""
        If hrs < 10 Then
            lblcnt.Text += "0"
        End If
        lblcnt.Text += hrs.ToString + ":"
        If mins < 10 Then
            lblcnt.Text += "0"
        End If
        lblcnt.Text += mins.ToString + ":"
        If secs < 10 Then
            lblcnt.Text += "0"
        End If
        lblcnt.Text += secs.ToString

    End Sub

    Private Sub btnlap_Click(sender As System.Object, e As System.EventArgs) Handles btnlap.Click
        ' Each lap adds two lines: elapsed time, then wall-clock time.
        RichTextBox1.AppendText(lblcnt.Text + vbCrLf)
        RichTextBox1.AppendText(Date.Now & vbCrLf)
    End Sub
    Public Shared Sub SetTopMost(Value As Boolean)
        ' A Shared method has no Me, so it uses the default Form1 instance.
        Form1.TopMost = Value
    End Sub

    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        cursorPos = MousePosition
        ' grabX keeps the horizontal offset from mouse down; the top edge stays 5 pixels above the
        ' cursor.
        Me.Left = cursorPos.X - grabX
        Me.Top = cursorPos.Y - 5
        ' Right button plus horizontal-split cursor stops dragging and closes the window.
        If Cursor.Current = Windows.Forms.Cursors.HSplit Then
            If (MouseButtons And MouseButtons.Right) = MouseButtons.Right Then
                Timer2.Enabled = False
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Form1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        grabX = e.X
        Timer2.Enabled = True
    End Sub

    Private Sub Form1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Timer2.Enabled = False
    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub lblcnt_Click(sender As System.Object, e As System.EventArgs) Handles lblcnt.Click

    End Sub

    Private Sub btncopy_Click(sender As System.Object, e As System.EventArgs) Handles btncopy.Click
        copy = RichTextBox1.Text
        ' Clipboard.SetText throws on an empty string, hence the check.
        If copy <> "" Then Clipboard.SetText(copy)
    End Sub

    Private Sub btnclr_Click(sender As System.Object, e As System.EventArgs) Handles btnclr.Click
        RichTextBox1.Text = ""
    End Sub
End Class
End Namespace
