Imports NetworkGazer

Public Class ReportTests

    ''' <summary>
    ''' This is sample WMI text: each bracketed line opens an instance and each Name=Value line is
    ''' one property. The second disk has no FreeSpace. Uninstall entry D repeats A's name in other
    ''' letter case, while C is a shorter, distinct name. The adapter's two IPAddress[] lines form
    ''' one array of two values.
    ''' </summary>
    Private Const Computer As String = _
        "[Win32_BIOS]" & vbLf & "Manufacturer=Acme BIOS" & vbLf & _
        "[Win32_LogicalDisk]" & vbLf & "Caption=C:" & vbLf & "FreeSpace=1073741824" & vbLf & _
        "[Win32_LogicalDisk]" & vbLf & "Caption=E:" & vbLf & _
        "[Win32_Product]" & vbLf & "Name=Ledger" & vbLf & "Version=2.1" & vbLf & _
        "[HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\A]" & vbLf & "DisplayName=Tool Suite" & vbLf & "DisplayVersion=3.0" & vbLf & _
        "[HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\B]" & vbLf & "DisplayName=Editor" & vbLf & _
        "[HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\C]" & vbLf & "DisplayName=tool" & vbLf & _
        "[HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\D]" & vbLf & "DisplayName=tool suite" & vbLf & _
        "[Win32_UserAccount]" & vbLf & "Caption=PC9\clerk" & vbLf & "Name=clerk" & vbLf & _
        "[Win32_UserAccount]" & vbLf & "Caption=NT AUTHORITY\SYSTEM" & vbLf & "Name=SYSTEM" & vbLf & _
        "[Win32_NetworkAdapterConfiguration]" & vbLf & "IPEnabled=True" & vbLf & "IPAddress[]=127.0.0.9" & vbLf & "IPAddress[]=127.0.0.10" & vbLf & _
        "[Win32_OperatingSystem]" & vbLf & "Name=Windows XP|C:\WINDOWS|\Device\Harddisk0\Partition1" & vbLf & _
        "[Win32_Processor]" & vbLf & "Name=Pentium 4" & vbLf & _
        "[Win32_Share]" & vbLf & "Name=Data's" & vbLf & "Path=C:\Data" & vbLf & _
        "[Win32_LogicalFileSecuritySetting]" & vbLf & "Path=C:\Data" & vbLf & "ControlFlags=4" & vbLf & _
        "Owner=Administrators,BUILTIN,S-1-5-32-544" & vbLf & "DACL[]=Users,BUILTIN,S-1-5-32-545,0,34,16" & vbLf

    ''' <summary>The summary of the DACL entry above: list, add file and traverse.</summary>
    Private Shared ReadOnly ReadExecuteWrite As String = "Permissions........READ & EXECUTE" & vbCrLf & Space(22) & "LIST FOLDER CONTENTS" & vbCrLf & _
        Space(22) & "READ" & vbCrLf & Space(22) & "WRITE"

    Private Shared Function Rpt() As Rpt
        UseWmi("127.0.0.9", Computer)
        Rpt = New Rpt(1)
        Rpt.iStrComputer = "127.0.0.9"
        Rpt.iUsedLocalAcct = True
    End Function

    <Fact>
    Public Sub FullReportShowsTheEightSections()
        UseWmi("127.0.0.9", Computer)
        Dim frm As New FullRpt
        frm.ComputerId = "PC9"
        frm.msiStrComputer = "127.0.0.9"
        frm.msiUsedLocalAcct = True
        ' All eight section boxes are checked so that every section the asserts look for is in the
        ' report.
        For Each box As CheckBox In New CheckBox() {frm.cbBios, frm.cbDiskDr, frm.cbProducts, frm.cbLogin, frm.cbAdapt, frm.cbOS, frm.cbProcessor, frm.cbShares}
            box.Checked = True
        Next
        frm.Show()
        Dim text As String = ReportShown(AddressOf frm.Button1.PerformClick)
        frm.Dispose()
        Assert.StartsWith("Computer Id: PC9", text)
        ' The E: drive is still listed although it lacks FreeSpace. The IP shown is the second
        ' array value, and the install directory is the second |-separated field of the OS Name.
        For Each expected As String In New String() {"Manufacturer:            Acme BIOS", "Drive:                           E:", _
                "1.  Ledger   Version: 2.1", "2.  Editor", "Name =               clerk", "IP Address:                         127.0.0.10", _
                "Install Directory: C:\WINDOWS", "Name =                  Pentium 4", "NetworkShareName..Data's"}
            Assert.Contains(expected, text)
        Next
    End Sub

    <Fact>
    Public Sub AllGridReportCoversEveryComputerWithAnAddress()
        UseWmi("127.0.0.9", Computer, "127.0.0.8", "[Win32_Processor]" & vbLf & "Name=Athlon" & vbLf)
        Dim grid As New DataTable
        For Each column As String In New String() {"Computer ID", "User ID", "IP Address", "Mac Address"}
            grid.Columns.Add(column)
        Next
        ' The rows cover a reachable machine, one marked unreachable with no address, one with
        ' only DBNull cells, and one with an address but no MAC. Only the rows with an address
        ' must be reported.
        grid.Rows.Add("PC9", "clerk", "127.0.0.9", "00-09")
        grid.Rows.Add("PC8", "Host Unreachable.", "", "")
        ' Cells left empty hold DBNull.
        grid.Rows.Add("PC6")
        grid.Rows.Add("PC7", "boss", "127.0.0.8")
        Dim frm As New AllGridFullRpt
        frm.UserListGrid = grid
        frm.TotalRows = grid.Rows.Count
        frm.msiUsedLocalAcct = True
        frm.cbProcessor.Checked = True
        frm.cbProducts.Checked = True
        frm.cbShares.Checked = True
        frm.Show()
        Dim text As String = ReportShown(AddressOf frm.Button1.PerformClick)
        frm.Dispose()
        Assert.Contains("Computer Id: PC9", text)
        Assert.Contains("Name =                  Pentium 4", text)
        ' The other products list keeps Editor and tool after its first entry and leaves out tool
        ' suite as a repeat of Tool Suite.
        Assert.Contains("2.  Editor" & vbCrLf & "3.  tool" & vbCrLf, text)
        Assert.Contains(ReadExecuteWrite, text)
        Assert.DoesNotContain("PC8", text)
        Assert.DoesNotContain("PC6", text)
        Assert.Contains("Computer Id: PC7", text)
        ' PC7's DBNull MAC cell shows as nothing after its label.
        Assert.Contains("IP Address: 127.0.0.8" & vbTab & vbTab & "MAC Address: " & vbCrLf, text)
        Assert.Contains("Name =                  Athlon", text)
    End Sub

    <Fact>
    Public Sub FreeSpaceWrapsAtThirtyFiveUnderItsLabel()
        ' 1073741824 bytes is 1048576 KB, 1024 MB and 1 Gigs, and the line breaks after the KB
        ' part and goes on 33 spaces in. LastOccurrence gives the 1-based position of the last
        ' match: 4 for the final space in "a b c", and 0 when there is none.
        Assert.Contains("FreeSpace:                       1073741824 Bytes / 1048576 KB /" & vbCrLf & Space(33) & "1024 MB / 1 Gigs" & vbCrLf, Rpt().diskdrive())
        Assert.Equal(4, Rpt().LastOccurrence("a b c", " "))
        Assert.Equal(0, Rpt().LastOccurrence("abc", " "))
    End Sub

    <Fact>
    Public Sub OtherProductsSkipOnlyANameListedBefore()
        Dim r As Rpt = Rpt()
        r.iInstalledProducts = True
        r.RunEven()
        Assert.True(r.iprocessed)
        ' Only entry D is dropped, because its name equals A's when case is ignored. "tool"
        ' differs from "Tool Suite" and stays as number 3.
        Assert.Contains("1.  Tool Suite   Version: 3.0" & vbCrLf & "2.  Editor" & vbCrLf & "3.  tool" & vbCrLf, r.iReturnRpt)
        Assert.DoesNotContain("tool suite", r.iReturnRpt)
    End Sub

    <Fact>
    Public Sub LoginsLeaveOutNtAuthority()
        Dim text As String = Rpt().NetworkLoginInfo()
        Assert.Contains("Caption =            PC9\clerk", text)
        ' The NT AUTHORITY\SYSTEM account must not show, while the clerk account shows by its
        ' Caption.
        Assert.DoesNotContain("SYSTEM", text)
    End Sub

    <Fact>
    Public Sub DaclPermissionsShowTheWidestRight()
        Dim r As Rpt = Rpt()
        r.iShares = True
        r.RunEven()
        ' The inheritance line follows the permissions list, indented 3 spaces.
        Assert.Contains(ReadExecuteWrite & vbCrLf & Space(3) & "Inheritance........YES INHERITED", r.iReturnRpt)
    End Sub

    <Fact>
    Public Sub UnreachableComputerGivesEmptySections()
        Dim r As Rpt = Rpt()
        ' No WMI answer was given for this address, so each chosen section keeps only its heading
        ' and blank lines, and iprocessed is still set.
        r.iStrComputer = "127.0.0.99"
        r.iBios = True
        r.iOperatingSystem = True
        r.RunEven()
        Assert.True(r.iprocessed)
        Assert.Equal(vbCrLf & vbCrLf & "---------------------- BIOs ----------------------------" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & _
                     "--------------- Operating System Configuration ---------------" & vbCrLf, r.iReturnRpt)
    End Sub
End Class
