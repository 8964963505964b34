Imports NetworkGazer

Public Class ProgressThreadTests

    <Fact>
    Public Sub RunEvenUpdatesOnlyItsSlotWhileInsideTheTime()
        Dim progress As New RunProgressThread(1)
        progress.iTime(3) = 10
        progress.iBeginning(3) = Now.AddSeconds(4)
        progress.iTime(4) = 10
        progress.iBeginning(4) = Now.AddSeconds(4)
        ' Slot 4 is set up exactly like slot 3, so its value still being Nothing after RunEven(3)
        ' shows that only the index passed is updated. Slot 3 must land between 6 and 7, with the
        ' same value in both arrays.
        progress.RunEven(3)
        Assert.InRange(CInt(progress.iProgressBarValue(3)), 6, 7)
        Assert.Equal(progress.iProgressBarValue(3), progress.iRunTimerCount(3))
        Assert.Null(progress.iProgressBarValue(4))
    End Sub

    <Fact>
    Public Sub RunOddLeavesASlotWhoseEndHasPassed()
        Dim progress As New RunProgressThread(1)
        progress.iTime(5) = 10
        progress.iBeginning(5) = Now.AddSeconds(-3)
        progress.iProgressBarValue(5) = "7"
        progress.iRunTimerCount(5) = "7"
        ' The slot already holds "7", its beginning is 3 seconds past and its time is 10, so
        ' RunOdd must leave both values as they were.
        progress.RunOdd(5)
        Assert.Equal("7", progress.iProgressBarValue(5))
        Assert.Equal("7", progress.iRunTimerCount(5))
    End Sub
End Class
