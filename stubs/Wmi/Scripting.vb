' Stand-ins for the Windows COM objects that NetworkGazer makes with CreateObject: WMI's scripting
' API (answered from WmiData) and the Scripting.Dictionary.
Imports System.Dynamic
Imports System.Management
Imports System.Runtime.InteropServices

Namespace WbemScripting

    <ProgId("WbemScripting.SWbemLocator")> _
    Public Class SWbemLocator
        Public ReadOnly Property Security_ As New SWbemSecurity

        ''' <summary>
        ''' User and password are ignored in this stub; SWbemLocator.ConnectServer logs on with
        ''' them.
        ''' </summary>
        Public Function ConnectServer(ByVal computer As String, ByVal namespacePath As String, Optional ByVal user As String = "", Optional ByVal password As String = "") As SWbemServices
            WmiData.Load(computer)
            Return New SWbemServices(computer)
        End Function
    End Class

    Public Class SWbemSecurity
        Public Property ImpersonationLevel As Integer
    End Class

    Public Class SWbemServices
        Private ReadOnly computer As String
        Public ReadOnly Property Security_ As New SWbemSecurity

        Friend Sub New(ByVal computer As String)
            Me.computer = computer
        End Sub

        ''' <summary>"StdRegProv", or one instance by key: "Class.Prop='value'".</summary>
        Public Function [Get](ByVal objectPath As String) As Object
            If objectPath = "StdRegProv" Then Return New StdRegProv(WmiData.Load(computer))
            Dim m As Match = Regex.Match(objectPath, "^(\w+)\.(\w+)='(.*)'$")
            For Each inst As WmiInstance In WmiData.Load(computer)
                If m.Success AndAlso String.Equals(inst.ClassName, m.Groups(1).Value, StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(CStr(inst.Value(m.Groups(2).Value)), WmiData.Unescape(m.Groups(3).Value), StringComparison.OrdinalIgnoreCase) Then
                    If String.Equals(inst.ClassName, "Win32_LogicalFileSecuritySetting", StringComparison.OrdinalIgnoreCase) Then Return New FileSecuritySetting(inst)
                    Return New SWbemObject(inst)
                End If
            Next
            Throw New COMException("Not found: " & objectPath)
        End Function

        Public Function ExecQuery(ByVal query As String) As List(Of SWbemObject)
            Dim found As New List(Of SWbemObject)
            For Each inst As WmiInstance In WmiData.Query(computer, query)
                found.Add(New SWbemObject(inst))
            Next
            Return found
        End Function
    End Class

    ''' <summary>An instance whose properties are read by name; a property it lacks is DBNull.</summary>
    Public Class SWbemObject
        Inherits DynamicObject
        Private ReadOnly inst As WmiInstance

        Friend Sub New(ByVal inst As WmiInstance)
            Me.inst = inst
        End Sub

        ''' <summary>
        ''' Any name the instance lacks gives DBNull here, even one the class does not define; the
        ''' scripting API raises an error for a name that is not a property of the class.
        ''' </summary>
        Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
            result = inst.Value(binder.Name)
            If result Is Nothing Then result = DBNull.Value
            Return True
        End Function
    End Class

    Public Class StdRegProv
        Private Const HKLM As Integer = &H80000002
        Private ReadOnly data As List(Of WmiInstance)

        Friend Sub New(ByVal data As List(Of WmiInstance))
            Me.data = data
        End Sub

        Private Function Key(ByVal hDefKey As Object, ByVal subKeyName As String) As WmiInstance
            ' Only HKLM is answered, and any other hive reads as a missing key, though StdRegProv
            ' reads the other hives too.
            If CInt(hDefKey) <> HKLM Then Return Nothing
            Return WmiData.RegKey(data, subKeyName)
        End Function

        Public Function EnumKey(ByVal hDefKey As Object, ByVal sSubKeyName As String, ByRef sNames As Object) As Integer
            sNames = Nothing
            Dim prefix As String = "HKLM\" & sSubKeyName.Trim("\"c) & "\"
            Dim names As New List(Of Object)
            For Each inst As WmiInstance In data
                If inst.ClassName.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) AndAlso Not inst.ClassName.Substring(prefix.Length).Contains("\") Then names.Add(inst.ClassName.Substring(prefix.Length))
            Next
            ' A key stands in the file itself or through its subkeys.
            If names.Count = 0 And Key(hDefKey, sSubKeyName) Is Nothing Then Return 2
            ' A key without subkeys gets an empty array here, whereas StdRegProv leaves sNames
            ' Null.
            sNames = names.ToArray()
            Return 0
        End Function

        ''' <summary>
        ''' types is never filled in this stub; StdRegProv returns the type of each value in it.
        ''' </summary>
        Public Function EnumValues(ByVal hDefKey As Object, ByVal sSubKeyName As String, ByRef sNames As Object, Optional ByRef types As Object = Nothing) As Integer
            sNames = Nothing
            Dim k As WmiInstance = Key(hDefKey, sSubKeyName)
            If k Is Nothing Then Return 2
            If k.Props.Count > 0 Then sNames = New List(Of Object)(k.Props.Keys).ToArray()
            Return 0
        End Function

        Public Function GetStringValue(ByVal hDefKey As Object, ByVal sSubKeyName As String, ByVal sValueName As String, ByRef sValue As Object) As Integer
            sValue = Nothing
            Dim k As WmiInstance = Key(hDefKey, sSubKeyName)
            If k Is Nothing OrElse k.Value(sValueName) Is Nothing Then Return 1
            sValue = k.Value(sValueName)
            Return 0
        End Function

        Public Function GetExpandedStringValue(ByVal hDefKey As Object, ByVal sSubKeyName As String, ByVal sValueName As String, ByRef sValue As Object) As Integer
            Return GetStringValue(hDefKey, sSubKeyName, sValueName, sValue)
        End Function

        Public Function GetDWORDValue(ByVal hDefKey As Object, ByVal sSubKeyName As String, ByVal sValueName As String, ByRef uValue As Object) As Integer
            Dim result As Integer = GetStringValue(hDefKey, sSubKeyName, sValueName, uValue)
            If result = 0 Then uValue = CInt(uValue)
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Win32_LogicalFileSecuritySetting. Its descriptor comes from the instance's ControlFlags and
    ''' the entries Owner=name,domain,sid and DACL[]/SACL[]=name,domain,sid,acetype,accessmask,aceflags.
    ''' </summary>
    Public Class FileSecuritySetting
        Private ReadOnly inst As WmiInstance

        Friend Sub New(ByVal inst As WmiInstance)
            Me.inst = inst
        End Sub

        Public ReadOnly Property Caption As Object
            Get
                Return inst.Value("Caption")
            End Get
        End Property
        Public ReadOnly Property ControlFlags As Integer
            Get
                Return CInt(inst.Value("ControlFlags"))
            End Get
        End Property
        Public ReadOnly Property Description As Object
            Get
                Return inst.Value("Description")
            End Get
        End Property
        Public ReadOnly Property OwnerPermissions As Object
            Get
                Return inst.Value("OwnerPermissions")
            End Get
        End Property
        Public ReadOnly Property Path As Object
            Get
                Return inst.Value("Path")
            End Get
        End Property
        Public ReadOnly Property SettingID As Object
            Get
                Return inst.Value("SettingID")
            End Get
        End Property

        Public Function GetSecurityDescriptor(ByRef descriptor As Object) As Integer
            Dim sd As New SecurityDescriptor
            sd.ControlFlags = ControlFlags
            sd.Owner = New Trustee(CStr(inst.Value("Owner")).Split(","c))
            sd.DACL = Aces("DACL")
            sd.SACL = Aces("SACL")
            descriptor = sd
            Return 0
        End Function

        Private Function Aces(ByVal name As String) As List(Of Ace)
            Dim list As New List(Of Ace)
            If inst.Value(name) IsNot Nothing Then
                For Each entry As String In CType(inst.Value(name), String())
                    list.Add(New Ace(entry.Split(","c)))
                Next
            End If
            Return list
        End Function
    End Class

    Public Class SecurityDescriptor
        Public Property ControlFlags As Integer
        Public Property Owner As Trustee
        Public Property DACL As List(Of Ace)
        Public Property SACL As List(Of Ace)
    End Class

    Public Class Trustee
        Public Property Name As String
        Public Property Domain As String
        Public Property SIDString As String

        Friend Sub New(ByVal parts() As String)
            Name = parts(0)
            Domain = parts(1)
            SIDString = parts(2)
        End Sub
    End Class

    Public Class Ace
        Public Property Trustee As Trustee
        Public Property AceType As Integer
        Public Property AccessMask As Integer
        Public Property AceFlags As Integer

        Friend Sub New(ByVal parts() As String)
            Trustee = New Trustee(parts)
            AceType = CInt(parts(3))
            AccessMask = CInt(parts(4))
            AceFlags = CInt(parts(5))
        End Sub
    End Class

End Namespace

Namespace Scripting

    ''' <summary>Keys enumerate in the order they were added.</summary>
    <ProgId("Scripting.Dictionary")> _
    Public Class Dictionary
        Private ReadOnly keyList As New List(Of Object)
        Private ReadOnly itemList As New List(Of Object)

        Public Sub Add(ByVal key As Object, ByVal item As Object)
            If keyList.Contains(key) Then Throw New ArgumentException("This key is already associated with an element of this collection")
            keyList.Add(key)
            itemList.Add(item)
        End Sub

        Default Public ReadOnly Property Item(ByVal key As Object) As Object
            Get
                Dim i As Integer = keyList.IndexOf(key)
                ' A missing key gives Nothing and is not added, whereas reading a missing key from
                ' Scripting.Dictionary adds it with an empty item.
                If i < 0 Then Return Nothing
                Return itemList(i)
            End Get
        End Property

        Public Function Keys() As Object()
            Return keyList.ToArray()
        End Function
    End Class

End Namespace
