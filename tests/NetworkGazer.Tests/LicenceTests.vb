Imports NetworkGazer

''' <summary>
''' These tests read and write the real HKEY_CURRENT_USER of the account running them, and the keys
''' they set stay there afterwards.
''' </summary>
Public Class LicenceTests

    Private Shared Function StoredAcceptance() As String
        Dim cReg As New cRegistry
        cReg.sectionKey = "Software\NetworkGazerActI"
        cReg.valueKey = "AcceptEULA"
        Return cReg.value
    End Function

    <Fact>
    Public Sub AcceptStoresTheAcceptanceAndLaterStartsSkipTheLicence()
        ' False lets the delete pass when the key is absent; with it gone, LicenceAccepted finds
        ' no acceptance and shows EndUser.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\NetworkGazerActI", False)
        WhenShown(Of EndUser)(Sub(f) f.Button1.PerformClick())
        Assert.True(MainWindow.LicenceAccepted())
        Assert.Equal("User_Accepts", StoredAcceptance())

        Dim shown As Boolean = False
        ' If LicenceAccepted showed EndUser again, ShowDialog would block until this timer closed
        ' it and set shown; Dispose afterwards stops the timer so it cannot answer a later test's
        ' form.
        Dim answer As Timer = WhenShown(Of EndUser)(Sub(f)
                                  shown = True
                                  f.Close()
                              End Sub)
        Assert.True(MainWindow.LicenceAccepted())
        Application.DoEvents()
        answer.Dispose()
        Assert.False(shown)
    End Sub

    <Fact>
    Public Sub DeclineStoresNothingAndEndsTheStart()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\NetworkGazerActI", False)
        WhenShown(Of EndUser)(Sub(f) f.Button3.PerformClick())
        Assert.False(MainWindow.LicenceAccepted())
        ' Declining leaves the key absent, which cRegistry reads as an empty string.
        Assert.Equal("", StoredAcceptance())
    End Sub

    <Fact>
    Public Sub RegistryNamesShareOneStore()
        Dim writer As New cRegistry2
        writer.sectionKey = "Software\NetworkGazerTests"
        writer.valueKey = "Written"
        writer.value = "through cRegistry2"
        Dim reader As New cRegistry
        reader.sectionKey = "Software\NetworkGazerTests"
        reader.valueKey = "Written"
        Assert.Equal("through cRegistry2", reader.value)
        ' A value missing from an existing key and, below, a key that does not exist both read as
        ' an empty string.
        reader.valueKey = "NeverSet"
        Assert.Equal("", reader.value)
        reader.sectionKey = "Software\NetworkGazerNoSuchKey"
        Assert.Equal("", reader.value)
    End Sub
End Class
