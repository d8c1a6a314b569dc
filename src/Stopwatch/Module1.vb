' Holds shared drag and copy state and shows Form1 modally.
Namespace StopWatch
Module Module1
    Public cursorPos As Point, grabX As Integer
    Public copy As String

    Sub Main()
        Form1.ShowDialog()
    End Sub
End Module
End Namespace
