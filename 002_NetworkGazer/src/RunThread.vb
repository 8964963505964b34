' Scans the local network for hosts and records each host's name, IP address, MAC address and
' logged-on user in four parallel arrays, which callers read through indexed properties. RunEven
' or RunOdd takes a shared lock and calls RunLookup, which lists hosts with "net view" and keeps
' those whose line matches the iContaining filter. For each kept host it runs nbtstat for the user
' and MAC, nslookup for the IP, and, when no user is found, ping followed by WMI queries.
' iprocessed is True while a scan runs, and iTotalCount gives how many array slots hold results.
Option Explicit On 
Imports System.Management
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Runtime.InteropServices
Public Class RunThread

    Private theTime As String

    ''' <summary>
    ''' Used in RunLookup only as a scratch record for the host being parsed; its address, MAC, info
    ''' and user fields are cleared before each net view line is read.
    ''' </summary>
    Public Structure ImportLayout
        <VBFixedString(15)> Public strInfo As String
        <VBFixedString(15)> Public User As String
        <VBFixedString(15)> Public IPAddress As String
        <VBFixedString(15)> Public MacAddress As String
        <VBFixedString(2)> Public Controlleft As String
    End Structure

    ' This is used for locking using threads
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)
    ''' <summary>
    ''' Because both locks are Shared, only one RunEven call runs at a time across all instances,
    ''' and likewise only one RunOdd call; an even call and an odd call do not block each other.
    ''' </summary>
    Private Shared ReadOnly lockEven As Object = New [String]("lockEvent")
    Private Shared ReadOnly lockOdd As Object = New [String]("lockOdd")

    ''' <summary>
    ''' Two elements, indices 0 and 1, which back the default property iTime.
    ''' </summary>
    Private msiTime(1) As String
    ''' <summary>
    ''' Case-insensitive substring filter applied to net view lines; when it is blank or all spaces,
    ''' every host line passes.
    ''' </summary>
    Private msiContaining As String = ""
    ''' <summary>
    ''' Set by RunLookup to each host name as it is reached, so it holds the host most recently
    ''' started on.
    ''' </summary>
    Private msiFoundContaining As String = ""
    ''' <summary>
    ''' Default property, so an instance can be indexed directly as obj(i); an index outside 0 to 1
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Default Public Property iTime(ByVal Index As Integer) As String

        Get
            Return msiTime(Index)
        End Get
        Set(ByVal Value As String)
            msiTime(Index) = Value
        End Set
    End Property
    Public Property iContaining() As String

        Get
            Return msiContaining
        End Get
        Set(ByVal Value As String)
            msiContaining = Value
        End Set
    End Property
    Public Property iFoundContaining() As String

        Get
            Return msiFoundContaining
        End Get
        Set(ByVal Value As String)
            msiFoundContaining = Value
        End Set
    End Property


    ''' <summary>
    ''' Shared, so each constructor call replaces the value for every instance.
    ''' </summary>
    Private Shared m_LoopCount As Integer
    ''' <summary>
    ''' Holds a count as a String; RunLookup assigns numbers to it, and VB converts them to and from
    ''' text when it is assigned or compared.
    ''' </summary>
    Private msiTotalCount As String
    Private msiFileName As String

    ''' <summary>
    ''' The four arrays are parallel: the same index holds one host's IP, user, computer name and
    ''' MAC. An upper bound of 25000 gives 25001 elements.
    ''' </summary>
    Private msiIPaddress(25000) As String
    Private msiuserid(25000) As String
    Private msiComputerId(25000) As String
    Private msiMACaddress(25000) As String

    Private msiprocessed As Boolean = False

    Public Property iTotalCount() As String

        Get
            Return msiTotalCount
        End Get
        Set(ByVal Value As String)
            msiTotalCount = Value
        End Set
    End Property

    Public Property iFileName() As String

        Get
            Return msiFileName
        End Get
        Set(ByVal Value As String)
            msiFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexed access into the parallel arrays; an index past the current upper bound throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property iIPaddress(ByVal Index As Integer) As String

        Get
            Return msiIPaddress(Index)
        End Get
        Set(ByVal Value As String)
            msiIPaddress(Index) = Value
        End Set
    End Property

    Public Property iuserid(ByVal Index As Integer) As String

        Get
            Return msiuserid(Index)
        End Get
        Set(ByVal Value As String)
            msiuserid(Index) = Value
        End Set
    End Property

    Public Property iComputerId(ByVal Index As Integer) As String

        Get
            Return msiComputerId(Index)
        End Get
        Set(ByVal Value As String)
            msiComputerId(Index) = Value
        End Set
    End Property
    Public Property iMACaddress(ByVal Index As Integer) As String

        Get
            Return msiMACaddress(Index)
        End Get
        Set(ByVal Value As String)
            msiMACaddress(Index) = Value
        End Set
    End Property

    Public Property iprocessed() As Boolean

        Get
            Return msiprocessed
        End Get
        Set(ByVal Value As Boolean)
            msiprocessed = Value
        End Set
    End Property

    ''' <summary>
    ''' Blocks the calling thread for about x milliseconds through the kernel32 Sleep declared
    ''' above.
    ''' </summary>
    Private Sub cmdSleep(ByVal x As Double)
        Sleep(x)
    End Sub

    Public Sub New(ByVal LoopCount As Integer)
        ' set up incoming delay time value
        m_LoopCount = LoopCount
    End Sub

    ''' <summary>
    ''' RunEven and RunOdd both end here, and the whole scan runs synchronously on the caller's
    ''' thread while it holds the caller's lock.
    ''' </summary>
    Private Sub Run(ByVal id As Integer)
        ' The workload just runs on lots of 
        ' seperate threads via the ThreadPool

        RunLookup()
    End Sub


    ' Set up two methods that may be called on 
    ' separate threads of the ThreadPool to join.
    ' They are - RunEven() and RunOdd()
    Public Sub RunEven()
        SyncLock lockEven
            Run(1)
        End SyncLock
    End Sub

    Public Sub RunOdd()
        SyncLock lockOdd
            Run(2)
        End SyncLock
    End Sub


    ''' <summary>
    ''' Runs ping against s with the name in quotes and classifies only the output that is ready
    ''' after a one-second wait. It returns "Reply" as soon as a reply line appears, the
    ''' unknown-host line itself, "Host Unreachable." if any timeout line was seen without a reply,
    ''' and otherwise an empty string. For example, output of a "Pinging" header plus two timeout
    ''' lines gives "Host Unreachable.".
    ''' </summary>
    Private Function chPing(ByVal s As String, ByVal strWorkingDir As String) As String
        On Error Resume Next

        Dim iLostPackets As Long
        Dim strResponse As String
        Dim objProcess As Process = New Process()
        ' The empty default is what the caller gets when no line matches, and RunLookup treats
        ' that the same as a reachable host.
        chPing = ""

        objProcess.StartInfo.FileName = "ping.exe"
        objProcess.StartInfo.Arguments = """" & Trim(s) & """" 'network command
        objProcess.StartInfo.WorkingDirectory = strWorkingDir
        objProcess.StartInfo.UseShellExecute = False
        objProcess.StartInfo.CreateNoWindow = True
        objProcess.StartInfo.RedirectStandardInput = True
        objProcess.StartInfo.RedirectStandardOutput = True
        objProcess.StartInfo.RedirectStandardError = True

        'Start command
        objProcess.Start()

        ' Gives ping time to write output before reading starts; lines written after reading stops
        ' are never examined.
        Thread.Sleep(1000)

        'Read the end of the stream
        iLostPackets = 0
        ' Reading stops once Peek reports no further character, so only output already produced is
        ' classified.
        While objProcess.StandardOutput.Peek > 0
            strResponse = objProcess.StandardOutput.ReadLine()
            ' Lowercasing and a text compare make these checks case-insensitive; they rely on
            ' ping's English output wording.
            If InStr(LCase(strResponse), "reply from", CompareMethod.Text) > 0 Then
                chPing = "Reply"
                objProcess.Close()
                objProcess.Dispose()
                Exit Function
            End If
            If InStr(LCase(strResponse), "unknown host", CompareMethod.Text) > 0 Then
                chPing = strResponse
                objProcess.Close()
                objProcess.Dispose()
                Exit Function
            End If
            If InStr(LCase(strResponse), "request timed out", CompareMethod.Text) > 0 Then
                iLostPackets = iLostPackets + 1
            End If
        End While

        ' Timeouts only count when no reply or unknown-host line ended the loop first.
        If iLostPackets > 0 Then
            chPing = "Host Unreachable."
        End If

        objProcess.Close()

        'free resource
        objProcess.Dispose()
    End Function


    ''' <summary>
    ''' When True, WMI connects as the current user through impersonation; when False, strU and strP
    ''' are sent as explicit credentials with Call-level authentication.
    ''' </summary>
    Public UsedLocalAcct As Boolean = True
    Public strU As String = ""
    Public strP As String = ""

    ''' <summary>
    ''' Errors from any statement below are ignored and execution moves to the next statement, so a
    ''' failed tool run or file step leaves fields empty instead of ending the scan. Intermediate
    ''' output goes to job files under the chosen system folder's Temp directory.
    ''' </summary>
    Private Function RunLookup()
        On Error Resume Next

        Dim strResponse As String
        Dim Fn As Integer
        Dim NbtFn As Integer
        Dim strResult As String
        Dim strFile As String
        Dim strWorkingDir As String
        Dim theFileName As String
        Dim theNbtFileName As String
        Dim theStartCounter As Long
        ' Set first so a caller polling iprocessed sees the scan as busy; it is cleared at both
        ' exits.
        msiprocessed = True

        ' Assigning 0 to this String field stores "0".
        msiTotalCount = 0


        Dim objProcess As Process
        Dim objNbtProcess As Process
        Dim strUserResponse As String


        Dim x As String
        Dim systemDir As String
        systemDir = Environment.GetEnvironmentVariable("SystemRoot")
        ' Defaults to SYSTEM32. The checks below switch folders only when exactly one of system32
        ' and system64 exists, so with both present the path stays SYSTEM32.
        strWorkingDir = systemDir & "\SYSTEM32"


        'Create the process with command arguments
        If (Not Directory.Exists(systemDir & "\system64")) And Directory.Exists(systemDir & "\system32") Then
            strWorkingDir = systemDir & "\system32"
        End If

        If (Directory.Exists(systemDir & "\system64")) And (Not Directory.Exists(systemDir & "\system32")) Then
            strWorkingDir = systemDir & "\system64"
        End If

        ' jam all net views to file

        Dim AdrList() As String = Directory.GetFiles(strWorkingDir & "\Temp\", "NetViewJobRun*.txt")
        ' Removes job files left by earlier runs so they cannot be mistaken for this run's output.
        For Each strFile In AdrList
            File.Delete(strFile)
        Next
        'delete existing nbtstate jobs
        AdrList = Directory.GetFiles(strWorkingDir & "\Temp\", "NbtstatJobRun*.txt")
        For Each strFile In AdrList
            File.Delete(strFile)
        Next

        strResponse = ""
        objProcess = New Process()

        ' The stamp uses 12-hour hours without padding, then minutes, seconds and milliseconds;
        ' 3:07:09.042 PM gives "NetViewJobRun30709042.txt".
        theFileName = "NetViewJobRun" & Now.ToString("hmmssfff") & ".txt"
        ' cmd.exe is needed because ">" redirection is a shell feature; net view itself only
        ' writes to its console.
        objProcess.StartInfo = New ProcessStartInfo("cmd.exe", _
         "/C net view >" & strWorkingDir & "\Temp\" & theFileName)
        objProcess.StartInfo.UseShellExecute = True
        objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        objProcess.StartInfo.WorkingDirectory = strWorkingDir
        'Start command and returns exit code
        objProcess.Start()
        ' Waiting for exit ensures the redirected file is complete before it is opened for
        ' reading.
        objProcess.WaitForExit()
        objProcess.Close()
        objProcess.Dispose()
        Thread.Sleep(1000)

        Dim entry As ImportLayout

        entry.Controlleft = vbCrLf
        Dim Line As String

        ' FreeFile supplies an unused file number for the VB FileOpen, Input and EOF functions
        ' used below.
        Fn = FreeFile()
        FileOpen(Fn, strWorkingDir & "\Temp\" & theFileName, OpenMode.Input)
        theStartCounter = 1
        Do While (Not EOF(Fn))
            entry.IPAddress = ""
            entry.MacAddress = ""
            entry.strInfo = ""
            entry.User = ""
            ' Input reads one comma-delimited field, not always a whole line, so a net view line
            ' containing commas is taken in several pieces.
            Input(Fn, Line)
            ' Example: filter "acct" passes "\\ACCT-PC01". With a blank filter, headers and
            ' separators pass too, but the "\\" test below skips them.
            If (InStr(UCase(Line), UCase(msiContaining)) > 0) Or (Trim(msiContaining) = "") Or Line = "There are no entries in the list." Then
                ' net view prints this exact English text when it finds no other hosts; in that
                ' case only the local machine is recorded, in slot 1.
                If Line = "There are no entries in the list." Then
                    ' The local machine is stored only if its name matches the filter, or the
                    ' filter is blank.
                    If InStr(UCase(Environment.GetEnvironmentVariable("computername")), UCase(msiContaining)) > 0 Or Trim(msiContaining) = "" Then
                        Dim strIPString As String

                        Dim hst As String
                        hst = Dns.GetHostName
                        ' Takes the first address that DNS returns for the local host name.
                        strIPString = Dns.Resolve(hst).AddressList(0).ToString() ' strIP
                        entry.strInfo = Environment.GetEnvironmentVariable("computername")

                        entry.IPAddress = strIPString
                        ' getMc reports the MAC of the last IP-enabled local adapter, whatever
                        ' address is passed.
                        entry.MacAddress = getMc(strIPString)
                        entry.User = Environment.GetEnvironmentVariable("UserName")
                        msiIPaddress(1) = Trim(entry.IPAddress)
                        msiMACaddress(1) = Trim(Replace(entry.MacAddress, "MAC Address = ", ""))
                        msiComputerId(1) = Trim(entry.strInfo)
                        msiuserid(1) = Trim(entry.User)

                        msiTotalCount = 1


                        Thread.Sleep(3000)

                    End If
                    FileClose(Fn)
                    File.Delete(strWorkingDir & "\Temp\" & theFileName)

                    ' The modal box blocks this thread until it is dismissed, and iprocessed stays
                    ' True until then.
                    MessageBox.Show("Your network configuration does not seem to be setup for this type of scan using Microsoft's internal components.  Use can choose to lookup a computer with the individual lookup or by using the Manual scanner by clicking the ‘Manual IP Range Scan’ on the file menu.  We provide multiple ways to access your network's data since there is numerous possibilities in setting up a network.  Each way can provide a different layer of efficiency for example if your know the range of IP numbers you would like to scan the ‘Manual IP Range Scan’ can be the fastest.", "Network Configuration...Only finding this computer on network.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    msiprocessed = False
                    Exit Function
                Else

                    ' Host entries in net view output start with "\\"; every other line is
                    ' skipped.
                    If Mid(Line, 1, 2) = "\\" Then

                        ' Keeps up to 21 characters after the backslashes, which holds the name
                        ' plus column padding; the padding is removed by Trim wherever the name is
                        ' stored or compared.
                        Line = Mid(Line, 3, 21)
                        entry.strInfo = Line
                        iFoundContaining = Line


                        'Create the process with command arguments
                        If (Not Directory.Exists(systemDir & "\system64")) And Directory.Exists(systemDir & "\system32") Then
                            strWorkingDir = systemDir & "\system32"
                        End If

                        If (Directory.Exists(systemDir & "\system64")) And (Not Directory.Exists(systemDir & "\system32")) Then
                            strWorkingDir = systemDir & "\system64"
                        End If


                        objNbtProcess = New Process()

                        theNbtFileName = "NbtstatJobRun" & Now.ToString("hmmssfff") & ".txt"
                        ' nbtstat -a asks the named host for its NetBIOS name table, which holds
                        ' the <03> and MAC Address lines parsed below.
                        objNbtProcess.StartInfo = New ProcessStartInfo("nbtstat.exe", _
                                                                     "-a """ & Trim(Line) & """")
                        ' Output is read in full before WaitForExit so a full pipe cannot stall
                        ' nbtstat, then written to a job file for the line-based reader.
                        objNbtProcess.StartInfo.UseShellExecute = False
                        objNbtProcess.StartInfo.CreateNoWindow = True
                        objNbtProcess.StartInfo.RedirectStandardOutput = True
                        objNbtProcess.StartInfo.WorkingDirectory = strWorkingDir

                        'Start command and returns exit code
                        objNbtProcess.Start()
                        File.WriteAllText(strWorkingDir & "\Temp\" & theNbtFileName, objNbtProcess.StandardOutput.ReadToEnd(), System.Text.Encoding.Default)
                        objNbtProcess.WaitForExit()
                        objNbtProcess.Close()
                        objNbtProcess.Dispose()

                        NbtFn = FreeFile()
                        Thread.Sleep(1000)
                        FileOpen(NbtFn, strWorkingDir & "\Temp\" & theNbtFileName, OpenMode.Input)
                        strResult = ""
                        strUserResponse = ""
                        ' Cleared so a user found for the previous host is not carried over to
                        ' this one.
                        entry.User = strUserResponse
                        If (File.Exists(strWorkingDir & "\Temp\" & theNbtFileName)) Then


                            Do While (Not EOF(NbtFn))
                                Input(NbtFn, x)
                                ' An <03> row without a "$" gives the user from its first 15
                                ' characters, the NetBIOS name width; if several rows match, the
                                ' last one is kept.
                                If (InStr(x, "<03>") > 0) And (InStr(x, "$") = 0) Then
                                    strUserResponse = Mid(x, 1, 15)
                                    entry.User = strUserResponse
                                End If
                                ' Each MAC Address line triggers an nslookup of the host name to
                                ' get its IP.
                                If (InStr(x, "MAC Address") > 0) Then

                                    Dim objProcess2 As Process = New Process()

                                    objProcess2.StartInfo.FileName = "nslookup.exe"
                                    objProcess2.StartInfo.Arguments = """" & Trim(Line) & """"
                                    objProcess2.StartInfo.WorkingDirectory = strWorkingDir
                                    objProcess2.StartInfo.UseShellExecute = False
                                    objProcess2.StartInfo.CreateNoWindow = True
                                    objProcess2.StartInfo.RedirectStandardInput = True
                                    objProcess2.StartInfo.RedirectStandardOutput = True
                                    objProcess2.StartInfo.RedirectStandardError = True

                                    'Start command
                                    objProcess2.Start()

                                    Dim s As String
                                    ' Skips four lines of nslookup output (the resolving server's
                                    ' name and address, a blank line and the queried name) and
                                    ' keeps the fifth as the host's address line.
                                    s = objProcess2.StandardOutput.ReadLine()
                                    s = objProcess2.StandardOutput.ReadLine()
                                    s = objProcess2.StandardOutput.ReadLine()
                                    s = objProcess2.StandardOutput.ReadLine()
                                    s = objProcess2.StandardOutput.ReadLine()
                                    s = Trim(Replace(s, "Address:", ""))
                                    objProcess2.Close()
                                    'free resource
                                    objProcess2.Dispose()
                                    If Trim(strUserResponse) = "" Then
                                        strResult = strResult + vbTab & vbTab & s
                                    Else
                                        strResult = strResult + vbTab & strUserResponse & s
                                    End If

                                    strResult = strResult + vbTab & Mid(x, 1, 35) & vbNewLine
                                    ' Keeps the first 35 characters of the line, for example "MAC
                                    ' Address = 00-1A-2B-3C-4D-5E"; the prefix is removed when the
                                    ' value is stored.
                                    entry.MacAddress = Trim(Mid(x, 1, 35))
                                    entry.IPAddress = Trim(Replace(s, "Address:", ""))

                                End If
                            Loop
                            ' Only hosts with a non-blank name take a slot and advance the
                            ' counter.
                            If Trim(Line) <> "" Then
                                If msiTotalCount >= 25000 Then

                                    ReDim Preserve msiIPaddress(theStartCounter)
                                    ReDim Preserve msiMACaddress(theStartCounter)
                                    ReDim Preserve msiComputerId(theStartCounter)
                                    ReDim Preserve msiuserid(theStartCounter)
                                End If

                                If Not IsDBNull(entry.IPAddress) Then
                                    ' With no IP, because nslookup failed or nbtstat gave no MAC
                                    ' line, the host is stored with its name only and marked "Host
                                    ' Unreachable.".
                                    If Trim(entry.IPAddress) <> "" Then
                                        ' Falls back to ping and WMI when nbtstat gave no user, or
                                        ' gave a name equal to the computer's own name, such as
                                        ' user "PC01" on host "PC01".
                                        If Trim(entry.User) = "" Or UCase(Trim(entry.User)) = UCase(Trim(entry.strInfo)) Then

                                            entry.User = chPing(entry.strInfo, strWorkingDir)
                                            ' Any ping result except "Host Unreachable.",
                                            ' including an empty string or an unknown-host line,
                                            ' goes on to the WMI query by IP address.
                                            If Trim(entry.User) <> "Host Unreachable." And Trim(entry.IPAddress) <> "" Then
                                                entry.User = CurrentLoginForMachine(entry.IPAddress)
                                            Else
                                                entry.User = "Unknown"
                                            End If
                                        End If
                                        msiIPaddress(theStartCounter) = Trim(entry.IPAddress)
                                        msiMACaddress(theStartCounter) = Trim(Replace(entry.MacAddress, "MAC Address = ", ""))
                                        msiComputerId(theStartCounter) = Trim(entry.strInfo)
                                        msiuserid(theStartCounter) = Trim(entry.User)
                                    Else

                                        msiIPaddress(theStartCounter) = ""
                                        msiMACaddress(theStartCounter) = ""
                                        msiComputerId(theStartCounter) = Trim(entry.strInfo)
                                        msiuserid(theStartCounter) = "Host Unreachable."
                                    End If
                                End If
                                ' theStartCounter starts at 1, so index 0 is never filled. After
                                ' three hosts, theStartCounter is 4 and iTotalCount is 3.
                                theStartCounter = theStartCounter + 1
                                ' Updated after each host, so a caller polling during the scan
                                ' sees the count of slots filled so far.
                                msiTotalCount = theStartCounter - 1
                            End If
                        End If
                        ' The job file is closed before it is deleted, since an open handle would
                        ' stop the delete.
                        FileClose(NbtFn)
                        File.Delete(strWorkingDir & "\Temp\" & theNbtFileName)
                    End If
                End If
            End If
        Loop

        FileClose(Fn)
        File.Delete(strWorkingDir & "\Temp\" & theFileName)
        'delete existing net view jobs
        AdrList = Directory.GetFiles(strWorkingDir & "\Temp\", "NetViewJobRun*.txt")
        For Each strFile In AdrList
            File.Delete(strFile)
        Next
        'delete existing nbtstate jobs
        AdrList = Directory.GetFiles(strWorkingDir & "\Temp\", "NbtstatJobRun*.txt")
        For Each strFile In AdrList
            File.Delete(strFile)
        Next

        ' A pause before iprocessed is cleared, so the busy flag stays True for three more seconds
        ' after the work ends.
        Thread.Sleep(3000)

        msiprocessed = False

    End Function

    Private Function RemoveDomain(ByVal s As String) As String
        Dim X As String = s
        If InStr(s, "\") > 0 Then
            X = Mid(s, InStr(s, "\") + 1)
        End If
        RemoveDomain = X
    End Function

    ''' <summary>
    ''' Returns True only when a Win32_WMISetting instance on machineName reports a non-blank
    ''' BuildVersion. A failed connection or query is skipped by On Error Resume Next, leaving the
    ''' result empty and the return False, so callers probe WMI without handling exceptions.
    ''' </summary>
    Private Function HasWMI(ByRef machineName As String) As Boolean
        On Error Resume Next
        Dim wmi_WMISetting As Object
        Dim trimmed_result As String = String.Empty

        ' The "\root\cimv2" section of this value is the root
        ' namespace for WMI in XP.
        Dim conn_opts As New ConnectionOptions()

        'Only use this code if you have entered a domain\admin_acct and password
        If Not UsedLocalAcct Then
            conn_opts.Username = strU
            conn_opts.Password = strP
            conn_opts.Authentication = AuthenticationLevel.Call
        Else
            conn_opts.Impersonation = ImpersonationLevel.Impersonate
        End If
        ' The path has the form "\\PC01\root\cimv2", with credentials or impersonation chosen
        ' above from UsedLocalAcct.
        Dim wmi_scope As New ManagementScope("\\" & machineName & "\root\cimv2", conn_opts)
        wmi_scope.Connect()
        Dim wmi_objquery As New ObjectQuery("Select * from Win32_WMISetting")
        Dim wmi_searcher As Object = New ManagementObjectSearcher(wmi_scope, wmi_objquery)

        ' The searcher is late-bound through Object; if several instances return, the last one's
        ' value is kept.
        For Each wmi_WMISetting In wmi_searcher.Get()
            trimmed_result = wmi_WMISetting("BuildVersion").ToString
        Next

        wmi_searcher = Nothing
        wmi_WMISetting = Nothing
        conn_opts = Nothing
        wmi_scope = Nothing

        If Trim(trimmed_result) = "" Or trimmed_result = String.Empty Then
            HasWMI = False
            Exit Function
        Else
            HasWMI = True
        End If

    End Function

    Private Function CurrentLoginForMachine(ByRef machineName As String) As String
        On Error Resume Next
        If Not HasWMI(machineName) Then
            CurrentLoginForMachine = "Unknown"
            Exit Function
        End If

        Dim wmi_ComputerSystem As Object
        Dim trimmed_result As String = String.Empty

        ' The "\root\cimv2" section of this value is the root
        ' namespace for WMI in XP.
        Dim conn_opts As New ConnectionOptions()

        'Only use this code if you have entered a domain\admin_acct and password
        If Not UsedLocalAcct Then
            conn_opts.Username = strU
            conn_opts.Password = strP
            conn_opts.Authentication = AuthenticationLevel.Call
        Else
            conn_opts.Impersonation = ImpersonationLevel.Impersonate
        End If
        Dim wmi_scope As New ManagementScope("\\" & machineName & "\root\cimv2", conn_opts)
        wmi_scope.Connect()
        Dim wmi_objquery As New ObjectQuery("SELECT * FROM Win32_ComputerSystem")
        Dim wmi_searcher As Object = New ManagementObjectSearcher(wmi_scope, wmi_objquery)
        For Each wmi_ComputerSystem In wmi_searcher.Get()
            ' When UserName is null, ToString raises an error, On Error Resume Next skips the
            ' assignment, and trimmed_result keeps the String.Empty it started with.
            trimmed_result = UCase(RemoveDomain(wmi_ComputerSystem("UserName").ToString))
        Next

        ' The Is test passes when trimmed_result still refers to the String.Empty it was set to,
        ' which is the skipped-assignment case above.
        If trimmed_result Is String.Empty Then
            trimmed_result = "No One Logged On"
        End If

        wmi_searcher = Nothing
        wmi_ComputerSystem = Nothing
        conn_opts = Nothing
        wmi_scope = Nothing

        CurrentLoginForMachine = trimmed_result


    End Function

    ''' <summary>
    ''' Enumerates local Win32_NetworkAdapterConfiguration instances and overwrites the result for
    ''' each IP-enabled one, so the last such adapter wins. Colons become dashes, so
    ''' "00:1A:2B:3C:4D:5E" gives "00-1A-2B-3C-4D-5E". With no IP-enabled adapter the function
    ''' returns Nothing.
    ''' </summary>
    Private Function getMc(ByVal s As String) As String

        On Error Resume Next
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim mo As ManagementObject
        Dim moc As ManagementObjectCollection = mc.GetInstances()

        For Each mo In moc

            If mo("IPEnabled") = True Then getMc = Replace((mo("MacAddress").ToString()), ":", "-")

        Next
    End Function
    ''' <summary>
    ''' Calls Abort on the thread that invokes it, so it ends the caller's own thread through a
    ''' ThreadAbortException raised in that thread.
    ''' </summary>
    Public Function killThread()
        Dim thisThread As Thread = Thread.CurrentThread
        thisThread.Abort()
    End Function
    ''' <summary>
    ''' Reports IsAlive for the thread making the call, not for any other thread.
    ''' </summary>
    Public Function IsThreadAlive() As Boolean
        Dim thisThread As Thread = Thread.CurrentThread
        IsThreadAlive = thisThread.IsAlive
    End Function
End Class
