''' <summary>
''' One value of a key under HKEY_CURRENT_USER: sectionKey names the key and valueKey the value.
''' Reading value reads it, "" when the key or the value is missing; setting value writes it.
''' </summary>
Public Class cRegistry
    Public sectionKey As String = ""
    Public valueKey As String = ""

    Public Property value() As String
        Get
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sectionKey)
            If key Is Nothing Then Return ""
            value = CStr(key.GetValue(valueKey, ""))
            key.Close()
        End Get
        Set(ByVal Value As String)
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sectionKey)
            key.SetValue(valueKey, Value)
            key.Close()
        End Set
    End Property
End Class

''' <summary>
''' The same store under the name EndUser uses.
''' </summary>
Public Class cRegistry2
    Inherits cRegistry
End Class
