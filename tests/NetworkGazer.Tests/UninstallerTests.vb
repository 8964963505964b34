Public Class UninstallerTests

    ''' <summary>True once no process is named NetworkGazer, within ten seconds.</summary>
    Private Shared Function NoneRunning() As Boolean
        Dim until As Date = Now.AddSeconds(10)
        Do While Process.GetProcessesByName("NetworkGazer").Length > 0 And Now < until
            Threading.Thread.Sleep(200)
        Loop
        Return Process.GetProcessesByName("NetworkGazer").Length = 0
    End Function

    ''' <summary>Answers the Uninstaller's question, with NetworkGazer running as its user starts it.</summary>
    Private Shared Function Uninstall(ByVal answer As String, ByRef running As Process) As String
        Dim log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("NETWORKGAZER_MSIEXEC_LOG", log)
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Assert.True(NoneRunning())
        ' Started apart from this process, as its user starts it, so that it is not a child of it.
        Process.Start("sh", "-c '""" & Path.Combine(here, "../../../../../stubs/mono-as") & """ """ & Path.Combine(here, "NetworkGazer.exe") & """ &'")
        Dim until As Date = Now.AddSeconds(20)
        Do While Process.GetProcessesByName("NetworkGazer").Length = 0 And Now < until
            Threading.Thread.Sleep(200)
        Loop
        running = Process.GetProcessesByName("NetworkGazer")(0)
        WhenShown(Of Form)(Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick(), "Uninstall NetworkGazer...")
        Uninstaller.Uninstall.Main()
        Return IO.File.ReadAllText(log)
    End Function

    <Fact>
    Public Sub YesEndsNetworkGazerAndStartsTheInstaller()
        Dim running As Process = Nothing
        Assert.Equal("/I{0C8C77A5-9D12-4CAB-B917-5F8029A21F13}" & vbLf, Uninstall("Yes", running))
        Assert.True(NoneRunning())
    End Sub

    <Fact>
    Public Sub NoLeavesEverythingAlone()
        Dim running As Process = Nothing
        Assert.Equal("", Uninstall("No", running))
        Assert.False(running.HasExited)
        running.Kill()
    End Sub
End Class
