Option Strict Off
Option Explicit On
Imports System.Threading
''' <summary>
''' The main window: shows the licence at start, scans the network into the grid and opens the
''' reports and the profile choice for its rows.
''' </summary>
Public Class MainWindow

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ScanTable As DataTable

    <STAThread()> _
    Shared Sub Main()
        If LicenceAccepted() Then
            Application.Run(New MainWindow)
        End If
    End Sub

    ''' <summary>
    ''' Shows EndUser unless AcceptEULA already holds "User_Accepts", the value its Accept stores.
    ''' False when the licence is still not accepted afterwards, and the program then ends.
    ''' </summary>
    Public Shared Function LicenceAccepted() As Boolean
        Dim cReg As New cRegistry
        cReg.sectionKey = "Software\NetworkGazerActI"
        cReg.valueKey = "AcceptEULA"
        If cReg.value <> "User_Accepts" Then
            Dim licence As New EndUser
            licence.ShowDialog()
            licence.Dispose()
        End If
        LicenceAccepted = (cReg.value = "User_Accepts")
    End Function

    ''' <summary>
    ''' Runs RunThread on a background thread behind the ProgressBarE wait window, then lists the
    ''' entries it filled. A blank user name scans with the local account.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim scan As New RunThread(1)
        Dim wait As New ProgressBarE
        Dim i As Integer
        scan.iContaining = txtContaining.Text
        scan.strU = txtUser.Text
        scan.strP = txtPassword.Text
        scan.UsedLocalAcct = UsedLocalAcct
        ' iMin, iMax and iAddSec are read when the wait window loads.
        wait.StatusBarText = "Scanning the network... "
        wait.iMin = 0
        wait.iMax = 60
        wait.iAddSec = 60
        Me.Enabled = False
        StatusBar1.Text = "Scanning the network..."
        ' RunThread holds iprocessed True while it runs and sets it False at the end.
        scan.iprocessed = True
        Dim t As New Thread(AddressOf scan.RunEven)
        t.Start()
        wait.Show()
        Do While scan.iprocessed And t.IsAlive
            Application.DoEvents()
            Thread.Sleep(100)
        Loop
        If Not wait.IsDisposed Then wait.Close()

        ScanTable = New DataTable
        ScanTable.Columns.Add("Computer ID")
        ScanTable.Columns.Add("User ID")
        ScanTable.Columns.Add("IP Address")
        ScanTable.Columns.Add("Mac Address")
        ' Entries run from index 1 to iTotalCount.
        For i = 1 To CInt(scan.iTotalCount)
            ScanTable.Rows.Add(scan.iComputerId(i), scan.iuserid(i), scan.iIPaddress(i), scan.iMACaddress(i))
        Next
        ExDataGrid1.DataSource = ScanTable
        StatusBar1.Text = ScanTable.Rows.Count & " computer(s) found."
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' With no user name given, WMI connects with the local account.
    ''' </summary>
    Private ReadOnly Property UsedLocalAcct() As Boolean
        Get
            UsedLocalAcct = (Trim(txtUser.Text) = "")
        End Get
    End Property

    ''' <summary>
    ''' The grid's selected row, or Nothing with a hint in the status bar.
    ''' </summary>
    Private Function SelectedRow() As DataRow
        If IsNothing(ScanTable) Then
            StatusBar1.Text = "Scan the network first."
            Return Nothing
        End If
        If ExDataGrid1.CurrentRowIndex < 0 Or ExDataGrid1.CurrentRowIndex >= ScanTable.DefaultView.Count Then
            StatusBar1.Text = "Select a computer first."
            Return Nothing
        End If
        SelectedRow = ScanTable.DefaultView(ExDataGrid1.CurrentRowIndex).Row
    End Function

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then Exit Sub
        Dim rptFrm As New FullRpt
        rptFrm.ComputerId = row("Computer ID")
        rptFrm.UserId = row("User ID")
        rptFrm.IPAddress = row("IP Address")
        rptFrm.MACAddress = row("Mac Address")
        rptFrm.msiStrComputer = row("IP Address")
        rptFrm.msiStrU = txtUser.Text
        rptFrm.msiStrP = txtPassword.Text
        rptFrm.msiUsedLocalAcct = UsedLocalAcct
        rptFrm.ShowDialog()
        rptFrm.Dispose()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If IsNothing(ScanTable) Then
            StatusBar1.Text = "Scan the network first."
            Exit Sub
        End If
        Dim rptFrm As New AllGridFullRpt
        rptFrm.UserListGrid = ScanTable
        rptFrm.TotalRows = ScanTable.Rows.Count
        rptFrm.msiStrU = txtUser.Text
        rptFrm.msiStrP = txtPassword.Text
        rptFrm.msiUsedLocalAcct = UsedLocalAcct
        rptFrm.ShowDialog()
        rptFrm.Dispose()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then Exit Sub
        Dim profile As New Question
        profile.iCompID = row("IP Address")
        profile.iUserID = txtUser.Text
        profile.iPwdID = txtPassword.Text
        profile.UsedLocalAcct = UsedLocalAcct
        profile.iChoosen = "history"
        profile.ShowDialog()
        StatusBar1.Text = "User profile: " & profile.iPath
        profile.Dispose()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Me.Close()
    End Sub
End Class
