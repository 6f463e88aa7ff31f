''' <summary>
''' State shared between the key engine and TableClockForm.
''' </summary>
Public Class GlobalData
    ' 卓上時計を閉じるまでの残りティック数
    Public Shared ClockCountdown As Integer
End Class
