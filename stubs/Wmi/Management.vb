' Stand-in for the framework's System.Management (WMI), with only the members NetworkGazer calls;
' the answers come from WmiData.
Namespace System.Management

    Public Enum AuthenticationLevel
        [Default] = 0
        [Call] = 3
    End Enum

    Public Enum ImpersonationLevel
        [Default] = 0
        Impersonate = 3
    End Enum

    Public Class ConnectionOptions
        Public Property Username As String
        Public Property Password As String
        Public Property Authentication As AuthenticationLevel
        Public Property Impersonation As ImpersonationLevel
    End Class

    Public Class ManagementScope
        Friend Computer As String

        ''' <summary>
        ''' The options are ignored here, so Username and Password never reach any connection,
        ''' whereas System.Management logs on with them.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal options As ConnectionOptions)
            Computer = WmiData.ComputerOf(path)
        End Sub

        Public Sub Connect()
            WmiData.Load(Computer)
        End Sub
    End Class

    Public Class ObjectQuery
        Friend QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class ManagementObject
        Friend Instance As WmiInstance

        Friend Sub New(ByVal inst As WmiInstance)
            Instance = inst
        End Sub

        ''' <summary>A property the instance lacks is Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                ' System.Management throws a ManagementException for a property name the class
                ' does not have; this stub gives Nothing instead.
                Return Instance.Value(propertyName)
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly items As New List(Of ManagementObject)

        Friend Sub New(ByVal found As List(Of WmiInstance))
            For Each inst As WmiInstance In found
                items.Add(New ManagementObject(inst))
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly scope As ManagementScope
        Private ReadOnly query As ObjectQuery

        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            Me.scope = scope
            Me.query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiData.Query(scope.Computer, query.QueryString))
        End Function
    End Class

    ''' <summary>A class of the local computer.</summary>
    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal className As String)
            Me.className = className
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiData.Query("", "Select * from " & className))
        End Function
    End Class

End Namespace
