Imports System.Management
Imports System.Web
''' <summary>
''' Collects report sections from a Windows computer through WMI. Set the section flags and
''' connection properties, call RunEven or RunOdd, then read iReturnRpt once iprocessed is True.
''' iWorkingON names the section in progress and is empty otherwise.
''' </summary>
Public Class Rpt


   ''' <summary>
   ''' Backing field for iWorkingON. RunLookup writes a status line before each section and clears
   ''' it at the start and end of a run, and sShares overwrites it once per share it finds. No lock
   ''' guards it, so a poller sees whichever string was assigned last.
   ''' </summary>
   Private msiWorkingON As String = ""
   Public ReadOnly Property iWorkingON() As String
      Get
         iWorkingON = msiWorkingON
      End Get
   End Property


   ''' <summary>
   ''' Backing field for iReturnRpt and the only report buffer. RunLookup is its only writer and
   ''' only ever appends to it. With Bios alone enabled, a first run leaves it as vbCrLf, vbCrLf,
   ''' then the BIOS block.
   ''' </summary>
   Private msiReturnRpt As String = ""
   Public ReadOnly Property iReturnRpt() As String
      Get
         iReturnRpt = msiReturnRpt
      End Get
   End Property


   ''' <summary>
   ''' Each of the eight section flags below starts False and is read only by RunLookup, which runs
   ''' the matching section when the flag is True. With every flag False a run appends nothing but
   ''' still sets iprocessed.
   ''' </summary>
   Private msiBios as boolean = false
   Public Property iBios() As Boolean
      Get
         iBios = msiBios
      End Get
      Set(ByVal Value as Boolean)
         msiBios = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables the logical-disk section built by diskdrive.
   ''' </summary>
   Private msiDiskDrive as boolean = false
   Public Property iDiskDrive() As Boolean
      Get
         iDiskDrive = msiDiskDrive
      End Get
      Set(ByVal Value as Boolean)
         msiDiskDrive = Value
      End Set
   End Property

   ''' <summary>
   ''' One flag drives two sections: the Win32_Product list from ProductInfo, then the registry
   ''' Uninstall list from getNonMsiProducts.
   ''' </summary>
   Private msiInstalledProducts as Boolean = false
   Public Property iInstalledProducts() As Boolean
      Get
         iInstalledProducts = msiInstalledProducts
      End Get
      Set(ByVal Value as Boolean)
         msiInstalledProducts = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables the NetworkLoginInfo section, which lists account rows and leaves out those whose
   ''' Caption contains NT AUTHORITY.
   ''' </summary>
   Private msiLoginProfile as Boolean = false
   Public Property iLoginProfile() As Boolean
      Get
         iLoginProfile = msiLoginProfile
      End Get
      Set(ByVal Value as Boolean)
         msiLoginProfile = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables tAdap, which reports only adapters whose IPEnabled is TRUE.
   ''' </summary>
   Private msiNetworkAdapter as Boolean = false
   Public Property iNetworkAdapter() As Boolean
      Get
         iNetworkAdapter = msiNetworkAdapter
      End Get
      Set(ByVal Value as Boolean)
         msiNetworkAdapter = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables the OperatingSystem section.
   ''' </summary>
   Private msiOperatingSystem as Boolean = false
   Public Property iOperatingSystem() As Boolean
      Get
         iOperatingSystem = msiOperatingSystem
      End Get
      Set(ByVal Value as Boolean)
         msiOperatingSystem = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables the ProcessorInfo section, which writes one block per processor the query returns.
   ''' </summary>
   Private msiProcessorInfo as Boolean = false
   Public Property iProcessorInfo() As Boolean
      Get
         iProcessorInfo = msiProcessorInfo
      End Get
      Set(ByVal Value as Boolean)
         msiProcessorInfo = Value
      End Set
   End Property

   ''' <summary>
   ''' Enables sShares, which calls ShareAccess for every directory behind each share, so it opens
   ''' one extra connection per directory.
   ''' </summary>
   Private msiShares as Boolean = false
   Public Property iShares() As Boolean
      Get
         iShares = msiShares
      End Get
      Set(ByVal Value as Boolean)
         msiShares = Value
      End Set
   End Property


   Private Shared m_LoopCount As Integer

   Private msiTime(1) As String
   Private msiTotalCount As String
   Public Property iTotalCount() As String
      Get
         iTotalCount = msiTotalCount
      End Get
      Set(ByVal Value As String)
         msiTotalCount = Value
      End Set
   End Property

   ''' <summary>
   ''' Backing field for iprocessed. RunLookup sets it True as its last step, and nothing in the
   ''' class sets it back to False. A caller that reuses an instance and polls this flag to detect
   ''' the end of a run must clear it through the property before starting the next run.
   ''' </summary>
   Private msiprocessed as Boolean = False
   Public Property iprocessed() As Boolean
      Get
         iprocessed = msiprocessed
      End Get
      Set(ByVal Value as Boolean)
         msiprocessed = Value
      End Set
   End Property

   ''' <summary>
   ''' m_LoopCount is Shared, so each new Rpt replaces the value for every instance.
   ''' </summary>
   Public Sub New(ByVal LoopCount As Integer)
      Rpt.m_LoopCount = LoopCount
   End Sub

   ''' <summary>
   ''' Goes to RunLookup whatever id is passed.
   ''' </summary>
   Private Sub Run(ByVal id As Integer)
      ' RunLookup runs on the calling thread, so Run returns only after every enabled section has
      ' been attempted.
      RunLookup()
   End Sub

   ''' <summary>
   ''' lockEven and lockOdd are Shared, so RunEven calls across all instances run one at a time, and
   ''' likewise RunOdd calls. A RunEven and a RunOdd can still run together because they hold
   ''' different locks.
   ''' </summary>
   Private Shared ReadOnly lockEven As Object = New String("lockEvent")   '-- Even Thread

   ''' <summary>
   ''' The whole report is built inside the lock, so the caller stays blocked until RunLookup
   ''' finishes, and iprocessed is already True when this returns.
   ''' </summary>
   Public Sub RunEven()
      SyncLock lockEven
         ' The 1 passed here and the 2 in RunOdd have no effect on what runs.
         Run(1)
      End SyncLock
   End Sub

   ''' <summary>
   ''' Follows the lockEven pattern but uses a separate Shared object, so RunOdd calls queue only
   ''' behind other RunOdd calls.
   ''' </summary>
   Private Shared ReadOnly lockOdd As Object = New String("lockOdd")   '---- Odd Thread

   ''' <summary>
   ''' Public entry point paired with RunEven. Both end in the same RunLookup on this instance and
   ''' append to the same msiReturnRpt.
   ''' </summary>
   Public sub RunOdd()
      ' Held for the whole of RunLookup, as in RunEven.
      SyncLock lockOdd
         Run(2)
      End SyncLock
   End Sub

   ''' <summary>
   ''' Returns the 1-based position of the last character of sText that occurs anywhere in sChar, so
   ''' sChar is a set of characters, not a substring. Gives 0 when nothing matches or sText is
   ''' empty; "a b c" with " " gives 4.
   ''' </summary>
   Public Function LastOccurrence(sText As String, sChar As String) As Long
      ' Starts at 1 because Mid counts characters from 1.
      Dim i As Long=1
      ' Stays 0 when the loop finds no match. It is also the result for an empty sText, since the
      ' loop body never runs.
      LastOccurrence=0
      Do While i<=LEN(sText)
         ' InStr looks for the current character of sText inside sChar, so with sChar ", " both
         ' commas and spaces count as matches.
         If InStr(sChar,Mid(sText, i, 1)) > 0 then
            ' Each later match overwrites the earlier one, so the highest matching position is
            ' returned.
            LastOccurrence=i
         End If
         i=i+1
      Loop
   End Function

   ''' <summary>
   ''' Wraps s into lines no longer than TotalLineLen. Every line after the first starts with
   ''' PadLength spaces so it lines up under the value column of the caller's label. Text no longer
   ''' than TotalLineLen comes back unchanged apart from Trim.
   ''' </summary>
   Private Function SplitMe(ByVal s As String, ByVal TotalLineLen As Long, ByVal PadLength As Long) As String
      ' Runtime errors in the wrapping are skipped one statement at a time, so a failing call
      ' returns whatever text was built so far instead of raising to the section that called it.
      On Error Resume Next
      Dim LoopCount As Long
      Dim MyLen As Long
      Dim sLine As String
      Dim rLine As String
      Dim retText As String
      Dim CutPoint As String
      Dim plenx As String
      Dim Cut As Long

      MyLen = Len(s)
      CutPoint = ""
      sLine = ""
      ' rLine holds the text still to be placed. Each pass removes the line just emitted from its
      ' front.
      rLine = s
      ' A one-space seed for the indent: " ".PadLeft(5, " ") gives five spaces. PadLeft never
      ' shortens, so a PadLength of 0 or 1 still indents by one space.
      plenx = " "
      ' LoopCount tracks roughly how many characters have been placed, plus one. The loop test
      ' compares what remains against TotalLineLen.
      LoopCount = 1
      Cut = 0
      ' Only text strictly longer than TotalLineLen is wrapped, so a string of exactly
      ' TotalLineLen characters goes to the Else branch.
      If MyLen > TotalLineLen Then
         ' Each pass takes the next TotalLineLen characters. If their last space is at or past
         ' TotalLineLen - 15, the line breaks at that space; otherwise it is cut hard at
         ' TotalLineLen. Example with 35: "1073741824 Bytes / 1048576 KB / 1024 MB / 1 Gigs" is 48
         ' characters and its last space in the first 35 is at 32. So line one is "1073741824
         ' Bytes / 1048576 KB /", and "1024 MB / 1 Gigs" follows after 33 spaces.
         Do While LoopCount <= MyLen And (MyLen - LoopCount) > TotalLineLen
            ' CutPoint is the next candidate line: at most TotalLineLen characters from the front
            ' of rLine.
            CutPoint = Mid(rLine, 1, TotalLineLen)
            ' A slice with no space gives 0 here, which is below the threshold and forces a hard
            ' cut.
            Cut = LastOccurrence(CutPoint, " ")
            ' The threshold keeps a break from leaving a very short line. With TotalLineLen 80 the
            ' space must be at position 65 or later; with 45, at 30 or later; with 35, at 20 or
            ' later.
            If Cut < TotalLineLen - 15 Then
               ' Hard cut. Trim removes spaces only at the ends of this slice, and a word split at
               ' the cut continues at the start of the next line.
               retText = retText + plenx.PadLeft(PadLength, " ") + Trim(CutPoint) + vbCrLf
               ' Example with TotalLineLen 45 and a 60-character string with no spaces: this line
               ' emits characters 1-45 and rLine keeps 46-60. LoopCount becomes 46, and 60 - 46 is
               ' 14, which is not above 45, so the loop ends. The last 15 characters then form the
               ' final line.
               rLine = Mid$(rLine, TotalLineLen + 1)
               ' Setting Cut to the full width makes LoopCount below advance by the whole slice on
               ' a hard cut.
               Cut = TotalLineLen
            Else
               ' Soft break: only the characters up to and including the space are emitted, and
               ' Trim drops that trailing space.
               retText = retText + plenx.PadLeft(PadLength, " ") + Trim(Mid(CutPoint, 1, Cut)) + vbCrLf
               ' The carried remainder starts at the space itself, and Trim drops it later, so no
               ' letter of the next word is lost.
               rLine = Mid(CutPoint, Cut) + Mid(rLine, TotalLineLen + 1)
            End If
            ' On a soft break LoopCount advances by Cut, the position of the space. In the
            ' 35-column example it moves from 1 to 33, and 48 - 33 is 15, so the loop stops after
            ' one pass.
            LoopCount = LoopCount + Cut
         Loop
         ' Whatever is left after the loop becomes the last line; Strcomp > 0 means it is not
         ' blank.
         If Strcomp(Trim(rLine), "") > 0 Then
            ' The last line gets the same indent but no trailing vbCrLf, so each caller adds its
            ' own line end.
            retText = retText & plenx.PadLeft(PadLength, " ") & Trim(rLine)
         End If
      Else
         ' Short text is returned as given; only the final Trim below touches it.
         retText = s
      End If
      ' This also strips the padding in front of the first line, since the caller's label already
      ' stands there. VB Trim removes spaces only, so a trailing vbCrLf in s survives.
      retText = Trim(retText)
      SplitMe = retText
   End Function


   ''' <summary>
   ''' Appends one section per enabled flag to msiReturnRpt in a fixed order, each after two line
   ''' breaks. msiReturnRpt is not cleared here, so a second run on the same instance adds to the
   ''' earlier text.
   ''' </summary>
   Private Function RunLookup()
      ' Each section function also has its own error trap, so a failing WMI call usually yields a
      ' shorter section. This trap covers errors in the concatenations made here.
      On Error Resume Next

      ' Cleared first so a poller does not see the previous run's last status while the new run
      ' starts.
      msiWorkingON = ""

      If msiBios = True Then
         ' msiWorkingON is set before each section so a caller polling iWorkingON can show which
         ' part is running.
         msiWorkingON = "Retrieving Bios information please wait...."
         ' Sections are joined in the order of these blocks, Bios first and Shares last, whatever
         ' order the caller set the flags in.
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & GetBio()
      End If

      If msiDiskDrive = True Then
         msiWorkingON = "Retrieving Disk Drive information please wait...."
         ' Every section is appended after a pair of vbCrLf, so the pair is added even when the
         ' section function returns an empty string.
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & diskdrive()
      End If

      If msiInstalledProducts = True Then
         msiWorkingON = "Retrieving MSI Installed Products information please wait...."
         ' ProductInfo reads the connection fields itself, like most sections here.
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & ProductInfo() & vbCrLf
         msiWorkingON = "Retrieving Other Installed Products information please wait...."
         ' No line-break pair here: ProductInfo's text already got a trailing vbCrLf, and
         ' getNonMsiProducts starts its header with one.
         msiReturnRpt = msiReturnRpt & getNonMsiProducts(msiStrComputer, msiStrU, msiStrP)
      End If

      If msiLoginProfile = True Then
         msiWorkingON = "Retrieving Login profiles information please wait...."
         ' The login section's header has no leading line break, so the pair added here is its
         ' only separation from the previous section.
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & NetworkLoginInfo()
      End If

      If msiNetworkAdapter = True Then
         msiWorkingON = "Retrieving network adapter information please wait...."
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & tAdap()
      End If

      If msiOperatingSystem = True Then
         msiWorkingON = "Retrieving Operating System information please wait...."
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & OperatingSystem()
      End If

      If msiProcessorInfo = True Then
         msiWorkingON = "Retrieving processor information please wait...."
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & ProcessorInfo()
      End If

      If msiShares = True Then
         msiWorkingON = "Retrieving share information please wait...."
         ' While this section runs, sShares replaces the status set here with a per-share message,
         ' so iWorkingON changes several times within it.
         msiReturnRpt = msiReturnRpt & vbCrLf & vbCrLf & sShares()
      End If

      ' iprocessed is set last, after msiWorkingON is cleared, so it marks that every enabled
      ' section has been attempted. Under On Error Resume Next a failing section does not stop
      ' this.
      msiWorkingON=""
      ' Set through the property. This is the signal callers poll for, and it is raised even when
      ' every section failed.
      iprocessed=True
   End Function

   ''' <summary>
   ''' Password sent with iStrU on every connection when iUsedLocalAcct is False. It is held as a
   ''' plain String for the object's lifetime.
   ''' </summary>
   Private msiStrP As String = ""
   Public Property iStrP() As String
      Get
         iStrP = msiStrP
      End Get
      Set(ByVal Value As String)
         msiStrP = Value
      End Set
   End Property

   ''' <summary>
   ''' Target computer name. It is placed between "\\" and "\root\cimv2" in ManagementScope paths
   ''' and passed as the server argument to SWbemLocator.ConnectServer.
   ''' </summary>
   Private msiStrComputer As String = ""
   Public Property iStrComputer() As String
      Get
         iStrComputer = msiStrComputer
      End Get
      Set(ByVal Value As String)
         msiStrComputer = Value
      End Set
   End Property

   ''' <summary>
   ''' User name paired with iStrP; ignored when iUsedLocalAcct is True.
   ''' </summary>
   Private msiStrU As String = ""
   Public Property iStrU() As String
      Get
         iStrU = msiStrU
      End Get
      Set(ByVal Value As String)
         msiStrU = Value
      End Set
   End Property

   ''' <summary>
   ''' When True, every connection omits iStrU and iStrP and runs as the current login with
   ''' impersonation. When False, both are sent.
   ''' </summary>
   Private msiUsedLocalAcct as Boolean = False
   ''' <summary>
   ''' Each section reads the flag again as it connects, so a change during a run affects only the
   ''' sections that connect after it.
   ''' </summary>
   Public Property iUsedLocalAcct() As Boolean
      Get
         iUsedLocalAcct = msiUsedLocalAcct
      End Get
      Set(ByVal Value As Boolean)
         msiUsedLocalAcct = Value
      End Set
   End Property

   ''' <summary>
   ''' Lists entries from the Uninstall key under HKLM, read through StdRegProv in root\default.
   ''' Numbering starts again at 1, separate from the MSI list in ProductInfo.
   ''' </summary>
   Private Function getNonMsiProducts(ByVal strComputer As String, ByVal strUser As String, ByVal strPassword As String) As String
      ' Errors are skipped here, so a failed connection or registry call does not raise to
      ' RunLookup.
      On Error Resume Next
      Dim retData As String = ""
      Dim data As String
      Dim tempName As String
      Dim ProductCount As Long
      Dim objShell
      Dim sKeyPath As String
      Dim objReg
      Dim objWMIService2
      Dim objLocator
      Dim tempVersion
      Dim vValue1 As String
      Dim vValue
      Dim sVersion As String
      Dim oKey
      Dim arSubKeys() As Object
      Dim arValueNames() As Object
      Dim retNames As String
      Dim v
      Dim oSubKey
      ' Hive handle passed as the first argument to every StdRegProv call in this method.
      Const HKLM = &H80000002

      retNames = ""
      ' A late-bound scripting locator is used here rather than System.Management, so the registry
      ' provider's methods are resolved at run time through COM.
      objLocator = CreateObject("WbemScripting.SWbemLocator")
      If (msiUsedLocalAcct <> True) Then
         ' Credentials go straight to ConnectServer; root\default is the namespace from which
         ' StdRegProv is fetched.
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\default", strUser, strPassword)
      Else
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\default")

         ' On this path impersonation is set on the service after connecting; the credential path
         ' sets none.
         objWMIService2.Security_.ImpersonationLevel = 3
      End If

      ' Get returns the StdRegProv class object, whose EnumKey, EnumValues and GetStringValue
      ' methods are called below.
      objReg = objWMIService2.Get("StdRegProv")

      sKeyPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"
      ' EnumKey fills arSubKeys by reference with the subkey names under sKeyPath. Each name is
      ' appended to sKeyPath, which already ends in a backslash.
      objReg.EnumKey(HKLM, sKeyPath, arSubKeys)
      ' Numbering is per call and counts only the entries actually written, so skipped or
      ' duplicate names leave no gaps.
      ProductCount = 1
      data = ""
      ' The header starts with vbCrLf, which supplies the line break that RunLookup does not add
      ' before this section.
      data = data & vbCrLf & "------------ Other Installed Products ------------ " & vbCrLf

      ' Starts empty on each call, so names are deduplicated only within one listing.
      tempName = ""
      For Each oSubKey In arSubKeys
         ' Reset per subkey so a name from the previous subkey never carries over into this one.
         vValue1 = ""
         tempVersion = ""
         ' EnumValues fills arValueNames by reference with this subkey's value names. The loop
         ' below looks only for DisplayName and DisplayVersion among them.
         objReg.EnumValues(HKLM, sKeyPath & oSubKey, arValueNames)
         ' A subkey whose values cannot be enumerated is skipped, leaving vValue1 empty.
         If Not IsNothing(arValueNames) Then
            For Each v In arValueNames
               ' vValue is cleared only when a DisplayName is found. That is also the only way
               ' vValue1 becomes non-empty, so each listed entry starts from an empty buffer.
               If v = "DisplayName" Then
                  vValue = ""
                  sVersion = ""
                  ' GetStringValue writes the value into vValue1 by reference.
                  objReg.GetStringValue(HKLM, sKeyPath & oSubKey, "DisplayName", vValue1)
               End If
               ' sVersion is reset around each value name so a version read for one name is never
               ' taken for another. tempVersion keeps the accepted one for this subkey.
               sVersion = ""
               If v = "DisplayVersion" Then
                  objReg.GetStringValue(HKLM, sKeyPath & oSubKey, "DisplayVersion", sVersion)
                  ' A blank version string is ignored, so tempVersion stays empty and no Version
                  ' text is added for this subkey.
                  If Not (Strcomp(Trim(sVersion), "") = 0) And Not IsDBNull(sVersion) Then
                     tempVersion = sVersion
                  End If
               End If
               sVersion = ""
            Next v
         End If

         ' A subkey without a non-blank DisplayName, such as one holding only a version, produces
         ' no line and uses no number.
         If StrComp(Trim(vValue1), "") <> 0 Then
            ' A name is skipped if it equals, ignoring case, an earlier name in tempName, which
            ' holds each earlier name between line feeds. After "Tool Suite", a later "Tool" is
            ' still listed.
            If (InStr(tempName, vbLf & Trim(vValue1) & vbLf, CompareMethod.Text) <= 0) Then
               ' Names are stored trimmed, so "Tool " and "Tool" count as the same entry.
               tempName = tempName & vbLf & Trim(vValue1) & vbLf
               ' The Do ... Loop Until 1 = 1 body runs exactly once.
               Do
                  ' Example: with ProductCount 3, name Tool and version 2.0, the entry reads "3.
                  ' Tool   Version: 2.0" followed by vbCrLf.
                  vValue = vValue & ProductCount & ".  "
                  vValue = vValue & vValue1
                  If Not IsNothing(tempVersion) Then
                     If (Strcomp(Trim(tempVersion), "") <> 0) And Not IsDBNull(tempVersion) Then
                        vValue = vValue & Space(3) & "Version: "
                        vValue = vValue & Trim(tempVersion)
                     End If
                  End If
                  vValue = vValue & vbCrLf

                  ' Entries longer than 80 characters wrap with a 5-space indent. The trailing
                  ' vbCrLf is kept because Trim removes spaces only.
                  data = data & SplitMe(vValue, 80, 5)
                  ' Advances only when an entry is written.
                  ProductCount = ProductCount + 1
               Loop Until 1 = 1
            End If
         End If

      Next
      retData = data

      objWMIService2 = Nothing
      objReg = Nothing
      objLocator = Nothing
      ' The text begins with the header even when no entry is found.
      getNonMsiProducts = retData
   End Function

   Private Function sShares() As String
      On Error Resume Next
      Dim objWMIService
      Dim objItem As ManagementObject
      Dim colItems As ManagementObjectCollection
      Dim colItems2 As ManagementObjectCollection
      Dim objWMIService2
      Dim strQuery As String
      Dim oItem2 As ManagementObject
      Dim strMsg As String
      Dim oConn As ConnectionOptions
      Dim oScope As ManagementScope
      Dim objQuery1 As ObjectQuery
      Dim objQuery2 As ObjectQuery
      Dim oSearcher As ManagementObjectSearcher
      Dim oSearcher2 As ManagementObjectSearcher
      Dim GppInfo As String

      ' Collects the section text. A share adds lines only through the inner loop below.
      strMsg = ""
      ' The outer loop lists every Win32_Share instance the query returns.
      strQuery = "Select * From Win32_Share"
      oConn = New ConnectionOptions
      ' Credentials go with AuthenticationLevel.Call; the current-login path sets only
      ' Impersonate. The other WMI sections repeat this pattern.
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      ' The scope path is "\\" + computer + "\root\cimv2". The same scope object serves both the
      ' share query and each associator query.
      oScope = New ManagementScope("\\" & msiStrComputer & "\root\cimv2", oConn)
      ' Connecting once here lets every later search reuse the open scope.
      oScope.Connect()
      objQuery1 = New ObjectQuery(strQuery)
      oSearcher = New System.Management.ManagementObjectSearcher(oScope, objQuery1)
      colItems = oSearcher.Get
      ' += on a String appends, as & does elsewhere.
      strMsg += vbCrLf & "------------- Network Share Configuration --------------" & vbCrLf
      Dim strAsso As String
      ' One outer pass per share. A share whose associator query returns no directory adds no
      ' lines.
      For Each objItem In colItems
         ' Single quotes in the share name are escaped with a backslash for the WQL string, so
         ' Data's becomes Win32_Share.Name='Data\'s'.
         strAsso = "Associators of {Win32_Share.Name='" & Replace(objItem("Name").ToString(), "'", "\'") & "'}  " & _
         "Where AssocClass=Win32_ShareToDirectory"
         ' Each share gets its own query and searcher on the shared scope.
         objQuery2 = New ObjectQuery(strAsso)
         oSearcher2 = New System.Management.ManagementObjectSearcher(oScope, objQuery2)
         colItems2 = oSearcher2.Get
         ' Lines are written only inside this loop, so a share with no associated directory adds
         ' nothing to the report. ShareAccess receives the directory's Name, not the share name.
         For Each oItem2 In colItems2
            ' The status names the share, replacing RunLookup's generic share message.
            msiWorkingON = "Retrieving share information...Found " & objItem("Name").ToString() & " please wait...."
            strMsg = strMsg & "NetworkShareName.." & objItem("Name").ToString() & vbCrLf
            ' ShareAccess returns a multi-line block that ends in a row of asterisks and vbCrLf,
            ' so the next share name starts on a new line.
            strMsg = strMsg & ShareAccess(msiStrComputer, oItem2("Name").ToString())
         Next
         ' The per-share objects are released before the next iteration creates new ones.
         oSearcher2 = Nothing
         oItem2 = Nothing
         colItems2 = Nothing
      Next
      objItem = Nothing
      colItems = Nothing
      oSearcher = Nothing
      oConn = Nothing
      oScope = Nothing
      sShares = strMsg
   End Function

   ''' <summary>
   ''' Maps a DACL access-right key name to a display label. Names without a case, such as
   ''' SYNCHRONIZE, return an empty string.
   ''' </summary>
   Private Function NameReverseLookup(ByVal s As String) As String
      On Error Resume Next
      Dim retStr As String
      retStr = ""
      ' The cases match the key names that ShareAccess stores in DACLpart.
      Select Case s
         Case "FILE_TRAVERSE"
            retStr = "TRAVERSE FOLDER / EXECUTE FILE"
            Return retStr
         Case "FILE_LIST_DIRECTORY"
            retStr = "LIST FOLDER / READ DATA"
            Return retStr
         Case "FILE_READ_ATTRIBUTES"
            retStr = "READ ATTRIBUTES"
            Return retStr
         Case "FILE_READ_EA"
            retStr = "READ EXTENDED ATTRIBUTES"
            Return retStr
         Case "FILE_ADD_FILE"
            retStr = "CREATE FILES / WRITE DATA"
            Return retStr
         Case "FILE_ADD_SUBDIRECTORY"
            retStr = "CREATE FOLDERS / APPEND DATA"
            Return retStr
         Case "FILE_WRITE_ATTRIBUTES"
            retStr = "WRITE ATTRIBUTES"
            Return retStr
         Case "FILE_WRITE_EA"
            retStr = "WRITE EXTENDED ATTRIBUTES"
            Return retStr
         Case "FILE_DELETE_CHILD"
            retStr = "DELETE SUBFOLDERS AND FILES"
            Return retStr
         Case "DELETE"
            retStr = "DELETE"
            Return retStr
         Case "READ_CONTROL"
            retStr = "READ PERMISSION"
            Return retStr
         Case "WRITE_DAC"
            retStr = "CHANGE PERMISSION"
            Return retStr
         Case "WRITE_OWNER"
            ' This last case has no Return, but it falls through to the assignment below and
            ' returns the same label.
            retStr = "TAKE OWNERSHIP"
      End Select
      ' Reached for WRITE_OWNER and for any name without a case, which gets "".
      NameReverseLookup = retStr
   End Function

   ''' <summary>
   ''' Returns a text block for one folder path: descriptor settings, owner, control flags, then
   ''' each DACL and SACL entry, closed by a row of asterisks. The dictionaries below map flag names
   ''' to bit values, and their insertion order is the print order.
   ''' </summary>
   Private Function ShareAccess(ByVal strComputer As String, ByVal strFolder As String) As String
      On Error Resume Next
      Dim strMsg_NotUsed
      Dim objControlFlag
      Dim objItemOwner
      Dim objItem
      Dim SD
      Dim objDACLItem
      Dim objSACLItem
      Dim objOwner
      Dim objTrustee
      Dim objFile
      Dim objWMIService
      Dim Item_Key
      Dim PermissionLevel As Integer
      Dim blnFirstLine
      Dim k
      Dim Item
      Dim DACLpart
      Dim SACLpart
      Dim AceFlagPart
      Dim ACEPartsOfInterest
      Dim AceTypes
      Dim blnPrint As Boolean = False
      Dim objLocator
      Dim objWMIService2
      Dim msg As String

      ' Scripting.Dictionary is created through COM. Its keys are flag names and its items are
      ' their bit values, which are tested with And against the descriptor below.
      objControlFlag = CreateObject("Scripting.Dictionary")
      objControlFlag.Add("SE_OWNER_DEFAULTED", 1)
      objControlFlag.Add("SE_GROUP_DEFAULTED", 2)
      objControlFlag.Add("SE_DACL_PRESENT", 4)
      objControlFlag.Add("SE_DACL_DEFAULTED", 8)
      objControlFlag.Add("SE_SACL_PRESENT", 16)
      objControlFlag.Add("SE_SACL_DEFAULTED", 32)
      objControlFlag.Add("SE_DACL_AUTO_INHERIT_REQ", 256)
      objControlFlag.Add("SE_SACL_AUTO_INHERIT_REQ", 512)
      objControlFlag.Add("SE_DACL_AUTO_INHERITED", 1024)
      objControlFlag.Add("SE_SACL_AUTO_INHERITED", 2048)
      objControlFlag.Add("SE_DACL_PROTECTED", 4096)
      objControlFlag.Add("SE_SACL_PROTECTED", 8192)
      objControlFlag.Add("SE_SELF_RELATIVE", 32768)

      ' Access-right bits tested against each ACE's AccessMask. Both the DACL and the SACL
      ' listings use them.
      DACLpart = CreateObject("Scripting.Dictionary")
      DACLpart.Add("FILE_LIST_DIRECTORY", 1)
      DACLpart.Add("FILE_ADD_FILE", 2)
      DACLpart.Add("FILE_ADD_SUBDIRECTORY", 4)
      DACLpart.Add("FILE_READ_EA", 8)
      DACLpart.Add("FILE_WRITE_EA", 16)
      DACLpart.Add("FILE_TRAVERSE", 32)
      DACLpart.Add("FILE_DELETE_CHILD", 64)
      DACLpart.Add("FILE_READ_ATTRIBUTES", 128)
      DACLpart.Add("FILE_WRITE_ATTRIBUTES", 256)

      DACLpart.Add("DELETE", 65536)
      DACLpart.Add("READ_CONTROL", 131072)
      DACLpart.Add("WRITE_DAC", 262144)
      DACLpart.Add("WRITE_OWNER", 524288)
      ' SYNCHRONIZE has no NameReverseLookup label. In the DACL listing a mask with this bit adds
      ' a line of 22 spaces, or the bare "File/FolderAccess.." label if it is the first right
      ' found.
      DACLpart.Add("SYNCHRONIZE", 1048576)

      ' ACE flag bits. The DACL listing checks only INHERITED_ACE, while the SACL listing prints
      ' every flag that is set.
      AceFlagPart = CreateObject("Scripting.Dictionary")
      AceFlagPart.Add("OBJECT_INHERIT_ACE", 1)
      AceFlagPart.Add("CONTAINER_INHERIT_ACE", 2)
      AceFlagPart.Add("NO_PROPAGATE_INHERIT_ACE", 4)
      AceFlagPart.Add("INHERIT_ONLY_ACE", 8)
      AceFlagPart.Add("INHERITED_ACE", 16)
      AceFlagPart.Add("SUCCESSFUL_ACCESS_ACE_FLAG", 32)
      AceFlagPart.Add("FAILED_ACCESS_ACE_FLAG", 64)

      ' Keyed by the ACE type number, the reverse of the other dictionaries, which are keyed by
      ' name.
      AceTypes = CreateObject("Scripting.Dictionary")
      AceTypes.Add(0, "Access Allowed")
      AceTypes.Add(1, "Access Denied")
      AceTypes.Add(2, "Audit")

      msg = ""
      ' A late-bound locator, as in the registry section, opened anew for every folder this method
      ' is called for.
      objLocator = CreateObject("WbemScripting.SWbemLocator")
      ' Impersonation level 3 (impersonate) is set on the locator before connecting, on both the
      ' credential and the current-login path.
      objLocator.Security_.ImpersonationLevel = 3
      If (msiUsedLocalAcct <> True) Then
         ' Credentials go to ConnectServer when iUsedLocalAcct is False. Both paths keep the
         ' impersonation level set on the locator above.
         objWMIService2 = objLocator.ConnectServer(msiStrComputer, "root\cimv2", msiStrU, msiStrP)
      Else
         objWMIService2 = objLocator.ConnectServer(msiStrComputer, "root\cimv2")
      End If
      ' The folder path is embedded in a WMI object path, so backslashes are doubled and single
      ' quotes escaped: C:\Data's becomes Path='C:\\Data\'s'.
      SD = objWMIService2.Get("Win32_LogicalFileSecuritySetting.Path='" & Replace(Replace(strFolder, "\", "\\"), "'", "\'") & "'")
      msg = msg & vbCrLf & "     File Security Settings     "
      msg = msg & vbCrLf & "================================="
      ' These lines come from the security-setting object itself. The owner, flags and ACEs below
      ' come from the descriptor fetched next.
      msg = msg & vbCrLf & "Caption:          " & SD.Caption
      msg = msg & vbCrLf & "ControlFlags:     " & SD.ControlFlags
      msg = msg & vbCrLf & "Description:      " & SD.Description
      msg = msg & vbCrLf & "OwnerPermissions: " & SD.OwnerPermissions
      msg = msg & vbCrLf & "Path:             " & SD.Path
      msg = msg & vbCrLf & "SettingID:        " & SD.SettingID
      msg = msg & vbCrLf
      ' GetSecurityDescriptor fills objItem by reference. Every owner, flag and ACE line below
      ' reads from objItem.
      strMsg_NotUsed = SD.GetSecurityDescriptor(objItem)
      ' The owner trustee's Name, SIDString and Domain are printed in the lines below.
      objItemOwner = objItem.Owner
      msg = msg & vbCrLf & "     Security Owner"
      msg = msg & vbCrLf & "------------------------"
      msg = msg & vbCrLf & "Owner Name:      " & objItemOwner.Name
      msg = msg & vbCrLf & "Owner SIDString: " & objItemOwner.SIDString
      msg = msg & vbCrLf & "Owner Domain:    " & objItemOwner.Domain

      ' Shared flag for indenting continuation lines. It is reset before each list that uses it.
      blnFirstLine = True
      ' Scripting.Dictionary enumerates keys in the order they were added, so flags print in that
      ' order. A flag matches when And gives a nonzero result. For ControlFlags 32772 (32768 + 4)
      ' this prints SE_DACL_PRESENT, then SE_SELF_RELATIVE.
      For Each k In objControlFlag.Keys
         ' Numeric And yields the shared bits, and a nonzero result counts as True in the If.
         If objControlFlag(k) And objItem.ControlFlags Then
            ' The first matching flag gets the label. Later ones are indented 17 spaces to sit
            ' under it.
            If blnFirstLine = True Then
               msg = msg & vbCrLf & "ControlFlags....." & k
               blnFirstLine = False
            Else
               msg = msg & vbCrLf & Space(17) & k
            End If
         End If
      Next

      msg = msg & vbCrLf
      ' The DACL block is printed only when the SE_DACL_PRESENT bit (4) is set in the descriptor's
      ' ControlFlags.
      If objControlFlag("SE_DACL_PRESENT") And objItem.ControlFlags Then
         objDACLItem = objItem.DACL
         msg = msg & vbCrLf & "     DACL Contents          "
         msg = msg & vbCrLf & "---------------------------------"
         ' ACE numbering starts at 1 for the DACL and starts at 1 again for the SACL.
         Item_Key = 1
         For Each Item In objDACLItem
            ' Reset per ACE so each ACE's summary depends only on its own mask.
            PermissionLevel = 0
            objTrustee = Item.Trustee
            ' The number prefix starts this first line; the lines after it use a three-space
            ' indent instead.
            msg = msg & vbCrLf & Item_Key & ". Trustee Name:      " & objTrustee.Name
            msg = msg & vbCrLf & Space(3) & "Trustee Domain:    " & objTrustee.Domain
            msg = msg & vbCrLf & Space(3) & "Trustee SIDString: " & objTrustee.SIDString
            ' AceTypes holds only 0, 1 and 2, so any other type prints nothing after the label.
            msg = msg & vbCrLf & Space(3) & "AceType:           " & AceTypes(Item.AceType)
            blnFirstLine = True
            ' The 3-space indent plus "File/FolderAccess.." is 22 characters wide, so continuation
            ' names use Space(22).
            For Each k In DACLpart.Keys
               If DACLpart(k) And Item.AccessMask Then
                  If blnFirstLine = True And Not k = "FULL CONTROL" Then
                     ' The key is shown through NameReverseLookup, so FILE_LIST_DIRECTORY prints
                     ' as LIST FOLDER / READ DATA.
                     msg = msg & vbCrLf & Space(3) & "File/FolderAccess.." & NameReverseLookup(k)
                     blnFirstLine = False
                  Else
                     If k <> "FULL CONTROL" Then
                        msg = msg & vbCrLf & Space(22) & NameReverseLookup(k)
                     End If
                  End If
                  ' PermissionLevel ends up holding the widest right: FILE_TRAVERSE, enumerated after
                  ' FILE_ADD_FILE, does not lower it. Example: mask 34 (FILE_ADD_FILE 2 +
                  ' FILE_TRAVERSE 32) sets 3, so the summary reads READ & EXECUTE with WRITE.
                  If k = "FILE_LIST_DIRECTORY" Then
                     ' FILE_LIST_DIRECTORY is the first key enumerated, so this assignment always
                     ' runs before any other key can raise the level.
                     PermissionLevel = 1
                  End If

                  ' Example: mask 33 (1 + 32) sets 1, then 2, giving READ & EXECUTE.
                  If k = "FILE_TRAVERSE" And PermissionLevel < 2 Then
                     PermissionLevel = 2
                  End If

                  If k = "FILE_ADD_FILE" Then
                     PermissionLevel = 3
                  End If

                  ' Example: mask 65537 (DELETE 65536 + FILE_LIST_DIRECTORY 1) ends at 4 and
                  ' prints MODIFY.
                  If k = "DELETE" Then
                     PermissionLevel = 4
                  End If

                  ' Either owner-level right sets 5 and the FULL CONTROL summary, whatever other
                  ' bits are set, because no later key sets a level.
                  If k = "WRITE_DAC" Or k = "WRITE_OWNER" Then
                     PermissionLevel = 5
                  End If
               End If
            Next
            ' Each block sets PermissionLevel back to 0, so at most one Permissions summary prints per
            ' ACE.
            If PermissionLevel > 0 Then
               If PermissionLevel = 1 Then
                  ' Each summary prints the chosen label first and then, at the 22-space indent,
                  ' every label it includes.
                  msg = msg & vbCrLf & Space(3) & "Permissions........READ"
                  PermissionLevel = 0
               End If
               If PermissionLevel = 2 Then

                  msg = msg & vbCrLf & Space(3) & "Permissions........READ & EXECUTE"
                  msg = msg & vbCrLf & Space(22) & "LIST FOLDER CONTENTS"
                  msg = msg & vbCrLf & Space(22) & "READ"
                  PermissionLevel = 0
               End If

               If PermissionLevel = 3 Then

                  msg = msg & vbCrLf & Space(3) & "Permissions........READ & EXECUTE"
                  msg = msg & vbCrLf & Space(22) & "LIST FOLDER CONTENTS"
                  msg = msg & vbCrLf & Space(22) & "READ"
                  msg = msg & vbCrLf & Space(22) & "WRITE"
                  PermissionLevel = 0
               End If

               If PermissionLevel = 4 Then

                  msg = msg & vbCrLf & Space(3) & "Permissions........MODIFY"
                  msg = msg & vbCrLf & Space(22) & "READ & EXECUTE"
                  msg = msg & vbCrLf & Space(22) & "LIST FOLDER CONTENTS"
                  msg = msg & vbCrLf & Space(22) & "READ"
                  msg = msg & vbCrLf & Space(22) & "WRITE"
                  PermissionLevel = 0
               End If


               If PermissionLevel = 5 Then

                  msg = msg & vbCrLf & Space(3) & "Permissions........FULL CONTROL"
                  msg = msg & vbCrLf & Space(22) & "MODIFY"
                  msg = msg & vbCrLf & Space(22) & "READ & EXECUTE"
                  msg = msg & vbCrLf & Space(22) & "LIST FOLDER CONTENTS"
                  msg = msg & vbCrLf & Space(22) & "READ"
                  msg = msg & vbCrLf & Space(22) & "WRITE"
                  PermissionLevel = 0
               End If
            End If

            blnFirstLine = True
            ' Reset per ACE so one inherited ACE does not mark the next one as inherited.
            blnPrint = False
            ' Only INHERITED_ACE (16) decides the Inheritance line. AceFlags 19 (16 + 2 + 1)
            ' prints YES; AceFlags 3 prints NO.
            For Each k In AceFlagPart.Keys
               If AceFlagPart(k) And Item.AceFlags Then
                  If k = "INHERITED_ACE" Then
                     blnPrint = True
                  End If
               End If
            Next

            If blnPrint = True Then
               msg = msg & vbCrLf & Space(3) & "Inheritance........YES " & _
                     "INHERITED"
            Else
               msg = msg & vbCrLf & Space(3) & "Inheritance........NO " & _
                     "INHERITANCE"
            End If

            ' A blank line separates consecutive ACEs.
            msg = msg & vbCrLf
            Item_Key = Item_Key + 1
         Next
      End If
      ' SACL entries print the raw mask and flag key names rather than the NameReverseLookup
      ' wording used for the DACL.
      If objControlFlag("SE_SACL_PRESENT") And objItem.ControlFlags Then
         ' The SACL block is printed only when the SE_SACL_PRESENT bit (16) is set.
         objSACLItem = objItem.SACL
         msg = msg & vbCrLf & "     SACL Contents           "
         msg = msg & vbCrLf & "---------------------------------"
         Item_Key = 1
         For Each Item In objSACLItem
            objTrustee = Item.Trustee
            msg = msg & vbCrLf & Item_Key & ". Trustee Name:      " & objTrustee.Name
            msg = msg & vbCrLf & Space(3) & "Trustee Domain:    " & objTrustee.Domain
            msg = msg & vbCrLf & Space(3) & "Trustee SIDString: " & objTrustee.SIDString
            ' Uses the same type lookup as the DACL entries.
            msg = msg & vbCrLf & Space(3) & "AceType:           " & AceTypes(Item.AceType)
            blnFirstLine = True
            ' The SACL mask is tested against the DACL right names, which are printed as raw keys,
            ' with the first one labelled AccessMask.
            For Each k In DACLpart.Keys
               If DACLpart(k) And Item.AccessMask Then
                  If blnFirstLine = True Then
                     msg = msg & vbCrLf & Space(3) & "AccessMask........." & k
                     blnFirstLine = False
                  Else
                     msg = msg & vbCrLf & Space(22) & k
                  End If
               End If
            Next
            blnFirstLine = True
            ' Unlike the DACL block, this prints every set flag by name. For example, AceFlags 66
            ' gives CONTAINER_INHERIT_ACE, then FAILED_ACCESS_ACE_FLAG.
            For Each k In AceFlagPart.Keys
               If AceFlagPart(k) And Item.AceFlags Then
                  If blnFirstLine = True Then
                     msg = msg & vbCrLf & Space(3) & "AceFlags..........." & k
                     blnFirstLine = False
                  Else
                     msg = msg & vbCrLf & Space(22) & k
                  End If
               End If
            Next
            msg = msg & vbCrLf
            Item_Key = Item_Key + 1
         Next
      End If
      ' The closing row has no leading vbCrLf. It follows the vbCrLf that ends the last ACE or the
      ' flag lines.
      msg = msg & "*************************************************************************" & vbCrLf
      ShareAccess = msg
      SD = Nothing
      objWMIService2 = Nothing
      objLocator = Nothing
   End Function

   Private Function OperatingSystem() As String
      On Error Resume Next
      Dim objWMIService
      Dim objItem
      Dim colItems
      Dim tMsg As String
      Dim strComputer As String
      Dim oConn As ConnectionOptions
      Dim oScope As ManagementScope
      Dim objQuery As ObjectQuery

      ' Copy of the target name, used only in the scope path.
      strComputer = msiStrComputer

      tMsg = ""
      ' Uses the same credential choice as sShares.
      oConn = New ConnectionOptions
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      oScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oConn)
      oScope.Connect()
      objQuery = New ObjectQuery("Select  *  from  Win32_OperatingSystem")
      ' colItems holds the searcher itself; its Get runs the query when the For Each starts.
      colItems = New System.Management.ManagementObjectSearcher(oScope, objQuery)
      For Each objItem In colItems.Get
         ' The header is repeated for each instance the query returns.
         tMsg = tMsg & vbCrLf & "--------------- Operating System Configuration ---------------" & vbCrLf
         ' Name holds three parts joined by "|". "|\" is replaced first, so the pipe before the
         ' partition device path becomes the Partion label; the remaining pipe then becomes
         ' Install Directory. Example: "X|C:\WINDOWS|\Device\Harddisk0\Partition1" prints X, then
         ' Install Directory: C:\WINDOWS, then Partion: Device\Harddisk0\Partition1. Swapping the
         ' two Replace calls would label both parts Install Directory.
         tMsg = tMsg & "Name:              " & Replace(Replace(objItem.Item("Name").ToString(), "|\", vbCrLf & "Partion:           "), "|", vbCrLf & "Install Directory: ") & vbCrLf
         tMsg = tMsg & "Caption:           " & Trim(objItem.Item("Caption").ToString()) & vbCrLf
         tMsg = tMsg & "CurrentTimeZone:   " & Trim(objItem.Item("CurrentTimeZone").ToString()) & vbCrLf
         ' WMI datetime strings begin yyyymmddHHMMSS. Characters 5-6, 7-8 and 1-4 give month, day
         ' and year, and 9-14 give the time, so output reads MM/DD/YYYY hh:mm:ss. The fraction and
         ' UTC offset are dropped.
         tMsg = tMsg & "LastBootUpTime:    " & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 5, 2) & "/" & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 7, 2) & "/" & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 1, 4) & " " & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 9, 2) & ":" & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 11, 2) & ":" & Mid(Trim(objItem.Item("LastBootUpTime").ToString()), 13, 2) & vbCrLf
         tMsg = tMsg & "LocalDateTime:     " & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 5, 2) & "/" & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 7, 2) & "/" & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 1, 4) & " " & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 9, 2) & ":" & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 11, 2) & ":" & Mid(Trim(objItem.Item("LocalDateTime").ToString()), 13, 2) & vbCrLf
         tMsg = tMsg & "Locale:            " & Trim(objItem.Item("Locale").ToString()) & vbCrLf
         tMsg = tMsg & "Manufacturer:      " & Trim(objItem.Item("Manufacturer").ToString()) & vbCrLf
         tMsg = tMsg & "OSType:            " & Trim(objItem.Item("OSType").ToString()) & vbCrLf
         tMsg = tMsg & "Version:           " & Trim(objItem.Item("Version").ToString()) & vbCrLf
         ' The major and minor service pack numbers are joined with a dot, so 2 and 0 print as
         ' "2.0".
         tMsg = tMsg & "Service Pack:      " & Trim(objItem.Item("ServicePackMajorVersion").ToString())
         tMsg = tMsg & "." & Trim(objItem.Item("ServicePackMinorVersion").ToString()) & vbCrLf
         tMsg = tMsg & "Windows Directory: " & Trim(objItem.Item("WindowsDirectory").ToString()) & vbCrLf
      Next

      ' Returns "" when the query returns nothing, so RunLookup adds only its two line breaks.
      OperatingSystem = tMsg
      colItems = Nothing
      objWMIService = Nothing
      objItem = Nothing
      oConn = Nothing
      oScope = Nothing
   End Function

   Private Function tAdap() As String
      On Error Resume Next
      Dim objWMIService
      Dim objItem
      Dim colItems
      Dim tMsg As String

      Dim strComputer As String
      Dim oConn As ConnectionOptions
      Dim oScope As ManagementScope
      Dim objQuery As ObjectQuery

      ' Copy of the target name, used only in the scope path.
      strComputer = msiStrComputer

      tMsg = ""
      oConn = New ConnectionOptions
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      oScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oConn)
      oScope.Connect()
      ' Only adapters with IPEnabled = TRUE are listed, one block each.
      objQuery = New ObjectQuery("Select  *  from  Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")
      Dim ai
      colItems = New System.Management.ManagementObjectSearcher(oScope, objQuery)
      ' Each IP-enabled adapter gets its own block, between the header below and the dashed rule
      ' at the end.
      For Each objItem In colItems.Get
         tMsg = tMsg & vbCrLf & "------------ Network Adapter Configuration  ----------" & vbCrLf
         tMsg = tMsg & "Arp Always Source Route =           " & Trim(objItem.Item("ArpAlwaysSourceRoute").ToString()) & vbCrLf
         tMsg = tMsg & "Arp Use Ether SNAP =                " & Trim(objItem.Item("ArpUseEtherSNAP").ToString()) & vbCrLf
         tMsg = tMsg & "Caption =                           " & Trim(objItem.Item("Caption").ToString()) & vbCrLf
         tMsg = tMsg & "Database Path =                     " & Trim(objItem.Item("DatabasePath").ToString()) & vbCrLf
         tMsg = tMsg & "Dead GW Detect Enabled =            " & Trim(objItem.Item("DeadGWDetectEnabled").ToString()) & vbCrLf

         ' Array properties print one line per element.
         For ai = 0 To UBound(objItem("DefaultIPGateway"), 1) Step 1
            tMsg = tMsg & "Default gateway:                    " & objItem("DefaultIPGateway")(ai).ToString & vbCrLf
         Next 'ai
         tMsg = tMsg & "Default TOS =                       " & Trim(objItem.Item("DefaultTOS").ToString()) & vbCrLf
         tMsg = tMsg & "Default TTL =                       " & Trim(objItem.Item("DefaultTTL").ToString()) & vbCrLf
         ' Wraps at 45 characters with a 36-space indent, the label width in this block.
         tMsg = tMsg & "Description =                       " & SplitMe(Trim(objItem.Item("Description").ToString()), 45, 36) & vbCrLf
         tMsg = tMsg & "DHCP Enabled =                      " & Trim(objItem.Item("DHCPEnabled").ToString()) & vbCrLf
         ' Same datetime slicing as in OperatingSystem.
         tMsg = tMsg & "DHCP Lease Expires:                 " & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 5, 2) & "/" & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 7, 2) & "/" & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 1, 4) & " " & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 9, 2) & ":" & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 11, 2) & ":" & Mid(Trim(objItem.Item("DHCPLeaseExpires").ToString()), 13, 2) & vbCrLf
         tMsg = tMsg & "DHCP Lease Obtained:                " & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 5, 2) & "/" & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 7, 2) & "/" & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 1, 4) & " " & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 9, 2) & ":" & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 11, 2) & ":" & Mid(Trim(objItem.Item("DHCPLeaseObtained").ToString()), 13, 2) & vbCrLf
         tMsg = tMsg & "DHCP Server =                       " & Trim(objItem.Item("DHCPServer").ToString()) & vbCrLf
         tMsg = tMsg & "DNS Domain =                        " & Trim(objItem.Item("DNSDomain").ToString()) & vbCrLf

         For ai = 0 To UBound(objItem("DNSDomainSuffixSearchOrder"), 1) Step 1
            tMsg = tMsg & "DNS Domain Suffix Search Order: " & objItem("DNSDomainSuffixSearchOrder")(ai).ToString & vbCrLf
         Next 'ai

         tMsg = tMsg & "DNS Enabled For WINS Resolution =   " & Trim(objItem.Item("DNSEnabledForWINSResolution").ToString()) & vbCrLf
         tMsg = tMsg & "ADNS Host Name =                    " & Trim(objItem.Item("DNSHostName").ToString()) & vbCrLf

         For ai = 0 To UBound(objItem("DNSServerSearchOrder"), 1) Step 1
            tMsg = tMsg & "DNS Server Search Order:            " & objItem("DNSServerSearchOrder")(ai).ToString & vbCrLf
         Next 'ai

         tMsg = tMsg & "Domain DNS Registration Enabled =   " & Trim(objItem.Item("DomainDNSRegistrationEnabled").ToString()) & vbCrLf
         tMsg = tMsg & "Forward Buffer Memory =             " & Trim(objItem.Item("ForwardBufferMemory").ToString()) & vbCrLf
         tMsg = tMsg & "Full DNS Registration Enabled =     " & Trim(objItem.Item("FullDNSRegistrationEnabled").ToString()) & vbCrLf

         For ai = 0 To UBound(objItem("GatewayCostMetric"), 1) Step 1
            tMsg = tMsg & "Gateway Cost Metric:                " & objItem("GatewayCostMetric")(ai).ToString & vbCrLf
         Next 'ai

         tMsg = tMsg & "IGMP Level =                        " & Trim(objItem.Item("IGMPLevel").ToString()) & vbCrLf
         tMsg = tMsg & "Index =                             " & Trim(objItem.Item("Index").ToString()) & vbCrLf
         tMsg = tMsg & "Interface Index =                   " & Trim(objItem.Item("InterfaceIndex").ToString()) & vbCrLf

         For ai = 0 To UBound(objItem("IPAddress"), 1) Step 1
            tMsg = tMsg & "IP Address:                         " & objItem("IPAddress")(ai).ToString & vbCrLf
         Next 'ai

         tMsg = tMsg & "IP Connection Metric =              " & Trim(objItem.Item("IPConnectionMetric").ToString()) & vbCrLf
         tMsg = tMsg & "IP Enabled =                        " & Trim(objItem.Item("IPEnabled").ToString()) & vbCrLf
         tMsg = tMsg & "IP Filter Security Enabled =        " & Trim(objItem.Item("IPFilterSecurityEnabled").ToString()) & vbCrLf
         tMsg = tMsg & "IP Port Security Enabled =          " & Trim(objItem.Item("IPPortSecurityEnabled").ToString()) & vbCrLf

         For ai = 0 To UBound(objItem("IPSecPermitIPProtocols"), 1) Step 1
            tMsg = tMsg & "IP Sec Permit IP Protocols:         " & objItem("IPSecPermitIPProtocols")(ai).ToString & vbCrLf
         Next 'ai

         For ai = 0 To UBound(objItem("IPSecPermitTCPPorts"), 1) Step 1
            tMsg = tMsg & "IP Sec Permit TCP Ports:            " & objItem("IPSecPermitTCPPorts")(ai).ToString & vbCrLf
         Next 'ai

         For ai = 0 To UBound(objItem("IPSecPermitUDPPorts"), 1) Step 1
            tMsg = tMsg & "IP Sec Permit UDP Ports:            " & objItem("IPSecPermitUDPPorts")(ai).ToString & vbCrLf
         Next 'ai

         For ai = 0 To UBound(objItem("IPSubnet"), 1) Step 1
            tMsg = tMsg & "IP Subnet:                          " & objItem("IPSubnet")(ai).ToString & vbCrLf
         Next 'ai
         tMsg = tMsg & "IP Use Zero Broadcast =             " & Trim(objItem.Item("IPUseZeroBroadcast").ToString()) & vbCrLf
         tMsg = tMsg & "IPX Address =                       " & Trim(objItem.Item("IPXAddress").ToString()) & vbCrLf
         tMsg = tMsg & "IPX Enabled =                       " & Trim(objItem.Item("IPXEnabled").ToString()) & vbCrLf
         For ai = 0 To UBound(objItem("IPXFrameType"), 1) Step 1
            tMsg = tMsg & "IPX Frame Type:                     " & objItem("IPXFrameType")(ai).ToString & vbCrLf
         Next 'ai

         tMsg = tMsg & "IPX Media Type =                    " & Trim(objItem.Item("IPXMediaType").ToString()) & vbCrLf
         tMsg = tMsg & "IPX Network Number =                " & Trim(objItem.Item("IPXNetworkNumber[]").ToString()) & vbCrLf
         tMsg = tMsg & "IPX Virtual Net Number =            " & Trim(objItem.Item("IPXVirtualNetNumber").ToString()) & vbCrLf
         tMsg = tMsg & "Keep Alive Interval =               " & Trim(objItem.Item("KeepAliveInterval").ToString()) & vbCrLf
         tMsg = tMsg & "Keep Alive Time =                   " & Trim(objItem.Item("KeepAliveTime").ToString()) & vbCrLf
         tMsg = tMsg & "MAC Address =                       " & Trim(objItem.Item("MACAddress").ToString()) & vbCrLf
         tMsg = tMsg & "MTU =                               " & Trim(objItem.Item("MTU").ToString()) & vbCrLf
         tMsg = tMsg & "Num Forward Packets =               " & Trim(objItem.Item("NumForwardPackets").ToString()) & vbCrLf
         tMsg = tMsg & "PMTU BH Detect Enabled =            " & Trim(objItem.Item("PMTUBHDetectEnabled").ToString()) & vbCrLf
         tMsg = tMsg & "PMTU Discovery Enabled =            " & Trim(objItem.Item("PMTUDiscoveryEnabled").ToString()) & vbCrLf
         tMsg = tMsg & "Service Name =                      " & Trim(objItem.Item("ServiceName").ToString()) & vbCrLf
         tMsg = tMsg & "Setting ID =                        " & Trim(objItem.Item("SettingID").ToString()) & vbCrLf
         tMsg = tMsg & "Tcpip Netbios Options =             " & Trim(objItem.Item("TcpipNetbiosOptions").ToString()) & vbCrLf
         tMsg = tMsg & "Tcp Max Connect Retransmissions =   " & Trim(objItem.Item("TcpMaxConnectRetransmissions").ToString()) & vbCrLf
         tMsg = tMsg & "Tcp Max Data Retransmissions =      " & Trim(objItem.Item("TcpMaxDataRetransmissions").ToString()) & vbCrLf
         tMsg = tMsg & "Tcp Num Connections =               " & Trim(objItem.Item("TcpNumConnections").ToString()) & vbCrLf
         tMsg = tMsg & "Tcp Use RFC1122 Urgent Pointer =    " & Trim(objItem.Item("TcpUseRFC1122UrgentPointer").ToString()) & vbCrLf
         tMsg = tMsg & "Tcp Window Size =                   " & Trim(objItem.Item("TcpWindowSize").ToString()) & vbCrLf
         tMsg = tMsg & "WINS Enable LMHosts Lookup =        " & Trim(objItem.Item("WINSEnableLMHostsLookup").ToString()) & vbCrLf
         tMsg = tMsg & "WINS Host Lookup File =             " & Trim(objItem.Item("WINSHostLookupFile").ToString()) & vbCrLf
         tMsg = tMsg & "WINS Primary Server =               " & Trim(objItem.Item("WINSPrimaryServer").ToString()) & vbCrLf
         tMsg = tMsg & "WINS Scope ID =                     " & Trim(objItem.Item("WINSScopeID").ToString()) & vbCrLf
         tMsg = tMsg & "WINS Secondary Server =             " & Trim(objItem.Item("WINSSecondaryServer").ToString()) & vbCrLf
         ' Closes each adapter's block.
         tMsg = tMsg & "-------------------------------------------------" & vbCrLf
      Next
      ' Returns "" when no adapter matches the filter.
      tAdap = tMsg
      colItems = Nothing
      objWMIService = Nothing
      objItem = Nothing
      oConn = Nothing
      oScope = Nothing
   End Function

   Public Function NetworkLoginInfo() As String
      On Error Resume Next
      Dim objItemX
      Dim msg As String
      Dim strComputer As String
      Dim objfs, objTextFile
      Dim objWMIService
      Dim objItem
      Dim colItems
      Dim oConn As ConnectionOptions
      Dim oScope As ManagementScope
      Dim objQuery As ObjectQuery

      msg = ""

      strComputer = msiStrComputer
      oConn = New ConnectionOptions
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      oScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oConn)
      oScope.Connect()
      objQuery = New ObjectQuery("Select  *  from  Win32_LogonSession")
      objQuery = New ObjectQuery("Select  *  from  Win32_UserAccount")

      ' Declared As Object, so Get and the item lookups below are resolved at run time.
      Dim oSearcher As Object = New System.Management.ManagementObjectSearcher(oScope, objQuery)

      ' Unlike most headers here, this one has no leading vbCrLf; RunLookup's line-break pair
      ' comes before it.
      msg = msg & "--------------------- Network Logins ----------------------" & vbCrLf


      ' Each account row returned by the searcher is read through Item by property name.
      For Each objItem In oSearcher.Get
         ' Accounts whose Caption contains "NT AUTHORITY" are left out; InStr compares
         ' case-sensitively here.
         If InStr(Trim(objItem.Item("Caption").ToString()), "NT AUTHORITY") <= 0 Then
            msg = msg & "Name =               " & Trim(objItem.Item("Name").ToString()) & vbCrLf
            msg = msg & "AccountType =        " & Trim(objItem.Item("AccountType").ToString()) & vbCrLf
            msg = msg & "Caption =            " & Trim(objItem.Item("Caption").ToString()) & vbCrLf
            ' 21 spaces matches the label width in this block.
            msg = msg & "Description =        " & SplitMe(Trim(objItem.Item("Description").ToString()), 45, 21) & vbCrLf
            msg = msg & "Disabled =           " & Trim(objItem.Item("Disabled").ToString()) & vbCrLf
            msg = msg & "Domain =             " & Trim(objItem.Item("Domain").ToString()) & vbCrLf
            ' Printed as stored, without the date slicing used elsewhere.
            msg = msg & "InstallDate =        " & Trim(objItem.Item("InstallDate").ToString()) & vbCrLf
            msg = msg & "LocalAccount =       " & Trim(objItem.Item("LocalAccount").ToString()) & vbCrLf
            msg = msg & "Lockout =            " & Trim(objItem.Item("Lockout").ToString()) & vbCrLf
            msg = msg & "FullName =           " & Trim(objItem.Item("FullName").ToString()) & vbCrLf
            msg = msg & "PasswordChangeable = " & Trim(objItem.Item("PasswordChangeable").ToString()) & vbCrLf
            msg = msg & "PasswordExpires =    " & Trim(objItem.Item("PasswordExpires").ToString()) & vbCrLf
            msg = msg & "PasswordRequired =   " & Trim(objItem.Item("PasswordRequired").ToString()) & vbCrLf
            msg = msg & "SID =                " & Trim(objItem.Item("SID").ToString()) & vbCrLf
            msg = msg & "SIDType =            " & Trim(objItem.Item("SIDType").ToString()) & vbCrLf
            msg = msg & "Status =             " & Trim(objItem.Item("Status").ToString()) & vbCrLf
            ' Ends each listed account.
            msg = msg & "-----------------------------------------" & vbCrLf
         End If
      Next

      NetworkLoginInfo = msg
      oSearcher = Nothing
      colItems = Nothing
      objItem = Nothing
      oConn = Nothing
      oScope = Nothing

   End Function

   Public Function ProductInfo() As String
      On Error Resume Next
      Dim objItem
      Dim objWMIService
      Dim Item
      Dim colItems
      Dim msg As String
      Dim strComputer As String
      Dim AppCount As Long
      Dim objLocator
      Dim objWMIService2
      Dim ColSoftware

      msg = ""
      strComputer = msiStrComputer

      objLocator = CreateObject("WbemScripting.SWbemLocator")
      ' Set on the locator before connecting, so both connection paths impersonate.
      objLocator.Security_.ImpersonationLevel = 3
      If (msiUsedLocalAcct <> True) Then
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\cimv2", msiStrU, msiStrP)
      Else
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\cimv2")
      End If

      msg = msg & vbCrLf & "------------ MSI Installed Products ------------ " & vbCrLf
      ' Entries are numbered from 1 in the order the query returns them.
      colSoftware = objWMIService2.ExecQuery("Select  *  from  Win32_Product")
      AppCount = 1
      ' Iterates the late-bound result set from ExecQuery; Name and Version are read as late-bound
      ' properties.
      For Each objItem In colSoftware
         ' The Version label is added even when a product has no version, unlike the registry
         ' listing, which leaves it out when blank.
         msg = msg & AppCount & ".  " & Trim(objItem.Name) & Space(3) & "Version: " & Trim(objItem.Version) & vbCrLf
         AppCount = AppCount + 1
      Next
      ProductInfo = msg
      colSoftware = Nothing
      objItem = Nothing
      objLocator = Nothing
      objWMIService2 = Nothing
   End Function

   Public Function ProcessorInfo() As String
      On Error Resume Next
      Dim objWMIService
      Dim objItem
      Dim Item
      Dim colItems
      Dim msg As String
      Dim strComputer As String
      Dim oConn As ConnectionOptions
      Dim oScope As ManagementScope
      Dim objQuery As ObjectQuery

      msg = ""
      strComputer = msiStrComputer

      oConn = New ConnectionOptions
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      oScope = New ManagementScope("\\" & strComputer & "\root\cimv2", oConn)
      oScope.Connect()
      objQuery = New ObjectQuery("Select  *  from  Win32_Processor")
      colItems = New System.Management.ManagementObjectSearcher(oScope, objQuery)
      For Each objItem In colItems.Get
         ' Each Win32_Processor row gets its own header and block, so a machine reporting two
         ' processors gives two blocks.
         msg = msg & vbCrLf & "------------   Processor Detail  ------------ " & vbCrLf
         msg = msg & "Address  Width =        " & Trim(objItem.Item("AddressWidth").ToString()) & vbCrLf
         msg = msg & "Architecture =          " & Trim(objItem.Item("Architecture").ToString()) & vbCrLf
         msg = msg & "Availability =          " & Trim(objItem.Item("Availability").ToString()) & vbCrLf
         msg = msg & "CPU  Status =           " & Trim(objItem.Item("CpuStatus").ToString()) & vbCrLf
         msg = msg & "Current  Clock  Speed = " & Trim(objItem.Item("CurrentClockSpeed").ToString()) & vbCrLf
         msg = msg & "Data  Width =           " & Trim(objItem.Item("DataWidth").ToString()) & vbCrLf
         msg = msg & "Description =           " & Trim(objItem.Item("Description").ToString()) & vbCrLf
         msg = msg & "Device  ID =            " & Trim(objItem.Item("DeviceID").ToString()) & vbCrLf
         msg = msg & "Ext  Clock =            " & Trim(objItem.Item("ExtClock").ToString()) & vbCrLf
         msg = msg & "Family =                " & Trim(objItem.Item("Family").ToString()) & vbCrLf
         msg = msg & "L2  Cache  Size =       " & Trim(objItem.Item("L2CacheSize").ToString()) & vbCrLf
         msg = msg & "L2  Cache  Speed =      " & Trim(objItem.Item("L2CacheSpeed").ToString()) & vbCrLf
         msg = msg & "Level =                 " & Trim(objItem.Item("Level").ToString()) & vbCrLf
         msg = msg & "Load  Percentage =      " & Trim(objItem.Item("LoadPercentage").ToString()) & vbCrLf
         msg = msg & "Manufacturer =          " & Trim(objItem.Item("Manufacturer").ToString()) & vbCrLf
         msg = msg & "Maximum  Clock  Speed = " & Trim(objItem.Item("MaxClockSpeed").ToString()) & vbCrLf
         msg = msg & "Name =                  " & Trim(objItem.Item("Name").ToString()) & vbCrLf
         msg = msg & "Processor  Id =         " & Trim(objItem.Item("ProcessorId").ToString()) & vbCrLf
         msg = msg & "Processor  Type =       " & Trim(objItem.Item("ProcessorType").ToString()) & vbCrLf
         msg = msg & "Revision =              " & Trim(objItem.Item("Revision").ToString()) & vbCrLf
         msg = msg & "Role =                  " & Trim(objItem.Item("Role").ToString()) & vbCrLf
         msg = msg & "Socket  Designation =   " & Trim(objItem.Item("SocketDesignation").ToString()) & vbCrLf
         msg = msg & "Status  Information =   " & Trim(objItem.Item("StatusInfo").ToString()) & vbCrLf
         msg = msg & "Stepping =              " & Trim(objItem.Item("Stepping").ToString()) & vbCrLf
         msg = msg & "Upgrade  Method =       " & Trim(objItem.Item("UpgradeMethod").ToString()) & vbCrLf
         msg = msg & "Version =               " & Trim(objItem.Item("Version").ToString()) & vbCrLf
      Next

      ProcessorInfo = msg
      colItems = Nothing
      objWMIService = Nothing
      objItem = Nothing
      oConn = Nothing
      oScope = Nothing
   End Function

   Public Function GetBio() As String
      On Error Resume Next
      Dim strBiosQuery As String
      Dim objItem As ManagementObject
      Dim colItems As ManagementObjectCollection
      Dim oSearcher As ManagementObjectSearcher
      Dim oQuery As ObjectQuery
      Dim oConn As ConnectionOptions
      Dim msg As String
      Dim oScope As ManagementScope

      strBiosQuery = "SELECT * FROM Win32_BIOS"

      oConn = New ConnectionOptions
      If (msiUsedLocalAcct <> True) Then
         oConn.Username = msiStrU
         oConn.Password = msiStrP
         oConn.Authentication = AuthenticationLevel.Call
      Else
         oConn.Impersonation = ImpersonationLevel.Impersonate
      End If
      oScope = New ManagementScope("\\" & msiStrComputer & "\root\cimv2", oConn)
      oScope.Connect()
      oQuery = New ObjectQuery(strBiosQuery)
      oSearcher = New ManagementObjectSearcher(oScope, oQuery)
      colItems = oSearcher.Get()
      ' Writes one BIOS block per instance the query returns.
      For Each objItem In colItems
         ' No leading vbCrLf here; the separation comes from RunLookup.
         msg = msg & "---------------------- BIOs ----------------------------" & vbCrLf
         ' A null property makes ToString throw. On Error Resume Next then skips the whole
         ' assignment, so that label line is left out rather than printed blank. The same holds
         ' for the ToString lines in the other sections.
         msg = msg & "Build Number:            " & objItem("BuildNumber").ToString & vbCrLf
         msg = msg & "Caption:                 " & objItem("Caption").ToString & vbCrLf
         msg = msg & "CodeSet:                 " & objItem("CodeSet").ToString & vbCrLf
         msg = msg & "CurrentLanguage:         " & objItem("CurrentLanguage").ToString & vbCrLf
         msg = msg & "Description:             " & objItem("Description").ToString & vbCrLf
         msg = msg & "Identification Code:     " & objItem("IdentificationCode").ToString & vbCrLf
         msg = msg & "Installable Languages:   " & objItem("InstallableLanguages").ToString & vbCrLf
         ' Same slicing as the OS datetimes, date part only.
         msg = msg & "Install Date:            " & Mid(Trim(objItem("InstallDate").ToString), 5, 2) & "/" & Mid(Trim(objItem("InstallDate").ToString), 7, 2) & "/" & Mid(Trim(objItem("InstallDate").ToString), 1, 4) & vbCrLf
         msg = msg & "Language Edition:        " & objItem("LanguageEdition").ToString & vbCrLf
         msg = msg & "Manufacturer:            " & objItem("Manufacturer").ToString & vbCrLf
         msg = msg & "Name:                    " & objItem("Name").ToString & vbCrLf
         msg = msg & "Other Target OS:         " & objItem("OtherTargetOS").ToString & vbCrLf
         msg = msg & "Primary BIOS:            " & objItem("PrimaryBIOS").ToString & vbCrLf
         ' Date part only, sliced as for Install Date.
         msg = msg & "Release Date:            " & Mid(Trim(objItem("ReleaseDate").ToString), 5, 2) & "/" & Mid(Trim(objItem("ReleaseDate").ToString), 7, 2) & "/" & Mid(Trim(objItem("ReleaseDate").ToString), 1, 4) & vbCrLf
         msg = msg & "Serial Number:           " & objItem("SerialNumber").ToString & vbCrLf
         msg = msg & "SM BIOS BIOS Version:    " & objItem("SMBIOSBIOSVersion").ToString & vbCrLf
         msg = msg & "SM BIOS Major Version:   " & objItem("SMBIOSMajorVersion").ToString & vbCrLf
         msg = msg & "SM BIOS Minor Version:   " & objItem("SMBIOSMinorVersion").ToString & vbCrLf
         msg = msg & "SM BIOS Present:         " & objItem("SMBIOSPresent").ToString & vbCrLf
         msg = msg & "Software Element ID:     " & objItem("SoftwareElementID").ToString & vbCrLf
         msg = msg & "Software Element State:  " & objItem("SoftwareElementState").ToString & vbCrLf
         msg = msg & "Status:                  " & objItem("Status").ToString & vbCrLf
         msg = msg & "Target Operating System: " & objItem("TargetOperatingSystem").ToString & vbCrLf
         msg = msg & "Version:                 " & objItem("Version").ToString & vbCrLf


      Next

      GetBio = msg

      objItem = Nothing
      colItems = Nothing
      oSearcher = Nothing
      oConn = Nothing
      oScope = Nothing
   End Function

   Public Function diskdrive() As String
      On Error Resume Next
      Dim strComputer As String
      Dim objLocator
      Dim objWMIService2
      Dim colDisks
      Dim objDisk
      Dim strMsg As String


      strComputer = msiStrComputer

      objLocator = CreateObject("WbemScripting.SWbemLocator")
      ' Impersonation is set on the locator before ConnectServer, as in ProductInfo.
      objLocator.Security_.ImpersonationLevel = 3
      If (msiUsedLocalAcct <> True) Then
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\cimv2", msiStrU, msiStrP)
      Else
         objWMIService2 = objLocator.ConnectServer(strComputer, "root\cimv2")
      End If

      ' Lists every logical disk row, whatever its DriveType.
      colDisks = objWMIService2.ExecQuery("SELECT * FROM Win32_LogicalDisk")
      ' strMsg starts unassigned, and appending to it works like appending to an empty string.
      strMsg += "--------------------- Disk Drives ----------------------" & vbCrLf

      ' Each disk writes lines only for the properties that pass both checks below; a dashed rule
      ' then closes its block.
      For Each objDisk In colDisks
         ' Null properties come back as DBNull through late binding. Those and blank values are
         ' skipped, so each disk shows only the fields it has.
         If Not IsDBNull(objDisk.Caption) Then
            If Strcomp(Trim(objDisk.Caption), "") <> 0 Then
               ' Printed as returned, untrimmed; Trim is used only for the blank test.
               strMsg = strMsg & "Drive:                           " & objDisk.Caption & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.Compressed) Then
            If Strcomp(Trim(objDisk.Compressed), "") <> 0 Then
               ' Boolean values convert to "True" or "False" for the blank test, so this line
               ' prints whenever the property is not null.
               strMsg = strMsg & "Compressed:                      " & objDisk.Compressed & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.Description) Then
            If Strcomp(Trim(objDisk.Description), "") <> 0 Then
               strMsg = strMsg & "Description:                     " & objDisk.Description & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.DeviceID) Then
            If Strcomp(Trim(objDisk.DeviceID), "") <> 0 Then
               strMsg = strMsg & "DeviceID:                        " & objDisk.DeviceID & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.DriveType) Then
            If Strcomp(Trim(objDisk.DriveType), "") <> 0 Then
               ' DriveType prints as its raw number.
               strMsg = strMsg & "DriveType:                       " & objDisk.DriveType & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.FileSystem) Then
            If Strcomp(Trim(objDisk.FileSystem), "") <> 0 Then
               strMsg = strMsg & "FileSystem:                      " & objDisk.FileSystem & vbCrLf
            End If
         End If

         If Not IsDBNull(objDisk.FreeSpace) Then
            If Strcomp(Trim(objDisk.FreeSpace), "") <> 0 Then
               ' Late-bound division turns FreeSpace into a number. KB is not rounded, while MB
               ' and GB round to 2 places; 1073741824 gives "1073741824 Bytes / 1048576 KB / 1024
               ' MB / 1 Gigs". SplitMe at 35 breaks that after "KB /" and indents the rest 33
               ' spaces, the label width.
               strMsg &= "FreeSpace:                       " & SplitMe(objDisk.FreeSpace & " Bytes / " & objDisk.FreeSpace / 1024 & " KB / " & Math.Round(objDisk.FreeSpace / 1024 / 1024, 2) & " MB / " & Math.Round(objDisk.FreeSpace / 1024 / 1024 / 1024, 2) & " Gigs", 35, 33) & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.InstallDate) Then
            If Strcomp(Trim(objDisk.InstallDate), "") <> 0 Then
               ' Printed raw, without date slicing.
               strMsg = strMsg & "InstallDate:                     " & objDisk.InstallDate & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.MaximumComponentLength) Then
            If Strcomp(Trim(objDisk.MaximumComponentLength), "") <> 0 Then
               strMsg = strMsg & "MaximumComponentLength:          " & objDisk.MaximumComponentLength & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.MediaType) Then
            If Strcomp(Trim(objDisk.MediaType), "") <> 0 Then
               ' MediaType prints as its raw number.
               strMsg = strMsg & "MediaType:                       " & objDisk.MediaType & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.Name) Then
            If Strcomp(Trim(objDisk.Name), "") <> 0 Then
               strMsg = strMsg & "Name:                            " & objDisk.Name & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.NumberOfBlocks) Then
            If Strcomp(Trim(objDisk.NumberOfBlocks), "") <> 0 Then
               strMsg = strMsg & "NumberOfBlocks:                  " & objDisk.NumberOfBlocks & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.PNPDeviceID) Then
            If Strcomp(Trim(objDisk.PNPDeviceID), "") <> 0 Then
               strMsg = strMsg & "PNPDeviceID:                     " & objDisk.PNPDeviceID & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.PowerManagementSupported) Then
            If Strcomp(Trim(objDisk.PowerManagementSupported), "") <> 0 Then
               strMsg = strMsg & "PowerManagementSupported:        " & objDisk.PowerManagementSupported & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.ProviderName) Then
            If Strcomp(Trim(objDisk.ProviderName), "") <> 0 Then
               strMsg = strMsg & "ProviderName:                    " & objDisk.ProviderName & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.Purpose) Then
            If Strcomp(Trim(objDisk.Purpose), "") <> 0 Then
               strMsg = strMsg & "Purpose:                         " & objDisk.Purpose & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.Size) Then
            If Strcomp(Trim(objDisk.Size), "") <> 0 Then
               ' Same formatting and wrapping as FreeSpace.
               strMsg &= "Size:                            " & SplitMe(objDisk.Size & " Bytes / " & objDisk.Size / 1024 & " KB / " & Math.Round(objDisk.Size / 1024 / 1024, 2) & " MB / " & Math.Round(objDisk.Size / 1024 / 1024 / 1024, 2) & " Gigs", 35, 33) & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.SupportsDiskQuotas) Then
            If Strcomp(Trim(objDisk.SupportsDiskQuotas), "") <> 0 Then
               strMsg = strMsg & "SupportsDiskQuotas:              " & objDisk.SupportsDiskQuotas & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.SupportsFileBasedCompression) Then
            If Strcomp(Trim(objDisk.SupportsFileBasedCompression), "") <> 0 Then
               strMsg = strMsg & "Supports File Based Compression: " & objDisk.SupportsFileBasedCompression & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.SystemName) Then
            If Strcomp(Trim(objDisk.SystemName), "") <> 0 Then
               strMsg = strMsg & "SystemName:                      " & objDisk.SystemName & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.VolumeDirty) Then
            If Strcomp(Trim(objDisk.VolumeDirty), "") <> 0 Then
               strMsg = strMsg & "VolumeDirty:                     " & objDisk.VolumeDirty & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.VolumeName) Then
            If Strcomp(Trim(objDisk.VolumeName), "") <> 0 Then
               strMsg = strMsg & "VolumeName:                      " & objDisk.VolumeName & vbCrLf
            End If
         End If
         If Not IsDBNull(objDisk.VolumeSerialNumber) Then
            If Strcomp(Trim(objDisk.VolumeSerialNumber), "") <> 0 Then
               strMsg = strMsg & "VolumeSerialNumber:              " & objDisk.VolumeSerialNumber & vbCrLf
            End If
         End If
         ' A dashed rule ends each disk's block.
         strMsg += vbCrLf & "------------------------------------------" & vbCrLf
      Next
      ' If the query returns no disks, the result is only the header line.
      diskdrive = strMsg
      objWMIService2 = Nothing
      objDisk = Nothing
      colDisks = Nothing
   End Function


End Class
