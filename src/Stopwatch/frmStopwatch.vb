Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.DateInterval

Namespace Stopwatch
Public Class frmStopwatch
    '--------------------------------------------------------------------------
    ' Purpose...:   This program provides the user with a running,
    '               resettable Stopwatch.  
    '--------------------------------------------------------------------------

    'Class level declarations
    Private StartTime As Date       'Time watch started
    ''' <summary>
    ''' Only meaningful while the button reads "Restart"; the Restart branch measures the pause from
    ''' it.
    ''' </summary>
    Private StopTime As Date        'Time watch was stopped
    ''' <summary>
    ''' Whole seconds spent stopped, summed over every pause since Start; each tick subtracts it
    ''' from the total to get the running time.
    ''' </summary>
    Private StoppedTime As Integer  'Total time watch stopped

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnExit.Click
        '--------------------------------------------------------------------------
        ' Purpose...:   The user can exit the program while the 
        '               stopwatch is idle.
        '--------------------------------------------------------------------------

        Me.Close()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnReset.Click
        '--------------------------------------------------------------------------
        ' Purpose...:   Reset all times in stopwatch
        '--------------------------------------------------------------------------

        lblRunning.Text = "00:00:00"
        ' No tick can overwrite these, since Reset is enabled only while the timer is stopped.
        lblTotal.Text = "00:00:00"

        ' The button text is the stopwatch state, so setting it back to "Start" makes the next
        ' click begin a fresh timing that resets StartTime and StoppedTime.
        btnStartStop.Text = "Start"
        btnReset.Enabled = False
    End Sub

    Private Sub btnStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnStartStop.Click
        '--------------------------------------------------------------------------
        ' Purpose...:   The Stopwatch Start/Stop/ReStart button allows the user
        '               to start, stop and restart the stopwatch.
        '--------------------------------------------------------------------------

        'Start the stopwatch
        If btnStartStop.Text = "Start" Then
            ' Set before the timer is enabled so the first tick, one second later, measures from
            ' this instant.
            StartTime = Now
            ' Pauses from an earlier timing must not be taken off the new running time.
            StoppedTime = 0

            'Start the display timer
            timDisplay.Enabled = True

            'Update buttons
            btnStartStop.Text = "Stop"
            ' Exit stays disabled while the watch runs; the Stop branch enables it again.
            btnExit.Enabled = False

            'Stop  the stopwatch
        ElseIf btnStartStop.Text = "Stop" Then
            'Save exact time stopped
            StopTime = Now

            'Stop watch and display timer
            timDisplay.Enabled = False

            'Update buttons
            btnStartStop.Text = "Restart"
            ' Reset is offered only while stopped; the Restart branch disables it again.
            btnReset.Enabled = True
            btnExit.Enabled = True

            'Restart the stopwatch
        ElseIf btnStartStop.Text = "Restart" Then
            '.. and display timer
            timDisplay.Enabled = True

            'Adds the total time watch has been stooped
            StoppedTime = CInt(StoppedTime + DateDiff(DateInterval.Second, StopTime, Now))

            'Change the stopwatch button to stop
            btnStartStop.Text = "Stop"

            'Update buttons
            btnReset.Enabled = False
            btnExit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Example: 12456 \ 3600 = 3 hours, leaving 1656 seconds; 1656 \ 60 = 27 minutes, leaving 36
    ''' seconds, giving "03:27:36". Hours do not wrap at 24.
    ''' </summary>
    Private Function HMS(ByVal T As Integer) As String
        '--------------------------------------------------------------------------
        ' Purpose...:   HMS converts seconds to Hours, Minutes and Seconds and
        '               returns the result as the string HH:MM:SS format.
        ' Entry.....:   Parameter Name         Data Type       Purpose
        '               T                      Integer         Number of seconds
        ' Returns...:   HMS-(String)          String is returned in the format:
        '               
        '               Total seconds - 12456    
        '               HH:MM:SS - 03:27:36
        '               Note that the Microsoft Format function is used to 
        '               accomplish this alignment.
        ' Calls.....:   No procedures are called.  This function is 
        '               self-contained.
        '--------------------------------------------------------------------------

        'Local variables
        Dim HT As Integer                       'Total time in hours
        Dim MT As Integer                       'Total time in minutes
        Dim ST As Integer                       'Total time in seconds

        'Convert seconds to hours
        HT = T \ 3600
        'Find remainder in seconds and convert to minutes
        MT = (T - (HT * 3600)) \ 60
        'Find remaining minutes and convert to seconds
        ST = T - (HT * 3600) - (MT * 60)

        'Format to display as 00:00:00
        Return Microsoft.VisualBasic.Strings.Format(HT, "00") & ":" & Microsoft.VisualBasic.Strings.Format(MT, "00") & ":" & _
               Microsoft.VisualBasic.Strings.Format(ST, "00")

    End Function

    Private Sub timDisplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles timDisplay.Tick
        '--------------------------------------------------------------------------
        ' Purpose...:   Calculate Total Time and Running time
        '--------------------------------------------------------------------------

        'Local variables
        Dim RunningTime As Integer      'Time stopwatch has been running
        Dim TotalTime As Integer        'Total time since stopwatch was started
        ' Now is read once so the total and running times come from the same instant.
        Dim CurrentTime As Date         'Time now


        'Call to Now is needed only once
        CurrentTime = Now

        'Calculate total time since timer was started
        TotalTime = CInt(DateDiff(DateInterval.Second, StartTime, CurrentTime))

        'Calculate running time
        RunningTime = TotalTime - StoppedTime

        'Display time in HH:MM:SS format
        lblTotal.Text = HMS(TotalTime)
        lblRunning.Text = HMS(RunningTime)
    End Sub
End Class
End Namespace
