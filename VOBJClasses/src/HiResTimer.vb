Imports System.Diagnostics

''' <summary>
''' Frame timer for the render loops. All members are Shared, so callers may use it through a
''' variable that was never assigned.
''' </summary>
Public NotInheritable Class HiResTimer

    Private Shared ReadOnly _stopwatch As New Stopwatch()
    Private Shared _lastTicks As Long

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Starts timing again from zero.
    ''' </summary>
    Public Shared Sub Start()
        _stopwatch.Reset()
        _lastTicks = 0
        _stopwatch.Start()
    End Sub

    ''' <summary>
    ''' Time after this does not count until the next Start.
    ''' </summary>
    Public Shared Sub StopTimer()
        _stopwatch.Stop()
    End Sub

    ''' <summary>
    ''' Seconds since the previous call, or since Start for the first call. For example, two calls
    ''' 20 ms apart while running give about 0.02 on the second.
    ''' </summary>
    Public Shared Function GetElapsedTime() As Double
        Dim nowTicks As Long = _stopwatch.ElapsedTicks
        Dim elapsed As Long = nowTicks - _lastTicks
        _lastTicks = nowTicks
        Return CDbl(elapsed) / Stopwatch.Frequency
    End Function
End Class
