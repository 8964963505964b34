Imports NetworkGazer

Public Class ScanTests

    ''' <summary>
    ''' The columns are name, IP, MAC, the logged-on user or a dash, and a final yes or no.
    ''' </summary>
    Private Const Network As String = _
        "PAY-PC   127.0.0.2  00-0A-0B-0C-0D-02  CLERK  yes" & vbLf & _
        "LAB-PC   127.0.0.3  00-0A-0B-0C-0D-03  -      yes" & vbLf & _
        "SHOP-PC  127.0.0.4  00-0A-0B-0C-0D-04  -      no" & vbLf

    ''' <summary>Scans the given network from the main window, as its Scan Network command does.</summary>
    Private Shared Function Scan(ByVal network As String, ByVal containing As String) As DataTable
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, network)
        ' The listing written above is handed over through this variable, which names its file.
        Environment.SetEnvironmentVariable("NETWORKGAZER_NETWORK_FILE", file)
        ' LAB-PC's address answers with a user, and localhost answers with a colon-separated MAC
        ' for the case where only this computer is found.
        UseWmi("127.0.0.3", "[Win32_WMISetting]" & vbLf & "BuildVersion=2600.0000" & vbLf & _
                            "[Win32_ComputerSystem]" & vbLf & "UserName=LAB\tech" & vbLf, _
               "localhost", "[Win32_NetworkAdapterConfiguration]" & vbLf & "IPEnabled=True" & vbLf & "MACAddress=00:0A:0B:0C:0D:01" & vbLf)
        Dim main As New MainWindow
        main.txtContaining.Text = containing
        main.MenuItem2.PerformClick()
        Scan = main.ScanTable
        main.Dispose()
    End Function

    Private Shared Function Row(ByVal r As DataRow) As String
        Return String.Join(" ", r.ItemArray)
    End Function

    <Fact>
    Public Sub ScanListsEachKindOfComputer()
        Dim table As DataTable = Scan(Network, "")
        Assert.Equal(3, table.Rows.Count)
        ' Rows hold name, user, IP and MAC. PAY-PC keeps its listed user. LAB-PC's dash is
        ' replaced by the WMI user in capitals, without its domain. SHOP-PC, marked no, gets
        ' Unknown.
        Assert.Equal("PAY-PC CLERK 127.0.0.2 00-0A-0B-0C-0D-02", Row(table.Rows(0)))
        Assert.Equal("LAB-PC TECH 127.0.0.3 00-0A-0B-0C-0D-03", Row(table.Rows(1)))
        Assert.Equal("SHOP-PC Unknown 127.0.0.4 00-0A-0B-0C-0D-04", Row(table.Rows(2)))
    End Sub

    <Fact>
    Public Sub FilterKeepsOnlyMatchingComputers()
        ' The lowercase filter still matches LAB-PC, so matching ignores case.
        Dim table As DataTable = Scan(Network, "lab")
        Assert.Equal(1, table.Rows.Count)
        Assert.Equal("LAB-PC", table.Rows(0)("Computer ID"))
    End Sub

    <Fact>
    Public Sub EmptyNetworkRecordsOnlyThisComputer()
        Dim notice As String = Nothing
        WhenShown(Of Form)(Sub(f)
                               notice = f.Text
                               ' Close is run through Invoke so it happens on the thread that owns
                               ' the message box.
                               f.Invoke(New MethodInvoker(AddressOf f.Close))
                           End Sub, "Network Configuration...Only finding this computer on network.")
        ' With an empty listing, the single row takes its name from this variable and its MAC from
        ' localhost, with the colons turned into dashes.
        Environment.SetEnvironmentVariable("computername", "HERE-PC")
        Dim table As DataTable = Scan("", "")
        Assert.Equal("Network Configuration...Only finding this computer on network.", notice)
        Assert.Equal(1, table.Rows.Count)
        Assert.Equal("HERE-PC", table.Rows(0)("Computer ID"))
        Assert.Equal("00-0A-0B-0C-0D-01", table.Rows(0)("Mac Address"))
    End Sub
End Class
