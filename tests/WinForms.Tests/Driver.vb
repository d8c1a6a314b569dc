<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the real forms: lets their timers tick and clicks their buttons.
Friend Module Driver
    ''' <summary>
    ''' Keeps the message loop running for ms milliseconds of wall-clock time so form timers can
    ''' tick; the 10 ms sleep keeps it from spinning.
    ''' </summary>
    Sub Pump(ByVal ms As Integer)
        Dim Until As Date = Now.AddMilliseconds(ms)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Shows a new form without starting a message loop; callers dispose it and call Pump to let it
    ''' run.
    ''' </summary>
    Function Shown(Of T As {Form, New})() As T
        Dim f As New T()
        f.Show()
        Return f
    End Function

    Function Ctl(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls(name)
    End Function

    Sub Click(ByVal f As Form, ByVal name As String)
        ' PerformClick raises Click as a user press would; the cast throws if the named control is
        ' not a Button.
        DirectCast(f.Controls(name), Button).PerformClick()
    End Sub

    ' Starts the program through its entry point; the program's first form runs test on Idle.
    Sub RunProgram(ByVal program As Type, ByVal test As Action(Of Form))
        Dim done As Boolean
        ' Idle fires once the entry point's message loop is running; done stops the test from
        ' running on later Idle events.
        Dim onIdle As EventHandler = Sub(s, e)
                                         If done OrElse Application.OpenForms.Count = 0 Then Return
                                         done = True
                                         test(Application.OpenForms(0))
                                     End Sub
        AddHandler Application.Idle, onIdle
        Try
            Dim main = program.Assembly.EntryPoint
            ' An empty argument array is passed only when Main declares a parameter; Invoke
            ' returns only after the program's loop ends.
            main.Invoke(Nothing, If(main.GetParameters().Length = 0, Nothing, New Object() {New String() {}}))
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try
        ' Fails if the program ended before any form became idle.
        Assert.True(done)
    End Sub
End Module
