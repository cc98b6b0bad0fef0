' Returns the Windows performance counter in seconds, and can also store the reading in a shared
' array slot.
Option Strict On
Option Explicit On

Module mdlTimePerformanceCounter
    Private Declare Function QueryPerformanceCounter Lib "KERNEL32" (ByRef lpPerformanceCount As Long) As Integer
    Private Declare Function QueryPerformanceFrequency Lib "KERNEL32" (ByRef lpPerformanceFrequency As Long) As Integer

    Private Const ARRAY_SIZE As Short = 100
    Public TakenTime(ARRAY_SIZE) As Double
    Private mFrequency As Long

    Public Function TakeTime(ByRef TakeTimeIndex As Short) As Double
        Dim CurrentTick As Long
        ' The frequency is fetched once and cached. If that query fails, the frequency stays 0,
        ' the call returns 0, and the next call tries again.
        If mFrequency = 0 AndAlso QueryPerformanceFrequency(mFrequency) = 0 Then
            TakeTime = 0
        Else
            QueryPerformanceCounter(CurrentTick)
            ' For example, 30,000,000 ticks at 10,000,000 ticks per second gives 3.0.
            TakeTime = CDbl(CurrentTick / mFrequency)
        End If
        ' Only indexes 1 to 100 are stored, so slot 0 is never written.
        If (TakeTimeIndex >= 1) And (TakeTimeIndex <= ARRAY_SIZE) Then TakenTime(TakeTimeIndex) = TakeTime
    End Function
End Module
