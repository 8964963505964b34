' Stand-in for WMI, the management service of the computers being examined: it is not rebuilt.
' Each computer's answers come from one text file, <name>.txt, in the folder that the setting
' NETWORKGAZER_WMI_FOLDER names; "localhost.txt" is the local computer. In it "[Class]" starts an
' instance of that class and "[HKLM\key\path]" a registry key read through StdRegProv; below it
' "Name=value" sets a property or registry value and "Name[]=value" adds an element to an array.
' A computer with no file fails to connect, as an unreachable host does.
Namespace System.Management

    Friend Class WmiInstance
        Public ClassName As String
        Public Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Function Value(ByVal name As String) As Object
            If Props.ContainsKey(name) Then Return Props(name)
            Return Nothing
        End Function
    End Class

    Friend Module WmiData

        Public Function ComputerOf(ByVal path As String) As String
            Dim m As Match = Regex.Match(path, "^\\\\([^\\]+)\\")
            If m.Success Then Return m.Groups(1).Value
            Return ""
        End Function

        ''' <summary>Reads the computer's file; throws when the computer has none.</summary>
        Public Function Load(ByVal computer As String) As List(Of WmiInstance)
            If computer = "" Or computer = "." Then computer = "localhost"
            Dim file As String = Path.Combine(Environment.GetEnvironmentVariable("NETWORKGAZER_WMI_FOLDER") & "", computer & ".txt")
            If Not IO.File.Exists(file) Then
                Throw New Runtime.InteropServices.COMException("The RPC server is unavailable. (" & computer & ")")
            End If
            Dim list As New List(Of WmiInstance)
            Dim current As WmiInstance = Nothing
            For Each line As String In IO.File.ReadAllLines(file)
                If line.StartsWith("[") And line.EndsWith("]") Then
                    current = New WmiInstance
                    current.ClassName = line.Substring(1, line.Length - 2)
                    list.Add(current)
                ElseIf current IsNot Nothing And line.Contains("=") And Not line.StartsWith("#") Then
                    Dim name As String = line.Substring(0, line.IndexOf("="))
                    Dim value As String = line.Substring(line.IndexOf("=") + 1)
                    If name.EndsWith("[]") Then
                        name = name.Substring(0, name.Length - 2)
                        Dim items As New List(Of String)
                        If current.Props.ContainsKey(name) Then items.AddRange(CType(current.Props(name), String()))
                        items.Add(value)
                        current.Props(name) = items.ToArray()
                    Else
                        current.Props(name) = value
                    End If
                End If
            Next
            Return list
        End Function

        ''' <summary>WQL quoting: \' stands for ' and \\ for \.</summary>
        Public Function Unescape(ByVal s As String) As String
            Return s.Replace("\\", ChrW(1)).Replace("\'", "'").Replace(ChrW(1), "\")
        End Function

        ''' <summary>
        ''' Answers "Select * from Class [where Prop=Value]" and
        ''' "Associators of {Win32_Share.Name='x'} Where AssocClass=Win32_ShareToDirectory".
        ''' </summary>
        Public Function Query(ByVal computer As String, ByVal wql As String) As List(Of WmiInstance)
            Dim data As List(Of WmiInstance) = Load(computer)
            Dim found As New List(Of WmiInstance)
            Dim sel As Match = Regex.Match(wql, "^\s*select\s+\*\s+from\s+(\w+)(\s+where\s+(\w+)\s*=\s*'?([^']*?)'?)?\s*$", RegexOptions.IgnoreCase)
            If sel.Success Then
                For Each inst As WmiInstance In data
                    If String.Equals(inst.ClassName, sel.Groups(1).Value, StringComparison.OrdinalIgnoreCase) Then
                        If Not sel.Groups(2).Success OrElse String.Equals(CStr(inst.Value(sel.Groups(3).Value)), sel.Groups(4).Value, StringComparison.OrdinalIgnoreCase) Then found.Add(inst)
                    End If
                Next
                Return found
            End If
            Dim assoc As Match = Regex.Match(wql, "^\s*associators\s+of\s+\{Win32_Share\.Name='(.*)'\}\s+where\s+AssocClass\s*=\s*Win32_ShareToDirectory\s*$", RegexOptions.IgnoreCase)
            If Not assoc.Success Then Throw New ArgumentException("Invalid query: " & wql)
            For Each inst As WmiInstance In data
                If String.Equals(inst.ClassName, "Win32_Share", StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(CStr(inst.Value("Name")), Unescape(assoc.Groups(1).Value), StringComparison.OrdinalIgnoreCase) AndAlso _
                   CStr(inst.Value("Path")) <> "" Then
                    Dim dir As New WmiInstance
                    dir.ClassName = "Win32_Directory"
                    dir.Props("Name") = inst.Value("Path")
                    found.Add(dir)
                End If
            Next
            Return found
        End Function

        ''' <summary>The registry key under HKLM, or Nothing when the file has no such key.</summary>
        Public Function RegKey(ByVal data As List(Of WmiInstance), ByVal key As String) As WmiInstance
            For Each inst As WmiInstance In data
                If String.Equals(inst.ClassName, "HKLM\" & key.Trim("\"c), StringComparison.OrdinalIgnoreCase) Then Return inst
            Next
            Return Nothing
        End Function
    End Module

End Namespace
