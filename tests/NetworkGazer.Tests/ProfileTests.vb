Imports NetworkGazer

Public Class ProfileTests

    ''' <summary>
    ''' The closing bracket is left off so the constant serves both as the key line itself, with "]"
    ''' added, and as the start of each profile subkey: Profile("S-1-5-18", ...) begins
    ''' "[HKLM\SOFTWARE\...\ProfileList\S-1-5-18]".
    ''' </summary>
    Private Const ProfileList As String = "[HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList"

    Private Shared Function Profile(ByVal sid As String, ByVal refCount As Integer, ByVal path As String) As String
        Return ProfileList & "\" & sid & "]" & vbLf & "RefCount=" & refCount & vbLf & "Flags=0" & vbLf & "ProfileImagePath=" & path & vbLf
    End Function

    ''' <summary>
    ''' Opens Question on the computer as the main window does; listed gets the choices shown. Only a
    ''' Question that lists choices ("None" and at least two profiles) is answered: under Mono one that
    ''' closes itself in Load is still shown for a moment.
    ''' </summary>
    Private Shared Function Choose(ByVal profiles As String, ByRef listed As String) As String
        UseWmi("127.0.0.9", ProfileList & "]" & vbLf & profiles)
        Dim shownList As String = Nothing
        Dim answer As Timer = WhenShown(Of Question)(Sub(q)
                                   shownList = String.Join("|", q.ListBox1.Items.Cast(Of Object))
                                   ' Index 2 is the item after "None" and the first listed
                                   ' profile.
                                   q.ListBox1.SelectedIndex = 2
                               End Sub, ready:=Function(q) q.ListBox1.Items.Count > 2)
        Dim frm As New Question
        frm.iCompID = "127.0.0.9"
        frm.iChoosen = "history"
        frm.ShowDialog()
        ' Dispose stops the timer when no Question was answered, so it cannot act on a later
        ' test's form.
        answer.Dispose()
        listed = shownList
        Choose = frm.iPath
        frm.Dispose()
    End Function

    <Fact>
    Public Sub SeveralActiveProfilesAreListedForAChoice()
        Dim listed As String = Nothing
        Dim chosen As String = Choose(Profile("S-1-5-18", 1, "%systemroot%\system32\config\systemprofile") & _
                                      Profile("S-1-5-21-500", 1, "C:\Documents and Settings\Admin") & _
                                      Profile("S-1-5-21-1003", 2, "C:\Documents and Settings\clerk") & _
                                      Profile("S-1-5-21-1004", 0, "C:\Documents and Settings\Guest"), listed)
        ' Expected: the system profile of S-1-5-18 and Guest, whose RefCount is 0, are left out,
        ' so Admin and clerk follow None and index 2 picks clerk.
        Assert.Equal("None|C:\Documents and Settings\Admin|C:\Documents and Settings\clerk", listed)
        Assert.Equal("C:\Documents and Settings\clerk", chosen)
    End Sub

    <Fact>
    Public Sub OneInactiveProfileIsTakenWithoutAsking()
        Dim listed As String = Nothing
        ' The test expects a single profile, even one with RefCount 0, to come back with no list
        ' shown, so listed stays Nothing.
        Assert.Equal("C:\Documents and Settings\Guest", Choose(Profile("S-1-5-21-1004", 0, "C:\Documents and Settings\Guest"), listed))
        Assert.Null(listed)
    End Sub

    <Fact>
    Public Sub NoProfileGivesNone()
        Dim listed As String = Nothing
        Assert.Equal("None", Choose("", listed))
        Assert.Null(listed)
    End Sub
End Class
