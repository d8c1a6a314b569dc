Namespace StopWatch
Module Module1
    ''' <summary>
    ''' Module-level so the mouse-down handler and the drag timer share these between ticks.
    ''' </summary>
    Public k As Point, n As Integer
    Public copy As String
End Module
End Namespace
