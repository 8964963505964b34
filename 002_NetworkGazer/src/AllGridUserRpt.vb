' Builds a plain-text inventory report for the computers listed in a DataTable by querying WMI on
' each of them. A caller fills UserListGrid and TotalRows, picks report sections through the
' Boolean properties, sets the credentials and iUsedLocalAcct, then calls RunEven or RunOdd, which
' run RunLookup while holding a lock shared by all instances. RunLookup walks the rows and keeps
' those whose IP Address is numeric once its dots are removed. For each kept row it copies the row
' into the msiStr fields and calls one collector per chosen section. The collectors read those
' fields to connect to the target and return formatted text, which RunLookup appends to
' msiReturnRpt. Progress text in msiWorkingON and the msiprocessed flag let another thread poll
' the run, and SplitMe wraps long values so that continuation lines line up under the value
' column.
Imports System
Imports System.Windows.Forms
Imports System.Management
Imports System.Net
Imports System.IO
Imports System.Web
Imports Microsoft.Win32


''' <summary>
''' One instance carries a run's inputs, options, per-row state and output. All of its fields are
''' per instance except lockEven, lockOdd and m_LoopCount, which are Shared by every instance of the
''' class.
''' </summary>
Public Class AllGridUserRpt
    'Interface Variable Fields


    'Interface to Calling Form
    ' **************************
    Public UserListGrid As DataTable
    ''' <summary>
    ''' RunLookup reads rows 0 through TotalRows - 1 of UserListGrid, so the caller sets this to the
    ''' table's row count before a run. At 0 the loop body never runs, and msiprocessed still turns
    ''' True. The table needs the columns IP Address, Computer ID, User ID and Mac Address, because
    ''' RunLookup reads them by name.
    ''' </summary>
    Public TotalRows As Long = 0
    ''' <summary>
    ''' Holds the progress line shown while a section is being collected, for example the computer
    ''' ID followed by " - Retrieving Bios information please wait....". RunLookup clears it to an
    ''' empty string at the start of each accepted row, and sShares rewrites it for each share
    ''' directory it reaches.
    ''' </summary>
    Private msiWorkingON As String = ""
    ''' <summary>
    ''' Holds the report text. Code in this class only appends to it and never clears it, so a
    ''' second run on the same instance adds its rows after the first report.
    ''' </summary>
    Private msiReturnRpt As String = ""

    ''' <summary>
    ''' Section switches, all False by default. Each True switch makes RunLookup call its collector
    ''' for every accepted row. With all of them False, a row yields only its identity header and
    ''' the closing underscore line.
    ''' </summary>
    Private msiBios As Boolean = False
    Private msiDiskDrive As Boolean = False
    Private msiInstalledProducts As Boolean = False
    Private msiLoginProfile As Boolean = False
    Private msiNetworkAdapter As Boolean = False
    Private msiOperatingSystem As Boolean = False
    Private msiProcessorInfo As Boolean = False
    Private msiShares As Boolean = False

    ''' <summary>
    ''' Each lock is a single object created once for the type. RunEven calls on any instances
    ''' therefore run one after another, and RunOdd calls do likewise. A RunEven call and a RunOdd
    ''' call hold different locks and can run at the same time.
    ''' </summary>
    Private Shared ReadOnly lockEven As Object = New String("lockEvent")
    Private Shared ReadOnly lockOdd As Object = New String("lockOdd")
    ''' <summary>
    ''' Shared by all instances and set by every constructor, so it holds the argument given to the
    ''' most recently constructed instance.
    ''' </summary>
    Private Shared m_LoopCount As Integer
    Private msiTime(1) As String
    Private msiTotalCount As String
    ''' <summary>
    ''' RunLookup sets this True once its row loop finishes. Apart from the iprocessed setter,
    ''' nothing here sets it back to False, so a caller reusing an instance clears it before the
    ''' next run if it polls for completion.
    ''' </summary>
    Private msiprocessed As Boolean = False
    ''' <summary>
    ''' Password sent together with msiStrU on every WMI connection while msiUsedLocalAcct is False.
    ''' RunLookup leaves both of them unchanged.
    ''' </summary>
    Private msiStrP As String = ""
    ''' <summary>
    ''' RunLookup overwrites this field and the row fields below it for each accepted row before any
    ''' collector runs. Most collectors read these fields directly instead of taking parameters, so
    ''' changing them during a run changes which values the next collector uses.
    ''' </summary>
    Private msiStrComputerID As String = ""
    Private msiStrUserID As String = ""
    Private msiStrIPAddress As String = ""
    Private msiStrMacAddress As String = ""
    ''' <summary>
    ''' Target host for every connection. RunLookup puts the row's IP Address text here, and each
    ''' collector either builds a scope as "\\" &amp; host &amp; "\root\cimv2" from it or passes it
    ''' to ConnectServer.
    ''' </summary>
    Private msiStrComputer As String = ""
    Private msiStrU As String = ""
    ''' <summary>
    ''' When False, every collector sends msiStrU and msiStrP. When True, no credentials are passed,
    ''' and each connection runs as the identity of the calling process with impersonation
    ''' requested.
    ''' </summary>
    Private msiUsedLocalAcct As Boolean = False

    ''' <summary>
    ''' Read-only view of msiWorkingON, for a caller polling progress from another thread while
    ''' RunEven or RunOdd runs.
    ''' </summary>
    Public ReadOnly Property iWorkingON() As String
        Get
            iWorkingON = msiWorkingON
        End Get
    End Property
    ''' <summary>
    ''' Read-only view of the accumulated report. It grows row by row, so reading it during a run
    ''' gives a partial report.
    ''' </summary>
    Public ReadOnly Property iReturnRpt() As String
        Get
            iReturnRpt = msiReturnRpt
        End Get
    End Property
    ''' <summary>
    ''' The section switches below are plain pass-throughs to the msi fields that RunLookup tests.
    ''' They are read once per accepted row, so changing one during a run affects the rows that come
    ''' after the change.
    ''' </summary>
    Public Property iBios() As Boolean
        Get
            iBios = msiBios
        End Get
        Set(ByVal value As Boolean)
            msiBios = value
        End Set
    End Property
    Public Property iDiskDrive() As Boolean
        Get
            iDiskDrive = msiDiskDrive
        End Get
        Set(ByVal value As Boolean)
            msiDiskDrive = value
        End Set
    End Property
    ''' <summary>
    ''' Turns on two collectors for each row. ProductInfo lists Win32_Product entries, and
    ''' getNonMsiProducts lists the registry uninstall entries.
    ''' </summary>
    Public Property iInstalledProducts() As Boolean
        Get
            iInstalledProducts = msiInstalledProducts
        End Get
        Set(ByVal value As Boolean)
            msiInstalledProducts = value
        End Set
    End Property
    Public Property iLoginProfile() As Boolean
        Get
            iLoginProfile = msiLoginProfile
        End Get
        Set(ByVal value As Boolean)
            msiLoginProfile = value
        End Set
    End Property
    Public Property iNetworkAdapter() As Boolean
        Get
            iNetworkAdapter = msiNetworkAdapter
        End Get
        Set(ByVal value As Boolean)
            msiNetworkAdapter = value
        End Set
    End Property
    Public Property iOperatingSystem() As Boolean
        Get
            iOperatingSystem = msiOperatingSystem
        End Get
        Set(ByVal value As Boolean)
            msiOperatingSystem = value
        End Set
    End Property
    Public Property iProcessorInfo() As Boolean
        Get
            iProcessorInfo = msiProcessorInfo
        End Get
        Set(ByVal value As Boolean)
            msiProcessorInfo = value
        End Set
    End Property
    Public Property iShares() As Boolean
        Get
            iShares = msiShares
        End Get
        Set(ByVal value As Boolean)
            msiShares = value
        End Set
    End Property

    Public Property iTotalCount() As String
        Get
            iTotalCount = msiTotalCount
        End Get
        Set(ByVal value As String)
            msiTotalCount = value
        End Set
    End Property

    ''' <summary>
    ''' Lets a caller poll for the end of RunLookup and reset the flag before reusing the instance.
    ''' </summary>
    Public Property iprocessed() As Boolean
        Get
            iprocessed = msiprocessed
        End Get
        Set(ByVal value As Boolean)
            msiprocessed = value
        End Set
    End Property

    ''' <summary>
    ''' Stores LoopCount in the Shared m_LoopCount, so constructing another instance later replaces
    ''' the value this one set.
    ''' </summary>
    Public Sub New(ByVal LoopCount As Integer)
        'Interface to Calling Form
        m_LoopCount = LoopCount
    End Sub
    ''' <summary>
    ''' RunEven and RunOdd both end up here. Whatever id is passed, the work is RunLookup on this
    ''' instance.
    ''' </summary>
    Private Sub Run(ByVal id As Integer)

        RunLookup()
    End Sub
    ''' <summary>
    ''' Holds lockEven for the whole of RunLookup, so the call returns only after every row has been
    ''' visited, and a second RunEven on any instance waits until then.
    ''' </summary>
    Public Sub RunEven()
        SyncLock lockEven
            Run(1)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Works like RunEven but uses lockOdd, so it does not wait for a RunEven call that is in
    ''' progress.
    ''' </summary>
    Public Sub RunOdd()
        SyncLock lockOdd
            Run(2)
        End SyncLock
    End Sub


    ''' <summary>
    ''' Returns the 1-based position of the last character of sText that appears anywhere in sChar.
    ''' It scans forward and keeps the latest hit, and returns 0 when sText is empty or nothing
    ''' matches. For example, LastOccurrence("ab cd e", " ") checks positions 1 to 7, finds hits at
    ''' 3 and 6, and returns 6.
    ''' </summary>
    Public Function LastOccurrence(ByVal sText As String, ByVal sChar As String) As Long
        '// Purpose: To find the LAST occurrence of a character
        '// in a string (ala Excel)
        '// Inputs: sText - String to be searched
        'sChar - Character to be searched for
        '// Outputs: Position of last occurrence of sChar within
        'sText. Zero if sChar not found in sText

        '// Declare variables
        Dim l As Long

        '// Initialise variables
        l = 1
        ' Assigning to the function name sets the return value, so the caller gets 0 when the loop
        ' never matches.
        LastOccurrence = 0

        '// For once it is easier to search forward through a string
        'than backward

        For l = 1 To Len(sText)
            ' InStr takes sChar as the string to search and the current single character of sText
            ' as the text to find. A multi-character sChar such as " -" therefore makes either a
            ' space or a hyphen count as a hit, and an empty sChar never matches.
            If InStr(sChar, Mid$(sText, l, 1)) > 0 Then
                '// Record last found position of sChar in sText
                LastOccurrence = l
            End If
        Next

    End Function

    ''' <summary>
    ''' Wraps s into lines of about TotalLineLen characters. It breaks at the last space of each
    ''' chunk, unless that space lies before position TotalLineLen - 15; in that case it cuts hard
    ''' at the width. Every line after the first is indented with PadLength spaces so it lines up
    ''' under the caller's label. For example, a 100-character string with no spaces and
    ''' TotalLineLen 45 comes out as three lines: characters 1 to 45, 46 to 90 and 91 to 100.
    ''' </summary>
    Private Function SplitMe(ByVal s As String, ByVal TotalLineLen As Long, ByVal PadLength As Long) As String

        ' A failing statement is skipped and the function carries on, so odd input returns
        ' whatever text has been built instead of raising.
        On Error Resume Next

        ' Length of the original text. It stays fixed while sString shrinks, and both the loop
        ' test and the Mid counts below use it.
        Dim iLen As Long = Len(s)
        Dim iPos As Long
        Dim sNewText As String
        Dim sTemp As String
        Dim sString As String
        Dim sFirstpart As String
        Dim sSpacePad As String
        Dim iSpacePosition As Long

        sNewText = ""
        sTemp = ""
        sString = s
        sSpacePad = " "

        ' iPos advances by the number of characters taken for each line. The loop stops once no
        ' more than TotalLineLen characters of the original remain past it.
        iPos = 1
        iSpacePosition = 0

        '// check length of string to be wrapped
        If iLen > TotalLineLen Then   ' Provides for lines that end on the last character
            'Loop through text
            Do Until iPos > iLen Or (iLen - iPos) <= TotalLineLen
                '// Get first part (line width)
                sFirstpart = Mid$(sString, 1, TotalLineLen)
                '// Find last occurrence of " " within first part

                iSpacePosition = LastOccurrence(sFirstpart, " ")


                '// If no spaces found or last space occurs too far before the line width
                'then we manually split at the line width

                If iSpacePosition < TotalLineLen - 15 Then

                    '// Split string after the line width
                    sNewText = sNewText & sSpacePad.PadLeft(PadLength) & Trim(sFirstpart) & vbCrLf
                    ' Hard split: the rest of the text starts at character TotalLineLen + 1. In
                    ' the 100-character example, the first pass keeps characters 46 to 100. The
                    ' second pass takes 46 to 90 of the original and keeps 91 to 100, which the
                    ' loop test then leaves for the tail.
                    sString = Mid$(sString, TotalLineLen + 1, iLen - TotalLineLen)
                    ' Counts the full width as consumed, so iPos moves past the whole chunk: from
                    ' 1 to 46, then to 91 in the example.
                    iSpacePosition = TotalLineLen

                Else
                    'Spaces found closer to the line width

                    '// Split on last occurrence of a space
                    sNewText = sNewText & Space(PadLength) & Trim(Mid$(sFirstpart, 1, iSpacePosition)) & vbCrLf

                    '// Store remaining wrapped text in temporary string
                    sString = Mid$(sFirstpart, iSpacePosition) & Mid$(sString, TotalLineLen + 1, iLen - TotalLineLen)

                End If

                '// Move to first character of temp string
                iPos = iPos + iSpacePosition


            Loop

            ' Appends the leftover tail with the same indent as the other continuation lines. A
            ' tail made only of spaces is dropped.
            If Trim(sString) > "" Then
                '// Add remaining characters in temporary string
                sNewText = sNewText & Space(PadLength) & Trim(sString)
            End If

        Else

            ' Text no longer than TotalLineLen is returned unwrapped, apart from the final Trim.
            sNewText = s

        End If

        ' Trim removes the pad in front of the first line, so that line continues right after the
        ' label the caller wrote, while later lines keep their PadLength indent. Only spaces are
        ' trimmed, so a trailing vbCrLf in the input survives.
        SplitMe = Trim(sNewText)

    End Function

    ''' <summary>
    ''' Accepts s when it is numeric once every dot is removed. "12.34" becomes "1234" and passes,
    ''' while a host name such as "PC01" fails, so RunLookup skips rows that hold a name instead of
    ''' a dotted number. IsNumeric of an empty string is False, so a blank address fails too.
    ''' </summary>
    Private Function isIP(ByVal s As String) As Boolean
        isIP = False
        ' Start is left at its default, and Count -1 means every occurrence, so all dots are
        ' removed, not just the first one.
        s = Replace(s, ".", "", , -1)

        If IsNumeric(s) Then
            isIP = True
        End If

    End Function

    ''' <summary>
    ''' Walks the grid once. For each row with a usable IP Address, it appends a header with the
    ''' row's IDs and addresses, then one block for each selected section. The blocks come in a
    ''' fixed order: BIOS, disks, installed products, logins, network adapters, operating system,
    ''' processors and shares. Before each block it sets msiWorkingON, and each row ends with an
    ''' underscore line.
    ''' </summary>
    Private Function RunLookup()

        ' An error inside a row, such as a missing column, skips that statement and the loop
        ' carries on with the next one, so one bad row does not stop the run.
        On Error Resume Next

        Dim r As Long
        ' TotalRows is read as the caller set it. The loop does not consult
        ' UserListGrid.Rows.Count.
        For r = 0 To TotalRows - 1
            '/////////////////////////////////////////////////////////
            ' Main Loop for Validation Processing
            '/////////////////////////////////////////////////////////

            If Not IsDBNull(UserListGrid.Rows(r)("IP Address")) Then
                ' DBNull is screened first, because CStr of DBNull raises. Rows whose address is
                ' blank or a name rather than a dotted number are left out of the report
                ' altogether.
                If isIP(CStr(UserListGrid.Rows(r)("IP Address"))) Then

                    ' The same address text becomes the host every collector connects to, so the
                    ' grid's IP column, not the computer ID, decides which machine is queried.
                    msiStrComputer = CStr(UserListGrid.Rows(r)("IP Address"))
                    msiStrComputerID = UserListGrid.Rows(r)("Computer ID").ToString
                    msiStrUserID = UserListGrid.Rows(r)("User ID").ToString
                    msiStrIPAddress = CStr(UserListGrid.Rows(r)("IP Address"))
                    msiStrMacAddress = UserListGrid.Rows(r)("Mac Address").ToString

                    ' Header for the row. ToString turns a DBNull cell in the ID and MAC columns
                    ' into an empty string, so the labels still print.
                    msiReturnRpt &= "Computer Id: " & msiStrComputerID & vbTab & vbTab & _
                                    "User Id: " & msiStrUserID & vbCrLf & _
                                    "IP Address: " & msiStrIPAddress & vbTab & vbTab & _
                                    "MAC Address: " & msiStrMacAddress

                    ' Cleared here so that a row with no sections selected shows no stale progress
                    ' text from the previous row.
                    msiWorkingON = ""


                    ' GetBio connects through System.Management using the row's address and
                    ' returns one block per BIOS entry, or Nothing if the query yields none, which
                    ' the concatenation treats as empty.
                    If msiBios Then
                        msiWorkingON = msiStrComputerID & " - Retrieving Bios information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & GetBio() & vbCrLf & vbCrLf

                    End If

                    ' diskdrive uses the scripting locator instead of ManagementScope, but applies
                    ' the same choice between supplied credentials and the running identity.
                    If msiDiskDrive Then
                        msiWorkingON = msiStrComputerID & " - Retrieving Disk Drive information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & diskdrive() & vbCrLf & vbCrLf
                    End If

                    ' Both product collectors run under one switch, with the MSI entries first.
                    ' getNonMsiProducts receives the host and credentials as arguments instead of
                    ' reading the fields itself.
                    If msiInstalledProducts Then

                        msiWorkingON = msiStrComputerID & " - Retrieving MSI Installed Products information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & ProductInfo()

                        msiWorkingON = msiStrComputerID & " - Retrieving Other Installed Products information please wait...."
                        ' Arguments go in the order computer, user, password.
                        msiReturnRpt &= vbCrLf & getNonMsiProducts(msiStrComputer, msiStrU, msiStrP) & vbCrLf & vbCrLf

                    End If

                    If msiLoginProfile Then
                        msiWorkingON = msiStrComputerID & " - Retrieving Login profiles information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & NetworkLoginInfo() & vbCrLf & vbCrLf

                    End If

                    If msiNetworkAdapter Then
                        msiWorkingON = msiStrComputerID & " - Retrieving network adapter information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & tAdap() & vbCrLf & vbCrLf

                    End If

                    If msiOperatingSystem Then
                        msiWorkingON = msiStrComputerID & " - Retrieving Operating System information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & OperatingSystem() & vbCrLf & vbCrLf

                    End If

                    If msiProcessorInfo Then
                        msiWorkingON = msiStrComputerID & " - Retrieving processor information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & ProcessorInfo() & vbCrLf & vbCrLf
                    End If

                    ' sShares may call ShareAccess once per shared directory, each with its own
                    ' connection, so this section can take the longest on a machine with many
                    ' shares.
                    If msiShares Then
                        msiWorkingON = msiStrComputerID & " - Retrieving share information please wait...."
                        msiReturnRpt &= vbCrLf & vbCrLf & sShares() & vbCrLf & vbCrLf
                    End If

                    ' Closes the row's block whether or not any section produced text.
                    msiReturnRpt &= "_______________________________________________________________________" & vbCrLf

                End If
            End If
        Next


        ' Set after the loop, so a poller sees True only once every row has been visited,
        ' including rows where statements failed.
        msiprocessed = True

    End Function
    ''' <summary>
    ''' Every collector reads these credentials while msiUsedLocalAcct is False. RunLookup never
    ''' changes them, so they apply to all rows of a run.
    ''' </summary>
    Public Property iStrP() As String
        Get
            iStrP = msiStrP
        End Get
        Set(ByVal value As String)
            msiStrP = value
        End Set
    End Property
    ''' <summary>
    ''' RunLookup overwrites this for each accepted row. After a run it holds the last accepted
    ''' row's computer ID, and a value set before the run is replaced by the first accepted row's.
    ''' </summary>
    Public Property iStrComputerID() As String
        Get
            iStrComputerID = msiStrComputerID
        End Get
        Set(ByVal value As String)
            msiStrComputerID = value
        End Set
    End Property
    Public Property iStrUserID() As String
        Get
            iStrUserID = msiStrUserID
        End Get
        Set(ByVal value As String)
            msiStrUserID = value
        End Set
    End Property
    Public Property iStrIPAddress() As String
        Get
            iStrIPAddress = msiStrIPAddress
        End Get
        Set(ByVal value As String)
            msiStrIPAddress = value
        End Set
    End Property
    Public Property iStrMacAddress() As String
        Get
            iStrMacAddress = msiStrMacAddress
        End Get
        Set(ByVal value As String)
            msiStrMacAddress = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same rule as the other row fields: the first accepted row replaces whatever the
    ''' caller set here with that row's IP Address text.
    ''' </summary>
    Public Property iStrComputer() As String
        Get
            iStrComputer = msiStrComputer
        End Get
        Set(ByVal value As String)
            msiStrComputer = value
        End Set
    End Property
    Public Property iStrU() As String
        Get
            iStrU = msiStrU
        End Get
        Set(ByVal value As String)
            msiStrU = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses, for every collector's connection, between the supplied user name and password
    ''' (False) and the running identity with impersonation (True).
    ''' </summary>
    Public Property iUsedLocalAcct() As Boolean
        Get
            iUsedLocalAcct = msiUsedLocalAcct
        End Get
        Set(ByVal value As Boolean)
            msiUsedLocalAcct = value
        End Set
    End Property
    ''' <summary>
    ''' Lists every share of the target. For each directory that Win32_ShareToDirectory associates
    ''' with a share, it writes the share name followed by ShareAccess's security report on that
    ''' directory's path. A share with no associated directory adds no lines, not even its name.
    ''' </summary>
    Private Function sShares() As String

        On Error Resume Next

        Dim objItem As ManagementObject
        Dim objItem2 As ManagementObject
        Dim objService As ManagementObjectCollection
        Dim objService2 As ManagementObjectCollection
        Dim objSearcher As ManagementObjectSearcher
        Dim objSearcher2 As ManagementObjectSearcher
        Dim oConn As ConnectionOptions
        Dim oQuery As ObjectQuery
        Dim oScope As ManagementScope
        Dim sResults As String = ""
        Dim sQuery As String
        Dim sQuery2 As String
        Dim iRet As Integer
        Dim sName As String
        Dim sPath As String


        ' All shares are fetched first. The associator query for each share then runs inside the
        ' loop on the same connected scope.
        sQuery = "Select * From Win32_Share"
        oConn = New ConnectionOptions

        ' Every ManagementScope collector makes this same connection choice. With explicit
        ' credentials, authentication is set to Call level. With the local account, only
        ' impersonation is set and no user name is sent.
        If msiUsedLocalAcct = False Then
            'Setup the remote connection
            oConn.Username = msiStrU
            oConn.Password = msiStrP
            oConn.Authentication = AuthenticationLevel.Call
        Else
            'Setup the local connection
            oConn.Impersonation = ImpersonationLevel.Impersonate
        End If

        ' The scope points at the root\cimv2 namespace of the target. Connect is called
        ' explicitly, and both searchers below reuse the open scope.
        oScope = New ManagementScope("\\" & msiStrComputer & "\root\cimv2", oConn)
        oScope.Connect()

        oQuery = New ObjectQuery(sQuery)
        objSearcher = New ManagementObjectSearcher(oScope, oQuery)
        objService = objSearcher.Get
        ' The heading goes in after the share query, so it appears even when the target has no
        ' shares.
        sResults &= vbCrLf & "------------- Network Share Configuration --------------" & vbCrLf


        For Each objItem In objService

            ' Backslashes are doubled and single quotes escaped before the share name goes into
            ' the WQL string, so a name such as "Team's" becomes "Team\'s" and does not end the
            ' literal early.
            sQuery2 = "Associators of {Win32_Share.Name='" & Replace(Replace(objItem.Item("Name").ToString(), "\", "\\"), "'", "\'") & "'}  Where AssocClass=Win32_ShareToDirectory"
            oQuery = New ObjectQuery(sQuery2)
            objSearcher2 = New ManagementObjectSearcher(oScope, oQuery)
            objService2 = objSearcher2.Get

            For Each objItem2 In objService2
                ' The progress text names the share being processed, replacing the section message
                ' that RunLookup set.
                msiWorkingON = msiStrComputerID & " - Retrieving share data...Found " & objItem.Item("Name").ToString & " please wait...."


                sResults &= "NetworkShareName.." & objItem.Item("Name").ToString & vbCrLf
                ' objItem2 is the associated directory, and its Name is the full path. That path,
                ' not the share name, is what ShareAccess looks up.
                sResults &= ShareAccess(msiStrComputer, objItem2.Item("Name").ToString)

            Next

            objSearcher2 = Nothing
            objItem2 = Nothing
            objService2 = Nothing
        Next

        objItem = Nothing
        objService = Nothing
        objSearcher = Nothing
        oConn = Nothing
        oScope = Nothing

        Return sResults

    End Function
    ''' <summary>
    ''' Turns an access-right key from ShareAccess's mask dictionary into the caption shown in the
    ''' DACL listing; for example, "FILE_ADD_FILE" becomes "CREATE FILES / WRITE DATA". A name with
    ''' no case, such as "SYNCHRONIZE", returns an empty string, so a set SYNCHRONIZE bit prints a
    ''' line with no caption.
    ''' </summary>
    Private Function NameReverseLookup(ByVal s As String) As String


        On Error Resume Next

        Dim sTrans As String = ""

        Select Case s

            Case "FILE_TRAVERSE"
                sTrans = "TRAVERSE FOLDER / EXECUTE FILE"
                Return sTrans
            Case "FILE_LIST_DIRECTORY"
                sTrans = "LIST FOLDER / READ DATA"
                Return sTrans
            Case "FILE_READ_ATTRIBUTES"
                sTrans = "READ ATTRIBUTES"
                Return sTrans
            Case "FILE_READ_EA"
                sTrans = "READ EXTENDED ATTRIBUTES"
                Return sTrans
            Case "FILE_ADD_FILE"
                sTrans = "CREATE FILES / WRITE DATA"
                Return sTrans
            Case "FILE_ADD_SUBDIRECTORY"
                sTrans = "CREATE FOLDERS / APPEND DATA"
                Return sTrans
            Case "FILE_WRITE_ATTRIBUTES"
                sTrans = "WRITE ATTRIBUTES"
                Return sTrans
            Case "FILE_WRITE_EA"
                sTrans = "WRITE EXTENDED ATTRIBUTES"
                Return sTrans
            Case "FILE_DELETE_CHILD"
                sTrans = "DELETE SUBFOLDERS AND FILES"
                Return sTrans
            Case "DELETE"
                sTrans = "DELETE"
                Return sTrans
            Case "READ_CONTROL"
                sTrans = "READ PERMISSION"
                Return sTrans
            Case "WRITE_DAC"
                sTrans = "CHANGE PERMISSION"
                Return sTrans
            Case "WRITE_OWNER"
                sTrans = "TAKE OWNERSHIP"
        End Select

        ' The last case, and any name that matches no case, leave through this Return.
        Return sTrans

    End Function
    ''' <summary>
    ''' Reads the security descriptor of one folder on the target through the scripting WMI API and
    ''' returns it as text. The text covers the folder's security setting fields, its owner and the
    ''' control flags that are set. It then lists each DACL entry with a plain-language permission
    ''' summary and its inheritance, and each SACL entry with raw mask and flag names. The four
    ''' dictionaries map flag names to bit values, or type numbers to names, and are built fresh on
    ''' every call.
    ''' </summary>
    Private Function ShareAccess(ByVal strComputer As String, ByVal strFolder As String) As String

        ' Every property read below is late bound. A failed connection or missing object skips
        ' each failing statement and execution continues, so the text built so far is returned.
        On Error Resume Next

        Dim objWMIService
        Dim objDCL
        Dim objFileSecuritySetting
        Dim ObjSDresult
        Dim objDictionary_ControlFlags
        Dim objDictionary_AccessMask
        Dim objDictionary_AceType
        Dim objDictionary_AceFlags
        Dim objSACL
        Dim objDACL
        Dim objLocator
        Dim objOwner
        Dim objSecuritySettings
        Dim objFileSecuritySettings
        Dim Ace
        Dim strSource
        Dim sLastCategory As String
        Dim sController
        Dim sVal
        Dim sMask
        Dim PermissionLevel As Integer
        Dim bFirstCFlag
        Dim objTrustee
        Dim bFirstElement
        Dim bInheritedACE As Boolean
        Dim iAceNumber

        ' Scripting.Dictionary keeps keys in the order they were added, and the loops below walk
        ' Keys, so flags print in this order.
        objDictionary_ControlFlags = CreateObject("Scripting.Dictionary")
        objDictionary_ControlFlags.Add("SE_OWNER_DEFAULTED", &H1)
        objDictionary_ControlFlags.Add("SE_GROUP_DEFAULTED", &H2)
        objDictionary_ControlFlags.Add("SE_DACL_PRESENT", &H4)
        objDictionary_ControlFlags.Add("SE_DACL_DEFAULTED", &H8)
        objDictionary_ControlFlags.Add("SE_SACL_PRESENT", &H10)
        objDictionary_ControlFlags.Add("SE_SACL_DEFAULTED", &H20)
        objDictionary_ControlFlags.Add("SE_DACL_AUTO_INHERIT_REQ", &H100)
        objDictionary_ControlFlags.Add("SE_SACL_AUTO_INHERIT_REQ", &H200)
        objDictionary_ControlFlags.Add("SE_DACL_AUTO_INHERITED", &H400)
        objDictionary_ControlFlags.Add("SE_SACL_AUTO_INHERITED", &H800)
        objDictionary_ControlFlags.Add("SE_DACL_PROTECTED", &H1000)
        objDictionary_ControlFlags.Add("SE_SACL_PROTECTED", &H2000)
        objDictionary_ControlFlags.Add("SE_SELF_RELATIVE", &H8000)

        ' Maps names to access-mask bits. The DACL listing passes these names through
        ' NameReverseLookup and also derives a summary level from them, while the SACL listing
        ' prints the names themselves.
        objDictionary_AccessMask = CreateObject("Scripting.Dictionary")
        ' Each matching key below raises PermissionLevel to its level, so the widest right sets the
        ' Permissions summary: a mask of &H23 (list, add file, traverse) ends at 3. FILE_TRAVERSE,
        ' added after FILE_ADD_FILE, does not lower it.
        objDictionary_AccessMask.Add("FILE_LIST_DIRECTORY", &H1)
        objDictionary_AccessMask.Add("FILE_ADD_FILE", &H2)
        objDictionary_AccessMask.Add("FILE_ADD_SUBDIRECTORY", &H4)
        objDictionary_AccessMask.Add("FILE_READ_EA", &H8)
        objDictionary_AccessMask.Add("FILE_WRITE_EA", &H10)
        objDictionary_AccessMask.Add("FILE_TRAVERSE", &H20)
        objDictionary_AccessMask.Add("FILE_DELETE_CHILD", &H40)
        objDictionary_AccessMask.Add("FILE_READ_ATTRIBUTES", &H80)
        objDictionary_AccessMask.Add("FILE_WRITE_ATTRIBUTES", &H100)
        objDictionary_AccessMask.Add("DELETE", &H10000)
        objDictionary_AccessMask.Add("READ_CONTROL", &H20000)
        objDictionary_AccessMask.Add("WRITE_DAC", &H40000)
        objDictionary_AccessMask.Add("WRITE_OWNER", &H80000)
        objDictionary_AccessMask.Add("SYNCHRONIZE", &H100000)

        ' In the DACL listing only INHERITED_ACE (&H10) affects the output. The SACL listing
        ' prints every name whose bit is set.
        objDictionary_AceFlags = CreateObject("Scripting.Dictionary")
        objDictionary_AceFlags.Add("OBJECT_INHERIT_ACE", &H1)
        objDictionary_AceFlags.Add("CONTAINER_INHERIT_ACE", &H2)
        objDictionary_AceFlags.Add("NO_PROPAGATE_INHERIT_ACE", &H4)
        objDictionary_AceFlags.Add("INHERIT_ONLY_ACE", &H8)
        objDictionary_AceFlags.Add("INHERITED_ACE", &H10)
        objDictionary_AceFlags.Add("SUCCESSFUL_ACCESS_ACE_FLAG", &H20)
        objDictionary_AceFlags.Add("FAILED_ACCESS_ACE_FLAG", &H40)

        ' Keyed by the numeric AceType. Reading a Scripting.Dictionary with a key it lacks returns
        ' Empty, so a type not found among these keys prints nothing after its label.
        objDictionary_AceType = CreateObject("Scripting.Dictionary")
        objDictionary_AceType.Add(0, "Access Allowed")
        objDictionary_AceType.Add(1, "Access Denied")
        objDictionary_AceType.Add(2, "Audit")

        sLastCategory = ""
        ' Creates a late-bound scripting locator. Impersonation level 3 is set on it before
        ' ConnectServer, for both connection branches.
        objLocator = CreateObject("WbemScripting.SWbemLocator")
        objLocator.Security_.ImpersonationLevel = 3

        ' Makes the same account choice as the other collectors, here through ConnectServer's user
        ' and password arguments. The local branch passes neither.
        If msiUsedLocalAcct = False Then

            objWMIService = objLocator.ConnectServer(msiStrComputer, "root\cimv2", msiStrU, msiStrP)
        Else

            objWMIService = objLocator.ConnectServer(msiStrComputer, "root\cimv2")
        End If
        ' The object path needs doubled backslashes and escaped quotes, so a folder "C:\Data" is
        ' requested as Path='C:\\Data'.
        objFileSecuritySetting = objWMIService.Get("Win32_LogicalFileSecuritySetting.Path='" & Replace(Replace(strFolder, "\", "\\"), "'", "\'") & "'")

        '*************************************************************
        ' Loop Printing File only settings
        '*************************************************************

        strSource = strSource & vbCrLf & "     File Security Settings     "
        strSource = strSource & vbCrLf & "================================="
        ' These lines describe the security setting object itself. The owner, flags and entries
        ' that follow come from the descriptor fetched next.
        strSource = strSource & vbCrLf & "Caption:          " & objFileSecuritySetting.Caption
        strSource = strSource & vbCrLf & "ControlFlags:     " & objFileSecuritySetting.ControlFlags
        strSource = strSource & vbCrLf & "Description:      " & objFileSecuritySetting.Description
        strSource = strSource & vbCrLf & "OwnerPermissions: " & objFileSecuritySetting.OwnerPermissions
        strSource = strSource & vbCrLf & "Path:             " & objFileSecuritySetting.Path
        strSource = strSource & vbCrLf & "SettingID:        " & objFileSecuritySetting.SettingID
        strSource = strSource & vbCrLf

        ' GetSecurityDescriptor fills objSecuritySettings through its by-reference argument. The
        ' owner, control flags, DACL and SACL below all come from that descriptor.
        ObjSDresult = objFileSecuritySetting.GetSecurityDescriptor(objSecuritySettings)
        objOwner = objSecuritySettings.Owner

        ' **************
        ' Output File Owner Settings
        '*************
        strSource = strSource & vbCrLf & "     Security Owner"
        strSource = strSource & vbCrLf & "------------------------"
        strSource = strSource & vbCrLf & "Owner Name:      " & objOwner.Name
        strSource = strSource & vbCrLf & "Owner SIDString: " & objOwner.SIDString
        strSource = strSource & vbCrLf & "Owner Domain:    " & objOwner.Domain


        ' **************
        ' Output File Secruity Control Settings
        '*************
        bFirstCFlag = True
        ' Each flag whose bit is set in the descriptor's ControlFlags is printed, the first after
        ' the label and the rest indented under it. For example, ControlFlags &H8004 lists
        ' SE_DACL_PRESENT and then SE_SELF_RELATIVE.
        For Each sController In objDictionary_ControlFlags.Keys
            If objDictionary_ControlFlags(sController) And objSecuritySettings.ControlFlags Then
                If bFirstCFlag = True Then

                    strSource = strSource & vbCrLf & "ControlFlags....." & sController
                    bFirstCFlag = False
                Else
                    strSource = strSource & vbCrLf & "                 " & sController
                End If

            End If
        Next


        '*************************************************************
        ' Loop Printing File DACL settings
        '*************************************************************

        strSource = strSource & vbCrLf
        ' The DACL section appears only when the SE_DACL_PRESENT bit (&H4) is set in the
        ' descriptor.
        If objDictionary_ControlFlags("SE_DACL_PRESENT") And objSecuritySettings.ControlFlags Then

            objDACL = objSecuritySettings.DACL

            strSource = strSource & vbCrLf & "     DACL Contents          "
            strSource = strSource & vbCrLf & "---------------------------------"
            iAceNumber = 1


            ' Entries are numbered from 1 in the order the descriptor lists them, and iAceNumber
            ' restarts at 1 for the SACL.
            For Each Ace In objDACL

                ' Reset for each entry so that one entry's summary level cannot carry into the
                ' next.
                PermissionLevel = 0
                ' ********************
                'Trustee Information
                ' ********************
                objTrustee = Ace.Trustee

                strSource = strSource & vbCrLf & (iAceNumber) & ". Trustee Name:      " & objTrustee.Name
                strSource = strSource & vbCrLf & "   Trustee Domain:    " & objTrustee.Domain
                strSource = strSource & vbCrLf & "   Trustee SIDString: " & objTrustee.SIDString
                strSource = strSource & vbCrLf & "   AceType:           " & objDictionary_AceType(Ace.AceType)

                bFirstElement = True
                ' Walks the access-mask names in insertion order and prints the caption for every
                ' bit set in this entry's AccessMask: the first after the label, the rest
                ' indented. The same pass sets PermissionLevel.
                For Each sVal In objDictionary_AccessMask.Keys
                    If objDictionary_AccessMask(sVal) And Ace.AccessMask Then
                        If bFirstElement = True And Not sVal = "FULL CONTROL" Then
                            strSource = strSource & vbCrLf & "   File/FolderAccess.." & NameReverseLookup(sVal)

                            bFirstElement = False
                        Else
                            If Not sVal = "FULL CONTROL" Then
                                strSource = strSource & vbCrLf & "                      " & NameReverseLookup(sVal)
                            End If
                        End If
                        ' *******************
                        ' Establish Permission Lookup Place
                        ' *******************

                        If sVal = "FILE_LIST_DIRECTORY" Then
                            PermissionLevel = 1
                        End If
                        If sVal = "FILE_TRAVERSE" And PermissionLevel < 2 Then
                            PermissionLevel = 2
                        End If
                        If sVal = "FILE_ADD_FILE" Then
                            PermissionLevel = 3
                        End If

                        If sVal = "DELETE" Then
                            PermissionLevel = 4
                        End If
                        If sVal = "WRITE_DAC" Or sVal = "WRITE_OWNER" Then
                            PermissionLevel = 5
                        End If
                    End If

                Next

                ' The level selects one block of summary lines, and each block sets the level back
                ' to 0 so that no later test also matches. A mask of &H1200A9 contains
                ' FILE_LIST_DIRECTORY and FILE_TRAVERSE, ends at level 2 and prints READ &
                ' EXECUTE. &H1301BF adds FILE_ADD_FILE and DELETE, ends at level 4 and prints
                ' MODIFY. &H1F01FF includes WRITE_DAC and WRITE_OWNER and prints FULL CONTROL.
                If PermissionLevel > 0 Then

                    If PermissionLevel = 1 Then
                        strSource = strSource & vbCrLf & "   Permissions........READ"
                        PermissionLevel = 0
                    End If
                    If PermissionLevel = 2 Then
                        strSource = strSource & vbCrLf & "   Permissions........READ & EXECUTE"
                        strSource = strSource & vbCrLf & "                      LIST FOLDER CONTENTS"
                        strSource = strSource & vbCrLf & "                      READ"
                        PermissionLevel = 0
                    End If
                    If PermissionLevel = 3 Then
                        strSource = strSource & vbCrLf & "   Permissions........READ & EXECUTE"
                        strSource = strSource & vbCrLf & "                      LIST FOLDER CONTENTS"
                        strSource = strSource & vbCrLf & "                      READ"
                        strSource = strSource & vbCrLf & "                      WRITE"
                        PermissionLevel = 0
                    End If
                    If PermissionLevel = 4 Then
                        strSource = strSource & vbCrLf & "   Permissions........MODIFY"
                        strSource = strSource & vbCrLf & "                      READ & EXECUTE"
                        strSource = strSource & vbCrLf & "                      LIST FOLDER CONTENTS"
                        strSource = strSource & vbCrLf & "                      READ"
                        strSource = strSource & vbCrLf & "                      WRITE"
                        PermissionLevel = 0
                    End If
                    If PermissionLevel = 5 Then
                        strSource = strSource & vbCrLf & "   Permissions........FULL CONTROL"
                        strSource = strSource & vbCrLf & "                      MODIFY"
                        strSource = strSource & vbCrLf & "                      READ & EXECUTE"
                        strSource = strSource & vbCrLf & "                      LIST FOLDER CONTENTS"
                        strSource = strSource & vbCrLf & "                      READ"
                        strSource = strSource & vbCrLf & "                      WRITE"
                        PermissionLevel = 0
                    End If
                End If

                ' ******************
                'Establish Inheritance
                ' ******************

                bFirstElement = True
                ' Only INHERITED_ACE counts here. AceFlags &H13 contains that bit (&H10) and
                ' prints YES INHERITED, while &H3 alone prints NO INHERITANCE.
                bInheritedACE = False
                For Each sVal In objDictionary_AceFlags.Keys
                    If objDictionary_AceFlags(sVal) And Ace.AceFlags Then

                        If sVal = "INHERITED_ACE" Then
                            bInheritedACE = True
                        End If
                    End If
                Next
                If bInheritedACE Then
                    strSource = strSource & vbCrLf & "   Inheritance........YES INHERITED"
                Else
                    strSource = strSource & vbCrLf & "   Inheritance........NO INHERITANCE"
                End If

                strSource = strSource & vbCrLf

                iAceNumber = iAceNumber + 1
            Next
        End If


        '******************************************************
        'Loop to Print Folder SACL (System auditing Capability) permissions
        ' ******************************************************

        If objDictionary_ControlFlags("SE_SACL_PRESENT") And objSecuritySettings.ControlFlags Then

            ' The SACL section appears only when SE_SACL_PRESENT (&H10) is set, and it lists raw
            ' names rather than captions.
            objSACL = objSecuritySettings.SACL

            strSource = strSource & vbCrLf & "     SACL Contents           "
            strSource = strSource & vbCrLf & "---------------------------------"
            iAceNumber = 1

            For Each Ace In objSACL

                ' ********************
                'Trustee Information
                ' ********************
                objTrustee = Ace.Trustee

                strSource = strSource & vbCrLf & (iAceNumber) & ". Trustee Name:      " & objTrustee.Name
                strSource = strSource & vbCrLf & "   Trustee Domain:    " & objTrustee.Domain
                strSource = strSource & vbCrLf & "   Trustee SIDString: " & objTrustee.SIDString
                strSource = strSource & vbCrLf & "   AceType:           " & objDictionary_AceType(Ace.AceType)
                ' ******************
                'MAskSettings 
                ' ******************

                bFirstElement = True
                ' Unlike the DACL pass, names print exactly as stored in the dictionary,
                ' SYNCHRONIZE included, and no summary level is derived.
                For Each sVal In objDictionary_AccessMask.Keys
                    If objDictionary_AccessMask(sVal) And Ace.AccessMask Then
                        If bFirstElement = True Then
                            strSource = strSource & vbCrLf & "   AccessMask........." & sVal
                            bFirstElement = False
                        Else
                            strSource = strSource & vbCrLf & "                      " & sVal
                        End If
                    End If
                Next

                ' ******************
                'Establish Inheritance
                ' ******************

                bFirstElement = True
                ' Every flag that is set is listed by name here, not only the inherited one.
                For Each sVal In objDictionary_AceFlags.Keys
                    If objDictionary_AceFlags(sVal) And Ace.AceFlags Then
                        If bFirstElement = True Then
                            strSource = strSource & vbCrLf & "   AceFlags..........." & sVal
                            bFirstElement = False
                        Else
                            strSource = strSource & vbCrLf & "                      " & sVal
                        End If
                    End If
                Next

                strSource = strSource & vbCrLf
                iAceNumber = iAceNumber + 1
            Next

        End If

        ' A row of asterisks closes this folder's report, so consecutive directories of one share
        ' stay visually apart.
        strSource = strSource & "*************************************************************************" & vbCrLf

        ShareAccess = CStr(strSource)
        objFileSecuritySetting = Nothing
        objWMIService = Nothing
        objLocator = Nothing
    End Function
    ''' <summary>
    ''' Returns one block per Win32_OperatingSystem instance on the target. The boot time and local
    ''' time are rearranged from WMI's datetime text into month/day/year hour:minute:second.
    ''' </summary>
    Private Function OperatingSystem() As String

        On Error Resume Next

        Dim objItem As Object
        Dim objSearcher As ManagementObjectSearcher
        Dim Query As ObjectQuery
        Dim objScope As ManagementScope
        Dim strComputer As String
        Dim oconn As ConnectionOptions
        Dim strResults As String = ""
        strComputer = msiStrComputer
        oconn = New ConnectionOptions

        If msiUsedLocalAcct = False Then
            'Setup the remote connection
            oconn.Username = msiStrU
            oconn.Password = msiStrP
            oconn.Authentication = AuthenticationLevel.Call
        Else
            'Setup the local connection
            oconn.Impersonation = ImpersonationLevel.Impersonate
        End If
        ' The scope and connection follow the same pattern as in sShares. If Connect fails, the
        ' search fails as well, and the function returns the text built so far.
        objScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oconn)
        objScope.Connect()

        Query = New ObjectQuery("Select  *  from  Win32_OperatingSystem")
        objSearcher = New ManagementObjectSearcher(objScope, Query)

        ' The block header sits inside the loop, so it repeats for each instance returned.
        For Each objItem In objSearcher.Get

            strResults &= vbCrLf & "--------------- Operating System Configuration ---------------" & vbCrLf
            ' The Name property is split on its "|" separators. "|\" is replaced first, so the
            ' separator in front of a path that begins with a backslash gets the partition label,
            ' and any "|" left over then gets the install-directory label. With the two Replace
            ' calls reversed, the first would leave no "|\" for the second to find.
            strResults &= "Name:              " & Replace(Replace(objItem("Name").ToString, "|\", vbCrLf & "Partion:           "), "|", vbCrLf & "Install Directory: ") & vbCrLf
            strResults &= "Caption:           " & Trim(objItem("Caption").ToString) & vbCrLf
            strResults &= "CurrentTimeZone:   " & Trim(objItem("CurrentTimeZone").ToString) & vbCrLf
            'Winform textbox has trouble displaying the date's time order. It seems to 
            'reverse the minutes and hour display places. I have seperated the date and time numbers
            'to force them to display correctly with out any formating of the date method
            strResults &= "LastBootUpTime:    " & Mid$(Trim(objItem("LastBootUpTime").ToString), 5, 2) & "/" & _
                      Mid$(Trim(objItem("LastBootUpTime").ToString), 7, 2) & "/" & _
                      Mid$(Trim(objItem("LastBootUpTime").ToString), 1, 4) & " " & _
                      Mid$(Trim(objItem("LastBootUpTime").ToString), 9, 2) & ":" & _
                      Mid$(Trim(objItem("LastBootUpTime").ToString), 11, 2) & ":" & _
                      Mid$(Trim(objItem("LastBootUpTime").ToString), 13, 2) & vbCrLf

            ' WMI datetime text starts as yyyymmddHHMMSS. Mid therefore takes characters 5-6 as
            ' the month, 7-8 as the day and 1-4 as the year, then 9-10, 11-12 and 13-14 as hours,
            ' minutes and seconds. A value shorter than 14 characters yields shorter or empty
            ' parts.
            strResults &= "LocalDateTime:     " & Mid$(Trim(objItem("LocalDateTime").ToString), 5, 2) & "/" & _
                     Mid$(Trim(objItem("LocalDateTime").ToString), 7, 2) & "/" & _
                     Mid$(Trim(objItem("LocalDateTime").ToString), 1, 4) & " " & _
                     Mid$(Trim(objItem("LocalDateTime").ToString), 9, 2) & ":" & _
                     Mid$(Trim(objItem("LocalDateTime").ToString), 11, 2) & ":" & _
                     Mid$(Trim(objItem("LocalDateTime").ToString), 13, 2) & vbCrLf

            strResults &= "Locale:            " & Trim(objItem("Locale").ToString) & vbCrLf
            strResults &= "Manufacturer:      " & Trim(objItem("Manufacturer").ToString) & vbCrLf
            strResults &= "OSType:            " & Trim(objItem("OSType").ToString) & vbCrLf
            strResults &= "Version:           " & Trim(objItem("Version").ToString) & vbCrLf
            ' The major and minor service pack numbers are written across two statements to form
            ' one "major.minor" line.
            strResults &= "Service Pack:      " & Trim(objItem("ServicePackMajorVersion").ToString)
            strResults &= "." & Trim(objItem("ServicePackMinorVersion").ToString) & vbCrLf

            strResults &= "Windows Directory: " & Trim(objItem("WindowsDirectory").ToString) & vbCrLf
        Next

        OperatingSystem = strResults
        objSearcher = Nothing
        objItem = Nothing
        oconn = Nothing
        objScope = Nothing
    End Function
    ''' <summary>
    ''' Returns one block for each network adapter configuration with IP enabled. Scalar settings
    ''' take one line each, and array settings take one line per element under a repeated label.
    ''' </summary>
    Private Function tAdap() As String

        On Error Resume Next

        Dim objItem As Object
        Dim objSearcher As ManagementObjectSearcher
        Dim Query As ObjectQuery
        Dim objScope As ManagementScope
        Dim strComputer As String
        Dim oconn As ConnectionOptions
        Dim strResults As String = ""
        Dim iCounter As Object

        strComputer = msiStrComputer
        oconn = New ConnectionOptions

        If msiUsedLocalAcct = False Then
            'Setup the remote connection
            oconn.Username = msiStrU
            oconn.Password = msiStrP
            oconn.Authentication = AuthenticationLevel.Call
        Else
            'Setup the local connection
            oconn.Impersonation = ImpersonationLevel.Impersonate
        End If
        objScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oconn)
        objScope.Connect()

        ' IPEnabled=TRUE limits the result to adapters with IP bound, so adapters without IP are
        ' not listed.
        Query = New ObjectQuery("Select  *  from  Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")
        objSearcher = New ManagementObjectSearcher(objScope, Query)

        For Each objItem In objSearcher.Get

            strResults &= vbCrLf & "------------ Network Adapter Configuration  ----------" & vbCrLf
            strResults &= "Arp Always Source Route =           " & Trim(objItem("ArpAlwaysSourceRoute").ToString) & vbCrLf
            strResults &= "Arp Use Ether SNAP =                " & Trim(objItem("ArpUseEtherSNAP").ToString) & vbCrLf
            strResults &= "Caption =                           " & Trim(objItem("Caption").ToString) & vbCrLf

            strResults &= "Database Path =                     " & Trim(objItem("DatabasePath").ToString) & vbCrLf
            strResults &= "Dead GW Detect Enabled =            " & Trim(objItem("DeadGWDetectEnabled").ToString) & vbCrLf
            ' Array properties are walked from index 0 to UBound, with each element on its own
            ' line. An adapter with two gateways prints two "Default gateway:" lines.
            For iCounter = 0 To UBound(objItem("DefaultIPGateway")) Step 1
                strResults &= "Default gateway:                    " & objItem("DefaultIPGateway")(iCounter).ToString & vbCrLf
            Next
            strResults &= "Default TOS =                       " & Trim(objItem("DefaultTOS").ToString) & vbCrLf
            strResults &= "Default TTL =                       " & Trim(objItem("DefaultTTL").ToString) & vbCrLf

            ' The description is wrapped at 45 characters, with continuation lines indented 36
            ' spaces, the width of this block's labels, so they start under the value.
            strResults &= "Description =                       " & SplitMe(Trim(objItem("Description").ToString), 45, 36) & vbCrLf

            strResults &= "DHCP Enabled =                      " & Trim(objItem("DHCPEnabled").ToString) & vbCrLf
            ' The lease times use the same yyyymmddHHMMSS rearrangement as the operating system
            ' times.
            strResults &= "DHCP Lease Expires:                 " & Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 5, 2) & "/" & _
                          Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 7, 2) & "/" & _
                          Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 1, 4) & " " & _
                          Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 9, 2) & ":" & _
                          Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 11, 2) & ":" & _
                          Mid$(Trim(objItem("DHCPLeaseExpires").ToString), 13, 2) & vbCrLf

            strResults &= "DHCP Lease Obtained:                " & Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 5, 2) & "/" & _
                          Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 7, 2) & "/" & _
                          Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 1, 4) & " " & _
                          Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 9, 2) & ":" & _
                          Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 11, 2) & ":" & _
                          Mid$(Trim(objItem("DHCPLeaseObtained").ToString), 13, 2) & vbCrLf
            strResults &= "DHCP Server =                       " & Trim(objItem("DHCPServer").ToString) & vbCrLf
            strResults &= "DNS Domain =                        " & Trim(objItem("DNSDomain").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("DNSDomainSuffixSearchOrder")) Step 1
                strResults &= "DNS Domain Suffix Search Order: " & objItem("DNSDomainSuffixSearchOrder")(iCounter).ToString & vbCrLf
            Next
            strResults &= "DNS Enabled For WINS Resolution =   " & Trim(objItem("DNSEnabledForWINSResolution").ToString) & vbCrLf
            strResults &= "ADNS Host Name =                    " & Trim(objItem("DNSHostName").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("DNSServerSearchOrder")) Step 1
                strResults &= "DNS Server Search Order:            " & objItem("DNSServerSearchOrder")(iCounter).ToString & vbCrLf
            Next
            strResults &= "Domain DNS Registration Enabled =   " & Trim(objItem("DomainDNSRegistrationEnabled").ToString) & vbCrLf

            strResults &= "Forward Buffer Memory =             " & Trim(objItem("ForwardBufferMemory").ToString) & vbCrLf
            strResults &= "Full DNS Registration Enabled =     " & Trim(objItem("FullDNSRegistrationEnabled").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("GatewayCostMetric")) Step 1
                strResults &= "Gateway Cost Metric:                " & objItem("GatewayCostMetric")(iCounter).ToString & vbCrLf
            Next
            strResults &= "IGMP Level =                        " & Trim(objItem("IGMPLevel").ToString) & vbCrLf
            strResults &= "Index =                             " & Trim(objItem("Index").ToString) & vbCrLf
            strResults &= "Interface Index =                   " & Trim(objItem("InterfaceIndex").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("IPAddress")) Step 1
                strResults &= "IP Address:                         " & objItem("IPAddress")(iCounter).ToString & vbCrLf
            Next
            strResults &= "IP Connection Metric =              " & Trim(objItem("IPConnectionMetric").ToString) & vbCrLf
            strResults &= "IP Enabled =                        " & Trim(objItem("IPEnabled").ToString) & vbCrLf
            strResults &= "IP Filter Security Enabled =        " & Trim(objItem("IPFilterSecurityEnabled").ToString) & vbCrLf
            strResults &= "IP Port Security Enabled =          " & Trim(objItem("IPPortSecurityEnabled").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("IPSecPermitIPProtocols")) Step 1
                strResults &= "IP Sec Permit IP Protocols:         " & objItem("IPSecPermitIPProtocols")(iCounter).ToString & vbCrLf
            Next
            For iCounter = 0 To UBound(objItem("IPSecPermitTCPPorts")) Step 1
                strResults &= "IP Sec Permit TCP Ports:            " & objItem("IPSecPermitTCPPorts")(iCounter).ToString & vbCrLf
            Next
            For iCounter = 0 To UBound(objItem("IPSecPermitUDPPorts")) Step 1
                strResults &= "IP Sec Permit UDP Ports:            " & objItem("IPSecPermitUDPPorts")(iCounter).ToString & vbCrLf
            Next
            For iCounter = 0 To UBound(objItem("IPSubnet")) Step 1
                strResults &= "IP Subnet:                          " & objItem("IPSubnet")(iCounter).ToString & vbCrLf
            Next
            strResults &= "IP Use Zero Broadcast =             " & Trim(objItem("IPUseZeroBroadcast").ToString) & vbCrLf
            strResults &= "IPX Address =                       " & Trim(objItem("IPXAddress").ToString) & vbCrLf
            strResults &= "IPX Enabled =                       " & Trim(objItem("IPXEnabled").ToString) & vbCrLf
            For iCounter = 0 To UBound(objItem("IPXFrameType")) Step 1
                strResults &= "IPX Frame Type:                     " & objItem("IPXFrameType")(iCounter).ToString & vbCrLf
            Next
            strResults &= "IPX Media Type =                    " & Trim(objItem("IPXMediaType").ToString) & vbCrLf
            strResults &= "IPX Network Number =                " & Trim(objItem("IPXNetworkNumber[]").ToString) & vbCrLf
            strResults &= "IPX Virtual Net Number =            " & Trim(objItem("IPXVirtualNetNumber").ToString) & vbCrLf
            strResults &= "Keep Alive Interval =               " & Trim(objItem("KeepAliveInterval").ToString) & vbCrLf
            strResults &= "Keep Alive Time =                   " & Trim(objItem("KeepAliveTime").ToString) & vbCrLf
            strResults &= "MAC Address =                       " & Trim(objItem("MACAddress").ToString) & vbCrLf
            strResults &= "MTU =                               " & Trim(objItem("MTU").ToString) & vbCrLf
            strResults &= "Num Forward Packets =               " & Trim(objItem("NumForwardPackets").ToString) & vbCrLf
            strResults &= "PMTU BH Detect Enabled =            " & Trim(objItem("PMTUBHDetectEnabled").ToString) & vbCrLf
            strResults &= "PMTU Discovery Enabled =            " & Trim(objItem("PMTUDiscoveryEnabled").ToString) & vbCrLf
            strResults &= "Service Name =                      " & Trim(objItem("ServiceName").ToString) & vbCrLf
            strResults &= "Setting ID =                        " & Trim(objItem("SettingID").ToString) & vbCrLf
            strResults &= "Tcpip Netbios Options =             " & Trim(objItem("TcpipNetbiosOptions").ToString) & vbCrLf
            strResults &= "Tcp Max Connect Retransmissions =   " & Trim(objItem("TcpMaxConnectRetransmissions").ToString) & vbCrLf
            strResults &= "Tcp Max Data Retransmissions =      " & Trim(objItem("TcpMaxDataRetransmissions").ToString) & vbCrLf
            strResults &= "Tcp Num Connections =               " & Trim(objItem("TcpNumConnections").ToString) & vbCrLf
            strResults &= "Tcp Use RFC1122 Urgent Pointer =    " & Trim(objItem("TcpUseRFC1122UrgentPointer").ToString) & vbCrLf
            strResults &= "Tcp Window Size =                   " & Trim(objItem("TcpWindowSize").ToString) & vbCrLf
            strResults &= "WINS Enable LMHosts Lookup =        " & Trim(objItem("WINSEnableLMHostsLookup").ToString) & vbCrLf
            strResults &= "WINS Host Lookup File =             " & Trim(objItem("WINSHostLookupFile").ToString) & vbCrLf
            strResults &= "WINS Primary Server =               " & Trim(objItem("WINSPrimaryServer").ToString) & vbCrLf
            strResults &= "WINS Scope ID =                     " & Trim(objItem("WINSScopeID").ToString) & vbCrLf
            strResults &= "WINS Secondary Server =             " & Trim(objItem("WINSSecondaryServer").ToString) & vbCrLf
            strResults &= "-------------------------------------------------" & vbCrLf

        Next
        tAdap = strResults
        objSearcher = Nothing
        objItem = Nothing
        oconn = Nothing
        objScope = Nothing


    End Function
    ''' <summary>
    ''' Lists the accounts that Win32_UserAccount reports on the target, one block per account.
    ''' Accounts whose caption contains "NT AUTHORITY" are skipped. The connection follows the same
    ''' pattern as the other ManagementScope collectors.
    ''' </summary>
    Public Function NetworkLoginInfo() As String

        On Error Resume Next

        Dim objItem As Object
        Dim objSearcher As ManagementObjectSearcher
        Dim Query As ObjectQuery
        Dim objScope As ManagementScope
        Dim strComputer As String
        Dim oconn As ConnectionOptions
        Dim strResults As String = ""
        strComputer = msiStrComputer
        oconn = New ConnectionOptions

        If msiUsedLocalAcct = False Then
            'Setup the remote connection
            oconn.Username = msiStrU
            oconn.Password = msiStrP
            oconn.Authentication = AuthenticationLevel.Call
        Else
            'Setup the local connection
            oconn.Impersonation = ImpersonationLevel.Impersonate
        End If
        objScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oconn)
        objScope.Connect()

        Query = New ObjectQuery("Select  *  from  Win32_LogonSession")
        Query = New ObjectQuery("Select  *  from  Win32_UserAccount")
        objSearcher = New ManagementObjectSearcher(objScope, Query)

        ' The heading is written before the search, so it appears even when no account is returned
        ' or the connection fails.
        strResults &= "--------------------- Network Logins ----------------------" & vbCrLf
        For Each objItem In objSearcher.Get
            ' InStr returns 0 when the text is absent, so an account is listed only when "NT
            ' AUTHORITY" does not appear in its caption.
            If InStr(Trim(objItem("Caption").ToString), "NT AUTHORITY") <= 0 Then
                strResults &= "Name =               " & Trim(objItem("Name").ToString) & vbCrLf
                strResults &= "AccountType =        " & Trim(objItem("AccountType").ToString) & vbCrLf
                strResults &= "Caption =            " & Trim(objItem("Caption").ToString) & vbCrLf
                ' The description is wrapped at 45 characters with a 21-space indent, matching the
                ' width of this block's labels.
                strResults &= "Description =        " & SplitMe(Trim(objItem("Description").ToString), 45, 21) & vbCrLf
                strResults &= "Disabled =           " & Trim(objItem("Disabled").ToString) & vbCrLf
                strResults &= "Domain =             " & Trim(objItem("Domain").ToString) & vbCrLf
                strResults &= "InstallDate =        " & Trim(objItem("InstallDate").ToString) & vbCrLf
                strResults &= "LocalAccount =       " & Trim(objItem("LocalAccount").ToString) & vbCrLf
                strResults &= "Lockout =            " & Trim(objItem("Lockout").ToString) & vbCrLf
                strResults &= "FullName =           " & Trim(objItem("FullName").ToString) & vbCrLf
                strResults &= "PasswordChangeable = " & Trim(objItem("PasswordChangeable").ToString) & vbCrLf
                strResults &= "PasswordExpires =    " & Trim(objItem("PasswordExpires").ToString) & vbCrLf
                strResults &= "PasswordRequired =   " & Trim(objItem("PasswordRequired").ToString) & vbCrLf
                strResults &= "SID =                " & Trim(objItem("SID").ToString) & vbCrLf
                strResults &= "SIDType =            " & Trim(objItem("SIDType").ToString) & vbCrLf
                strResults &= "Status =             " & Trim(objItem("Status").ToString) & vbCrLf
                strResults &= "-----------------------------------------" & vbCrLf
            End If
        Next

        NetworkLoginInfo = strResults
        objSearcher = Nothing
        objItem = Nothing
        oconn = Nothing
        objScope = Nothing

    End Function
    ''' <summary>
    ''' Lists the other installed products of strHost, logging on as strUser with strPass.
    ''' </summary>
    Private Function getNonMsiProducts(ByVal strHost As String, ByVal strUser As String, ByVal strPass As String) As String

        ' A failing registry call skips its statement, and the loop moves on to the next key.
        On Error Resume Next

        Dim result As String = ""
        Dim iRowCounter As Long
        Dim sName As String
        Dim sVer As String
        Dim sResult As String
        Dim sDisplayVersion As Object
        Dim sNames As Object
        Dim objLocalWbemLocator As Object
        Dim regProv As Object
        Dim keys() As Object
        Dim DNames() As Object
        Dim sKey As Object
        Dim desc As Object
        Dim subkey As String
        Dim sTitle As String = ""
        Dim objWMIService As Object

        ' Registry data is read through StdRegProv, which is fetched from root\default rather than
        ' root\cimv2.
        objLocalWbemLocator = CreateObject("WbemScripting.SWbemLocator")
        If msiUsedLocalAcct = False Then

            ' strHost and the credentials arrive as arguments. RunLookup passes msiStrComputer,
            ' msiStrU and msiStrP, so the account choice matches the other collectors.
            objWMIService = objLocalWbemLocator.ConnectServer(strHost, "root\default", strUser, strPass)

        Else
            'Setup the local connection
            objWMIService = objLocalWbemLocator.ConnectServer(strHost, "root\default")
            ' In the local branch, impersonation level 3 is set on the returned service object.
            objWMIService.Security_.ImpersonationLevel = 3

        End If
        regProv = objWMIService.Get("StdRegProv")
        subkey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"
        ' EnumKey fills keys, through its by-reference argument, with the names of the subkeys
        ' under the uninstall path of the hive given as &H80000002. Each name is then appended to
        ' subkey to address that entry.
        regProv.EnumKey(&H80000002, subkey, keys)
        iRowCounter = 1

        sName = ""

        result &= vbCrLf & "------------ Other Installed Products ------------ " & vbCrLf


        ' One pass per uninstall entry. sResult holds the entry's display name and starts empty,
        ' so an entry without one is skipped below.
        For Each sKey In keys
            sResult = ""
            ' sDisplayVersion carries the version across the values of one key and is cleared for
            ' each key.
            sDisplayVersion = ""
            ' EnumValues lists the value names of the entry. Each name is checked in turn, and
            ' only DisplayName and DisplayVersion are read.
            regProv.EnumValues(&H80000002, subkey & sKey, DNames)
            If Not IsNothing(DNames) Then
                For Each desc In DNames
                    ' Reading DisplayName also clears sNames, so the text built for the previous
                    ' listed entry never carries into this one.
                    If desc = "DisplayName" Then
                        sNames = ""
                        sVer = ""
                        regProv.GetStringValue(&H80000002, subkey & sKey, "DisplayName", sResult)
                    End If
                    sVer = ""

                    ' A blank DisplayVersion leaves sDisplayVersion at the empty string set for
                    ' this key, and no version is printed.
                    If desc = "DisplayVersion" Then
                        regProv.GetStringValue(&H80000002, subkey & sKey, "DisplayVersion", sVer)
                        If Trim(sVer) <> "" And Not IsDBNull(sVer) Then
                            sDisplayVersion = sVer
                        End If
                    End If
                    sVer = ""
                Next
            End If

            ' Entries without a display name are left out.
            If Trim(sResult) <> "" Then
                ' InStr compares without regard to case against all titles listed so far, each
                ' between line feeds, so only a name already listed is skipped; "Foo" after "Foo
                ' Tools" is listed.
                If InStr(sTitle, vbLf & Trim(sResult) & vbLf, CompareMethod.Text) <= 0 Then

                    sTitle &= vbLf & Trim(sResult) & vbLf


                    ' Numbering counts only the listed entries, so skipped keys leave no gaps. For
                    ' example, an entry named "Foo" with version "1.2" that is the third one
                    ' listed becomes "3.  Foo   Version: 1.2".
                    sNames = sNames & iRowCounter & ".  "
                    sNames = sNames & sResult


                    If Not IsNothing(sDisplayVersion) Then
                        If Trim(CStr(sDisplayVersion)) <> "" And Not IsDBNull(sDisplayVersion) Then
                            sNames = sNames & "   Version: "
                            sNames = sNames & Trim(CStr(sDisplayVersion))
                        End If
                    End If

                    sNames = sNames & vbCrLf
                    ' The entry is wrapped at 80 characters with a 5-space indent. Its trailing
                    ' vbCrLf survives SplitMe's final Trim, so each entry stays on its own line.
                    result &= SplitMe(CStr(sNames), 80, 5)
                    iRowCounter = iRowCounter + 1

                End If

            End If

        Next

        getNonMsiProducts = result

        objWMIService = Nothing
        regProv = Nothing
        objLocalWbemLocator = Nothing

    End Function
    ''' <summary>
    ''' Lists the Win32_Product entries of the target, numbered from 1, each as "n.  Name   Version:
    ''' v". It connects through the scripting locator with the same account choice as the other
    ''' collectors.
    ''' </summary>
    Public Function ProductInfo() As String

        On Error Resume Next

        Dim objItem As Object
        Dim objWMIService As Object
        Dim iRowCounter As Long
        Dim objScope As ManagementScope
        Dim strComputer As String
        Dim strResults As String = ""
        Dim objLocalWbemLocator As Object
        strComputer = msiStrComputer
        strResults = ""


        objLocalWbemLocator = CreateObject("WbemScripting.SWbemLocator")
        'Setup the connection
        objLocalWbemLocator.Security_.ImpersonationLevel = 3

        If msiUsedLocalAcct = False Then
            objWMIService = objLocalWbemLocator.ConnectServer(strComputer, "root\cimv2", msiStrU, msiStrP)
        Else
            objWMIService = objLocalWbemLocator.ConnectServer(strComputer, "root\cimv2")
        End If

        strResults &= vbCrLf & "------------ MSI Installed Products ------------ " & vbCrLf
        ' Entries come in the order WMI returns them and are neither sorted nor checked for
        ' duplicates, unlike the registry listing.
        Dim colItems As Object = objWMIService.ExecQuery("Select  *  from  Win32_Product")
        iRowCounter = 1
        For Each objItem In colItems

            strResults &= iRowCounter & ".  " & Trim(objItem.Name) & "   Version: " & Trim(objItem.Version) & vbCrLf
            iRowCounter = iRowCounter + 1
        Next


        ProductInfo = strResults
        colItems = Nothing
        objItem = Nothing
        objWMIService = Nothing
        objLocalWbemLocator = Nothing
        objScope = Nothing

    End Function
    ''' <summary>
    ''' Returns one block, each with its own header, for every Win32_Processor instance the query
    ''' yields. The connection follows the ManagementScope pattern used elsewhere.
    ''' </summary>
    Public Function ProcessorInfo() As String

        On Error Resume Next

        Dim objItem As Object
        Dim objSearcher As ManagementObjectSearcher
        Dim Query As ObjectQuery
        Dim objScope As ManagementScope
        Dim strComputer As String
        Dim oconn As ConnectionOptions
        Dim strResults As String = ""
        strComputer = msiStrComputer
        oconn = New ConnectionOptions

        If msiUsedLocalAcct = False Then
            'Setup the remote connection
            oconn.Username = msiStrU
            oconn.Password = msiStrP
            oconn.Authentication = AuthenticationLevel.Call
        Else
            'Setup the local connection
            oconn.Impersonation = ImpersonationLevel.Impersonate
        End If
        objScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oconn)
        objScope.Connect()

        Query = New ObjectQuery("Select  *  from  Win32_Processor")
        objSearcher = New ManagementObjectSearcher(objScope, Query)

        For Each objItem In objSearcher.Get
            strResults &= vbCrLf & "------------   Processor Detail  ------------ " & vbCrLf
            strResults &= "Address  Width =        " & Trim(objItem("AddressWidth").ToString) & vbCrLf
            strResults &= "Architecture =          " & Trim(objItem("Architecture").ToString) & vbCrLf
            strResults &= "Availability =          " & Trim(objItem("Availability").ToString) & vbCrLf
            strResults &= "CPU  Status =           " & Trim(objItem("CpuStatus").ToString) & vbCrLf
            strResults &= "Current  Clock  Speed = " & Trim(objItem("CurrentClockSpeed").ToString) & vbCrLf
            strResults &= "Data  Width =           " & Trim(objItem("DataWidth").ToString) & vbCrLf
            strResults &= "Description =           " & Trim(objItem("Description").ToString) & vbCrLf
            strResults &= "Device  ID =            " & Trim(objItem("DeviceID").ToString) & vbCrLf
            strResults &= "Ext  Clock =            " & Trim(objItem("ExtClock").ToString) & vbCrLf
            strResults &= "Family =                " & Trim(objItem("Family").ToString) & vbCrLf
            strResults &= "L2  Cache  Size =       " & Trim(objItem("L2CacheSize").ToString) & vbCrLf
            strResults &= "L2  Cache  Speed =      " & Trim(objItem("L2CacheSpeed").ToString) & vbCrLf
            strResults &= "Level =                 " & Trim(objItem("Level").ToString) & vbCrLf
            strResults &= "Load  Percentage =      " & Trim(objItem("LoadPercentage").ToString) & vbCrLf
            strResults &= "Manufacturer =          " & Trim(objItem("Manufacturer").ToString) & vbCrLf
            strResults &= "Maximum  Clock  Speed = " & Trim(objItem("MaxClockSpeed").ToString) & vbCrLf
            strResults &= "Name =                  " & Trim(objItem("Name").ToString) & vbCrLf
            strResults &= "Processor  Id =         " & Trim(objItem("ProcessorId").ToString) & vbCrLf
            strResults &= "Processor  Type =       " & Trim(objItem("ProcessorType").ToString) & vbCrLf
            strResults &= "Revision =              " & Trim(objItem("Revision").ToString) & vbCrLf
            strResults &= "Role =                  " & Trim(objItem("Role").ToString) & vbCrLf
            strResults &= "Socket  Designation =   " & Trim(objItem("SocketDesignation").ToString) & vbCrLf
            strResults &= "Status  Information =   " & Trim(objItem("StatusInfo").ToString) & vbCrLf
            strResults &= "Stepping =              " & Trim(objItem("Stepping").ToString) & vbCrLf
            strResults &= "Upgrade  Method =       " & Trim(objItem("UpgradeMethod").ToString) & vbCrLf
            strResults &= "Version =               " & Trim(objItem("Version").ToString) & vbCrLf
        Next
        ProcessorInfo = strResults
        objSearcher = Nothing
        objItem = Nothing
        oconn = Nothing
        objScope = Nothing

    End Function
    ''' <summary>
    ''' Returns one block per Win32_BIOS instance on the target. The connection follows the
    ''' ManagementScope pattern used by sShares.
    ''' </summary>
    Public Function GetBio() As String

        On Error Resume Next

        Dim objItem As ManagementObject
        Dim objService As ManagementObjectCollection
        Dim objSearcher As ManagementObjectSearcher
        Dim oConn As ConnectionOptions
        Dim oQuery As ObjectQuery
        Dim oScope As ManagementScope
        Dim sQuery As String
        ' sResults starts as Nothing. The first &= treats it as an empty string, and if the query
        ' yields no rows the function returns Nothing.
        Dim sResults As String

        sQuery = "SELECT * FROM Win32_BIOS"
        oConn = New ConnectionOptions

        If msiUsedLocalAcct = False Then
            oConn.Username = msiStrU
            oConn.Password = msiStrP
            oConn.Authentication = AuthenticationLevel.Call

        Else
            'Setup the local connection
            oConn.Impersonation = ImpersonationLevel.Impersonate

        End If
        oScope = New ManagementScope("\\" & msiStrComputer & "\root\cimv2", oConn)
        oScope.Connect()

        oQuery = New ObjectQuery(sQuery)
        objSearcher = New ManagementObjectSearcher(oScope, oQuery)
        objService = objSearcher.Get

        For Each objItem In objService

            ' The header sits inside the loop, so it repeats for each BIOS instance.
            sResults &= "---------------------- BIOs ----------------------------" & vbCrLf
            sResults &= "Build Number:            " & objItem.Item("BuildNumber").ToString & vbCrLf
            sResults &= "Caption:                 " & objItem.Item("Caption").ToString & vbCrLf
            sResults &= "CodeSet:                 " & objItem.Item("CodeSet").ToString & vbCrLf
            sResults &= "CurrentLanguage:         " & objItem.Item("CurrentLanguage").ToString & vbCrLf
            sResults &= "Description:             " & objItem.Item("Description").ToString & vbCrLf
            sResults &= "Identification Code:     " & objItem.Item("IdentificationCode").ToString & vbCrLf
            sResults &= "Installable Languages:   " & objItem.Item("InstallableLanguages").ToString & vbCrLf
            ' Install and release dates keep only month/day/year, taken from the first eight
            ' characters of the WMI datetime text. The time part is dropped.
            sResults &= "Install Date:            " & Mid$(Trim(objItem.Item("InstallDate").ToString), 5, 2) & "/" & _
                      Mid$(Trim(objItem.Item("InstallDate").ToString), 7, 2) & "/" & _
                      Mid$(Trim(objItem.Item("InstallDate").ToString), 1, 4) & vbCrLf

            sResults &= "Language Edition:        " & objItem.Item("LanguageEdition").ToString & vbCrLf
            sResults &= "Manufacturer:            " & objItem.Item("Manufacturer").ToString & vbCrLf
            sResults &= "Name:                    " & objItem.Item("Name").ToString & vbCrLf
            sResults &= "Other Target OS:         " & objItem.Item("OtherTargetOS").ToString & vbCrLf
            sResults &= "Primary BIOS:            " & objItem.Item("PrimaryBIOS").ToString & vbCrLf
            sResults &= "Release Date:            " & Mid$(Trim(objItem.Item("ReleaseDate").ToString), 5, 2) & "/" & _
                      Mid$(Trim(objItem.Item("ReleaseDate").ToString), 7, 2) & "/" & _
                      Mid$(Trim(objItem.Item("ReleaseDate").ToString), 1, 4) & vbCrLf

            sResults &= "Serial Number:           " & objItem.Item("SerialNumber").ToString & vbCrLf
            sResults &= "SM BIOS BIOS Version:    " & objItem.Item("SMBIOSBIOSVersion").ToString & vbCrLf
            sResults &= "SM BIOS Major Version:   " & objItem.Item("SMBIOSMajorVersion").ToString & vbCrLf
            sResults &= "SM BIOS Minor Version:   " & objItem.Item("SMBIOSMinorVersion").ToString & vbCrLf
            sResults &= "SM BIOS Present:         " & objItem.Item("SMBIOSPresent").ToString & vbCrLf
            sResults &= "Software Element ID:     " & objItem.Item("SoftwareElementID").ToString & vbCrLf
            sResults &= "Software Element State:  " & objItem.Item("SoftwareElementState").ToString & vbCrLf
            sResults &= "Status:                  " & objItem.Item("Status").ToString & vbCrLf
            sResults &= "Target Operating System: " & objItem.Item("TargetOperatingSystem").ToString & vbCrLf
            sResults &= "Version:                 " & objItem.Item("Version").ToString & vbCrLf

        Next

        GetBio = sResults
        objItem = Nothing
        objService = Nothing
        objSearcher = Nothing
        oConn = Nothing
        oScope = Nothing

    End Function
    ''' <summary>
    ''' Lists every Win32_LogicalDisk of the target. Each property is printed only when it is
    ''' neither DBNull nor blank, and Size and FreeSpace are shown in four units.
    ''' </summary>
    Public Function diskdrive() As String

        On Error Resume Next


        Dim colItems As Object
        Dim objLocalWbemLocator As Object
        Dim objItem As Object
        Dim objWMIService As Object
        Dim colItems1 As Object
        Dim strComputer As String
        Dim sQuery As String
        Dim sResult As String
        Dim sValue As String
        Dim oConn As ConnectionOptions
        Dim oQuery As ObjectQuery
        Dim oScope As ManagementScope
        Dim sResults As String

        strComputer = msiStrComputer

        ' A late-bound scripting locator, set up as in ProductInfo, with impersonation level 3
        ' applied before the connection.
        objLocalWbemLocator = CreateObject("WbemScripting.SWbemLocator")

        'Setup the connection
        objLocalWbemLocator.Security_.ImpersonationLevel = 3

        sQuery = "SELECT * FROM Win32_LogicalDisk"

        If msiUsedLocalAcct = False Then
            objWMIService = objLocalWbemLocator.ConnectServer(strComputer, "root\cimv2", msiStrU, msiStrP)
        Else
            objWMIService = objLocalWbemLocator.ConnectServer(strComputer, "root\cimv2")
        End If

        ' ExecQuery on the late-bound service returns the disks in the order WMI reports them.
        colItems = objWMIService.ExecQuery(sQuery)

        ' The heading is written once before the loop, unlike the per-instance headers of
        ' ProcessorInfo and GetBio.
        sResults &= "--------------------- Disk Drives ----------------------" & vbCrLf

        For Each objItem In colItems
            ' Every property repeats this test: skip DBNull, then skip text that trims to empty. A
            ' drive with no file system or volume name therefore simply omits those lines.
            If Not IsDBNull(objItem.Caption) Then

                sValue = Trim(CStr(objItem.Caption))
                If sValue <> "" Then
                    sResults &= "Drive:                           " & objItem.Caption & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.Compressed) Then
                sValue = Trim(CStr(objItem.Compressed))
                If sValue <> "" Then
                    sResults &= "Compressed:                      " & objItem.Compressed & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.Description) Then
                sValue = Trim(CStr(objItem.Description))
                If sValue <> "" Then
                    sResults &= "Description:                     " & objItem.Description & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.DeviceID) Then
                sValue = Trim(CStr(objItem.DeviceID))
                If sValue <> "" Then
                    sResults &= "DeviceID:                        " & objItem.DeviceID & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.DriveType) Then
                sValue = Trim(CStr(objItem.DriveType))
                If sValue <> "" Then
                    sResults &= "DriveType:                       " & objItem.DriveType & vbCrLf
                End If
            End If

            If Not IsDBNull(objItem.FileSystem) Then
                sValue = Trim(CStr(objItem.FileSystem))
                If sValue <> "" Then
                    sResults &= "FileSystem:                      " & objItem.FileSystem & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.FreeSpace) Then
                sValue = Trim(CStr(objItem.FreeSpace))
                If sValue <> "" Then
                    ' FreeSpace is shown in bytes, in KB without rounding, and in MB and GB
                    ' rounded to two places, then wrapped by SplitMe at 35 characters with a
                    ' 33-space indent, the width of this block's labels.
                    sResults &= "FreeSpace:                       " & SplitMe(objItem.FreeSpace & " Bytes / " & _
                           objItem.FreeSpace / 1024 & " KB / " & _
                           Math.Round(objItem.FreeSpace / 1024 / 1024, 2) & " MB / " & _
                           Math.Round(objItem.FreeSpace / 1024 / 1024 / 1024, 2) & " Gigs", 35, 33) & vbCrLf

                End If
            End If
            If Not IsDBNull(objItem.InstallDate) Then
                sValue = Trim(CStr(objItem.InstallDate))
                If sValue <> "" Then
                    sResults &= "InstallDate:                     " & objItem.InstallDate & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.MaximumComponentLength) Then
                sValue = Trim(CStr(objItem.MaximumComponentLength))
                If sValue <> "" Then
                    sResults &= "MaximumComponentLength:          " & objItem.MaximumComponentLength & vbCrLf
                End If
            End If

            If Not IsDBNull(objItem.MediaType) Then
                sValue = Trim(CStr(objItem.MediaType))
                If sValue <> "" Then
                    sResults &= "MediaType:                       " & objItem.MediaType & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.Name) Then
                sValue = Trim(CStr(objItem.Name))
                If sValue <> "" Then
                    sResults &= "Name:                            " & objItem.Name & vbCrLf
                End If
            End If

            If Not IsDBNull(objItem.NumberOfBlocks) Then
                sValue = Trim(CStr(objItem.NumberOfBlocks))
                If sValue <> "" Then
                    sResults &= "NumberOfBlocks:                  " & objItem.NumberOfBlocks & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.PNPDeviceID) Then
                sValue = Trim(CStr(objItem.PNPDeviceID))
                If sValue <> "" Then
                    sResults &= "PNPDeviceID:                     " & objItem.PNPDeviceID & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.PowerManagementSupported) Then
                sValue = Trim(CStr(objItem.PowerManagementSupported))
                If sValue <> "" Then
                    sResults &= "PowerManagementSupported:        " & objItem.PowerManagementSupported & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.ProviderName) Then
                sValue = Trim(CStr(objItem.ProviderName))
                If sValue <> "" Then
                    sResults &= "ProviderName:                    " & objItem.ProviderName & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.Purpose) Then
                sValue = Trim(CStr(objItem.Purpose))
                If sValue <> "" Then
                    sResults &= "Purpose:                         " & objItem.Purpose & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.Size) Then
                sValue = Trim(CStr(objItem.Size))
                If sValue <> "" Then
                    ' Size uses the same layout as FreeSpace. For 1073741824 bytes the text is
                    ' "1073741824 Bytes / 1048576 KB / 1024 MB / 1 Gigs", 48 characters long. Its
                    ' first 35 characters have their last space at 32, which is past 35 - 15, so
                    ' the first line ends at "1048576 KB /". The rest, "1024 MB / 1 Gigs", follows
                    ' on a line indented 33 spaces.
                    sResults &= "Size:                            " & SplitMe(objItem.Size & " Bytes / " & _
                           objItem.Size / 1024 & " KB / " & _
                           Math.Round(objItem.Size / 1024 / 1024, 2) & " MB / " & _
                           Math.Round(objItem.Size / 1024 / 1024 / 1024, 2) & " Gigs", 35, 33) & vbCrLf

                End If
            End If
            If Not IsDBNull(objItem.SupportsDiskQuotas) Then
                sValue = Trim(CStr(objItem.SupportsDiskQuotas))
                If sValue <> "" Then
                    sResults &= "SupportsDiskQuotas:              " & objItem.SupportsDiskQuotas & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.SupportsFileBasedCompression) Then
                sValue = Trim(CStr(objItem.SupportsFileBasedCompression))
                If sValue <> "" Then
                    sResults &= "Supports File Based Compression: " & objItem.SupportsFileBasedCompression & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.SystemName) Then
                sValue = Trim(CStr(objItem.SystemName))
                If sValue <> "" Then
                    sResults &= "SystemName:                      " & objItem.SystemName & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.VolumeDirty) Then
                sValue = Trim(CStr(objItem.VolumeDirty))
                If sValue <> "" Then
                    sResults &= "VolumeDirty:                     " & objItem.VolumeDirty & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.VolumeName) Then
                sValue = Trim(CStr(objItem.VolumeName))
                If sValue <> "" Then
                    sResults &= "VolumeName:                      " & objItem.VolumeName & vbCrLf
                End If
            End If
            If Not IsDBNull(objItem.VolumeSerialNumber) Then
                sValue = Trim(CStr(objItem.VolumeSerialNumber))
                If sValue <> "" Then
                    sResults &= "VolumeSerialNumber:              " & objItem.VolumeSerialNumber & vbCrLf
                End If
            End If
            ' A blank line and a row of dashes close each drive's block.
            sResults &= vbCrLf & "------------------------------------------" & vbCrLf

        Next

        diskdrive = sResults

        colItems = Nothing
        objItem = Nothing
        objWMIService = Nothing
    End Function
   
End Class
