''' <summary>
''' Keeps timing state for up to 16 progress timers in parallel arrays indexed 0 to 15, exposed
''' through indexed properties. Callers set iBeginning and iTime for a slot, then call RunEven or
''' RunOdd with that index. RunLookup computes the seconds for the slot and, when they are in range,
''' stores them in iProgressBarValue and iRunTimerCount for the caller to read back.
''' </summary>
Public Class RunProgressThread
    ''' <summary>
    ''' Even and odd slots use separate locks, so an even update and an odd update can run at once,
    ''' while calls in the same group run one at a time.
    ''' </summary>
    Private Shared ReadOnly lockEven As Object = New String("lockEvent")
    Private Shared ReadOnly lockOdd As Object = New String("lockOdd")
    Private theTime As String
    Private Shared m_LoopCount As Integer
    ''' <summary>
    ''' Each array holds 16 entries, so any index outside 0 to 15 throws IndexOutOfRangeException.
    ''' </summary>
    Private msiThread(15) As String
    Private msiTime(15) As Long
    Private msiRunTimerCount(15) As String
    Private msiProgressBarValue(15) As String
    Private msiBeginning(15) As DateTime
    ''' <summary>
    ''' The value is stored as a string and converted back to Integer on every get.
    ''' </summary>
    Default Public Property iThread(ByVal Index As Integer) As Integer
        Get
            iThread = CInt(msiThread(Index))
        End Get
        Set(ByVal Value As Integer)
            msiThread(Index) = CStr(Value)
        End Set
    End Property
    Public Property iTime(ByVal Index As Integer) As Long
        Get
            iTime = msiTime(Index)
        End Get
        Set(ByVal Value As Long)
            msiTime(Index) = Value
        End Set
    End Property
    Public Property iRunTimerCount(ByVal Index As Integer) As String
        Get
            iRunTimerCount = msiRunTimerCount(Index)
        End Get
        Set(ByVal Value As String)
            msiRunTimerCount(Index) = CStr(Value)
        End Set
    End Property
    Public Property iProgressBarValue(ByVal Index As Integer) As String
        Get
            iProgressBarValue = msiProgressBarValue(Index)
        End Get
        Set(ByVal Value As String)
            msiProgressBarValue(Index) = CStr(Value)
        End Set
    End Property
    Public Property iBeginning(ByVal Index As Integer) As DateTime
        Get
            iBeginning = msiBeginning(Index)
        End Get
        Set(ByVal Value As DateTime)
            msiBeginning(Index) = Value
        End Set
    End Property
    Public Sub New(ByVal LoopCount As Integer)
        m_LoopCount = LoopCount
    End Sub

    Private Sub Run(ByVal id As Integer)
        RunLookup(id)
    End Sub
    Public Sub RunEven(ByVal id As Integer)
        SyncLock lockEven
            Run(id)
        End SyncLock
    End Sub
    Public Sub RunOdd(ByVal id As Integer)
        SyncLock lockOdd
            Run(id)
        End SyncLock
    End Sub

    Private Function RunLookup(ByVal id As Integer) As Object
        ' As ProgressBarE.Timer1_Tick does for its bar: iBeginning(id) is the end time, so the
        ' DateDiff plus iTime(id) gives the elapsed seconds, kept only while inside the range.
        Dim elapsed As Long = DateDiff(DateInterval.Second, msiBeginning(id), Now) + msiTime(id)
        ' For example, iTime 30 with iBeginning 10 seconds ahead of Now gives -10 + 30 = 20, which
        ' is stored. Outside 1 to iTime, the previous values stay unchanged.
        If (elapsed > 0 And elapsed < msiTime(id) + 1) Then
            ' The Long result is converted implicitly into the String array element.
            msiProgressBarValue(id) = elapsed
            msiRunTimerCount(id) = msiProgressBarValue(id)
        End If
    End Function

End Class
