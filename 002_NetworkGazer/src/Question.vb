''' <summary>
''' Finds which user profile folder on a computer to use, asking the user only when it cannot decide
''' on its own. Callers set iCompID, iUserID, iPwdID, iChoosen and UsedLocalAcct before the form
''' loads. Load reads the profile list from the registry over WMI. It then either takes a single
''' path without asking and closes, or shows a list to pick from. The result is read back through
''' iPath: either a profile path, or "None" when the form closed with no path picked or found.
''' </summary>
Public Class Question

    Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	'************************************************************************************************************************************
	'General global variables go here!
	Private msiUserID As String
	Private msiPwdID As String
	Private msiCompID As String
	Private msiPath As String = ""
	Private msiChoosen As String = ""
	''' <summary>
	''' When True, WMI connects as the current user, and the user name and password are not passed.
	''' </summary>
	Public UsedLocalAcct As Boolean = True
	Private xT As New Collection()
	Private allXT As New Collection()
	Private counter1 As Long = 0
	Private counter2 As Long = 0

	Private xPushed As Boolean = True

	''' <summary>
	''' Holds the last path added to allXT, which Load uses when that list holds only one path.
	''' </summary>
	Private xStrSet As String = ""

	Public Property iUserID() As String
		Get
			iUserID = msiUserID
		End Get
		Set(ByVal value As String)
			msiUserID = value
		End Set
	End Property

	Public Property iPwdID() As String
		Get
			iPwdID = msiPwdID
		End Get
		Set(ByVal value As String)
			msiPwdID = value
		End Set
	End Property

	Public Property iCompID() As String
		Get
			iCompID = msiCompID
		End Get
		Set(ByVal value As String)
			msiCompID = value
		End Set
	End Property

	Public Property iPath() As String
		Get
			iPath = msiPath
		End Get
		Set(ByVal value As String)
			msiPath = value
		End Set
	End Property

	Public Property iChoosen() As String
		Get
			iChoosen = msiChoosen
		End Get
		Set(ByVal value As String)
			msiChoosen = value
		End Set
	End Property


	'********************************************************************************************
	Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
		msiPath = ListBox1.SelectedItem
		' Clearing xPushed stops Closing from replacing the picked path with "None".
		xPushed = False
		Me.Close()
	End Sub
	'********************************************************************************************

	Private Function getProfileRoot(ByVal computer As String, ByVal user As String, ByVal password As String) As String
		On Error Resume Next
		Dim x As String = ""
		Dim xkey, f As String
		Dim profileArray() As Object
		Dim l, objLocator, valA, valB, valC, objWMIService, objReg As Object
		f = ""

		objLocator = CreateObject("WbemScripting.SWbemLocator")

		If Not UsedLocalAcct Then
			objWMIService = objLocator.ConnectServer(computer, "root\default", user, password)
		Else
			objWMIService = objLocator.ConnectServer(computer, "root\default")
			objWMIService.Security_.ImpersonationLevel = 3
		End If

		objReg = objWMIService.Get("StdRegProv")

		xKey = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList"

		' profileArray receives one subkey name per profile, and each one is read in the loop
		' below.
		objReg.EnumKey(&H80000002, xKey, profileArray)

		For Each l In profileArray
			objReg.GetDWORDValue(&H80000002, (xKey & "\" & l), "RefCount", valA)
			objReg.GetDWORDValue(&H80000002, (xKey & "\" & l), "Flags", valB)
			objReg.GetExpandedStringValue(&H80000002, (xKey & "\" & l), "ProfileImagePath", valC)
			' An active profile has a RefCount above 0, Flags of 0, and a nonblank path without
			' system32, compared case-insensitively. Active profiles go to xT. allXT takes every
			' nonblank non-system32 path, whatever its RefCount or Flags.
			If ((valA > 0) And (valB = 0) And (InStr(LCase(valC), "system32", CompareMethod.Text) <= 0) And (Not Trim(valC) = "")) Then
				If Not IsDBNull(valC) Then
					counter1 = counter1 + 1
					msiPath = valC
					xT.Add(valC, CStr(counter1))
				End If
			End If
			If ((Not Trim(valC) = "") And (InStr(LCase(valC), "system32", CompareMethod.Text) <= 0)) Then
				If Not IsDBNull(valC) Then
					counter2 = counter2 + 1
					allXT.Add(valC, CStr(counter2))
					xStrSet = valC
				End If
			End If
			' Clearing these keeps a value read for one profile from being tested again for the
			' next profile if a read leaves its variable unset.
			valC = Nothing
			valA = Nothing
			valB = Nothing
		Next
		' msiPath holds the last active path, and it is kept only when exactly one profile was
		' active.
		If Not counter1 = 1 Then
			msiPath = ""
		End If
		objWMIService = Nothing
		objReg = Nothing
		objLocator = Nothing
		Return x
	End Function

    Function LastOccurrence(ByVal sText As String, ByVal sChar As String) As Long
        On Error Resume Next

        Dim x As Long

        x = 1
        LastOccurrence = 0
        ' Returns the 1-based position of the last character of sText that occurs anywhere in
        ' sChar, or 0 if there is none. For example, LastOccurrence("C:\Users\a", "\") returns 9.
        Do While x <= Len(sText)
            If InStr(sChar, Mid(sText, x, 1)) > 0 Then
                LastOccurrence = x
            End If
            x = x + 1
        Loop

    End Function


	Private Sub Question_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Dim res As Boolean
		Dim tempA As Object
		' The form stays hidden until Load decides whether the user needs to choose.
		Me.Hide()
		' msiChoosen must be set before Load, because it is built into the prompt here.
		Me.Label1.Text = ("There is more than one active user profile on this machine.  The system could not determine needed file setting.  Select a profile you would like the " & msiChoosen & " for?  To quit without previewing any " & msiChoosen & " data click 'None'.")
		getProfileRoot(msiCompID, msiUserID, msiPwdID)
		res = False
		' The cases depend on the number of active profiles. Two or more are listed and the form
		' is shown. Exactly one leaves msiPath set and closes the form. With none, Load falls back
		' to allXT: it shows that list if it holds two or more paths, takes its only path if it
		' holds one, and otherwise leaves msiPath empty so that Closing sets "None".
		If counter1 > 1 Then
			For Each tempA In xT
				ListBox1.Items.Add(tempA)
				res = True
			Next
		End If
		If counter1 < 1 Then
			For Each tempA In allXT
				ListBox1.Items.Add(tempA)
			Next
			If counter2 > 1 Then
				res = True
			ElseIf counter2 = 1 Then
				msiPath = xStrSet
			End If
		End If
		If res Then
			Me.Show()
		Else
			' A path taken without asking is kept past Closing.
			xPushed = (msiPath = "")
			Me.Close()
		End If
	End Sub

	Private Sub Question_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Unless a list item was picked or a path was taken without asking, msiPath becomes "None".
		If (xPushed) Then
			msiPath = "None"
		End If
	End Sub
End Class
