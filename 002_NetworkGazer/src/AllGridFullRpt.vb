' Lets the user tick which inventory categories to gather, runs an AllGridUserRpt on a worker
' thread, and shows its text result in a Data dialog. Button1 copies the credentials, the user
' grid and the checkbox choices into the report object, starts the thread, and files the thread
' and the report in two collections under one shared key. Timer1 polls the report objects to
' update the status bar and opens the result once iprocessed turns True. Button3, Button2 and form
' closing all stop work through KillOpenThreads. On activation the form sometimes reads stored
' activation values from the registry, checks them, and may show a HowLong dialog.
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Win32
Imports System.Threading
Imports VB = Microsoft.VisualBasic

Public Class AllGridFullRpt

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both collections are rebuilt on every run and use the same key string, so a thread and the
    ''' report object it runs are paired by name.
    ''' </summary>
    Public colRptThreads As Collection
    Public colThreadHandlerRpt As Collection
    Public ComputerId As String = ""
    Public TotalRows As Long = 0
    Public UserId As String = ""
    Public IPAddress As String = ""
    Public MACAddress As String = ""
    Public UserListGrid As DataTable
    Public msiStrP As String = ""
    Public msiStrComputer As String = ""
    Public msiStrU As String = ""
    Public msiUsedLocalAcct As Boolean = False
    Dim cReg As New cRegistry
    Dim ProductKey1 As String = ""
    Dim ProductKey2 As String = ""
    Dim ProductKey3 As String = ""
    Dim ProductKey4 As String = ""
    Dim S1 As String = ""
    Dim S2 As String = ""
    Dim S3 As String = ""
    Dim S4 As String = ""
    Dim InDate As Date = "01/01/2050"
    Dim ProductKeyActX As String = ""
    Dim AcceptEULA As String = ""
    ''' <summary>
    ''' Compared at the end of the Activated handler with the four stored key pieces joined by
    ''' hyphens; a match leads to the HowLong dialog.
    ''' </summary>
    Dim tId As String = "HAc@5-aF6ES-1H%Mc-EZ2Au"
    ''' <summary>
    ''' Showed3Times limits the HowLong dialog to three showings per form instance. LastTimeWarShown
    ''' starts at construction, so the first check needs more than five minutes since the form was
    ''' created.
    ''' </summary>
    Dim Showed3Times As Integer = 0
    Dim LastTimeWarShown As Date = Now
    ''' <summary>
    ''' Joins the decimal character codes of s with no separators, so "AB" becomes "6566". The
    ''' result starts as Nothing, so an empty s returns Nothing.
    ''' </summary>
    Private Function ToAsciiCodes(ByVal s As String) As String
        Dim i As Integer
        For i = 1 To Len(s)
            ToAsciiCodes = ToAsciiCodes & Asc(Mid(s, i, 1))
        Next
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False
        StatusBar1.Text = "Processing Request..."
        ' Every field below is assigned before t1.Start, so the worker thread sees the full set of
        ' inputs when RunEven begins.
        Dim rpts As New AllGridUserRpt(1)
        colRptThreads = New Collection
        colThreadHandlerRpt = New Collection
        Dim runReport As New ThreadStart(AddressOf rpts.RunEven)
        rpts.iStrP = msiStrP
        rpts.iStrU = msiStrU
        rpts.UserListGrid = UserListGrid
        rpts.TotalRows = TotalRows
        rpts.iUsedLocalAcct = msiUsedLocalAcct
        rpts.iBios = cbBios.Checked
        rpts.iLoginProfile = cbLogin.Checked
        rpts.iOperatingSystem = cbOS.Checked
        rpts.iProcessorInfo = cbProcessor.Checked
        rpts.iShares = cbShares.Checked
        rpts.iNetworkAdapter = cbAdapt.Checked
        rpts.iInstalledProducts = cbProducts.Checked
        rpts.iDiskDrive = cbDiskDr.Checked
        ' Cleared so that Timer1 cannot open a result before the worker thread sets this flag.
        rpts.iprocessed = False
        Dim t1 As New Thread(runReport)
        t1.Start()
        ' The name is built from the thread's hash code. Because both collections are new on this
        ' run, each holds exactly one entry under this key.
        t1.Name = Me.Name & "_Thread_" & t1.GetHashCode.ToString
        colRptThreads.Add(t1, Me.Name & "_Thread_" & t1.GetHashCode.ToString)
        colThreadHandlerRpt.Add(rpts, Me.Name & "_Thread_" & t1.GetHashCode.ToString)
        Button1.Enabled = False
        Button3.Enabled = True
        ' From here on, Timer1_Tick is the only place the result is picked up.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' First sets iprocessed to False on every report, so a tick that is already queued shows
    ''' nothing. Then it aborts each thread still alive and ignores any exception from Abort. The
    ''' collections are kept, so calling it twice is harmless.
    ''' </summary>
    Overloads Sub KillOpenThreads()
        If Not IsNothing(colThreadHandlerRpt) Then
            Dim rpt As AllGridUserRpt
            For Each rpt In colThreadHandlerRpt
                rpt.iprocessed = False
            Next
        End If
        If Not IsNothing(colRptThreads) Then
            Dim t As Thread
            For Each t In colRptThreads
                If t.IsAlive Then
                    Try
                        t.Abort()
                    Catch ERRTHREADCLOSE As Exception
                        'nothing
                    End Try
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows each report's iWorkingON text in the status bar. Once a report is finished it opens at
    ''' most one result dialog per tick, guarded by hasShown.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not IsNothing(colThreadHandlerRpt) Then
            Dim hasShown As Boolean = False
            Dim rpt As AllGridUserRpt
            For Each rpt In colThreadHandlerRpt
                StatusBar1.Text = rpt.iWorkingON
                If rpt.iprocessed = True And Not hasShown Then
                    Try
                        Dim rptFrm As New Data
                        rptFrm.Text = "Full Report"
                        rptFrm.TextBox1.Text = rpt.iReturnRpt
                        rptFrm.TabIndex = 1
                        ' The timer is turned off before ShowDialog. The modal dialog still pumps
                        ' messages, so without this, ticks would keep firing and could open more
                        ' copies of the report.
                        Timer1.Enabled = False
                        Button3.Enabled = False
                        rptFrm.ShowDialog()
                        rptFrm.Dispose()
                        StatusBar1.Text = ""
                        Me.Cursor = Cursors.Arrow
                        Button1.Enabled = True
                        Timer1.Enabled = False
                    Catch ex As Exception
                        Console.WriteLine(ex.Message.ToString)
                    End Try
                    hasShown = True
                End If
            Next
            rpt = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Stops any running report so no worker thread is left alive after the form goes away.
    ''' </summary>
    Private Sub AllGridFullRpt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        KillOpenThreads()
    End Sub
    ''' <summary>
    ''' Each checkbox handler uses the same rule: Button1 is enabled only while at least one
    ''' category is ticked. Unticking the last one disables it.
    ''' </summary>
    Private Sub cbBios_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBios.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub

    Private Sub cbLogin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLogin.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub

    Private Sub cbAdapt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAdapt.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub

    Private Sub cbProcessor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProcessor.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub

    Private Sub cbOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOS.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub

    Private Sub cbShares_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShares.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub
    Private Sub cbDiskDr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDiskDr.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub
    Private Sub cbProducts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProducts.CheckedChanged
        If cbBios.Checked = True Or cbLogin.Checked = True Or cbAdapt.Checked = True Or cbProcessor.Checked = True Or cbOS.Checked = True Or cbShares.Checked = True Or cbDiskDr.Checked = True Or cbProducts.Checked = True Then Button1.Enabled = True Else Button1.Enabled = False
    End Sub
    ''' <summary>
    ''' Cancels the run and puts the buttons, cursor and timer back to their idle state.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        KillOpenThreads()
        Button1.Enabled = True
        Button3.Enabled = False
        Me.Cursor = Cursors.Arrow
        Timer1.Enabled = False
        StatusBar1.Text = "Aborted report successfully."
    End Sub
    ''' <summary>
    ''' Closing the form raises Closing, which calls KillOpenThreads again. The second pass only
    ''' aborts threads that are still alive.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        KillOpenThreads()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every activation of the form, so the checks below are spread out by chance and by
    ''' time.
    ''' </summary>
    Private Sub AllGridFullRpt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Randomize()
        ' Gives a value from 1 to 10. The check goes ahead only when it equals 4, so about one
        ' activation in ten, and only with fewer than three prior showings and more than five
        ' minutes since the last one.
        Dim rndInteger As Integer = Int((10 * Rnd()) + 1)
        If rndInteger = 4 And Showed3Times < 3 And DateDiff(DateInterval.Minute, LastTimeWarShown, Now) > 5 Then
            Try
                ' If reading the registry fails, the exception is swallowed and the fields keep
                ' their earlier values, which start as empty. Empty values then fail the length
                ' check below.
                With cReg
                    .sectionKey = "Software\NetworkGazerActI"
                    .valueKey = "ActI"
                    ProductKey1 = .value
                    .valueKey = "ActI2"
                    ProductKey2 = .value
                    .valueKey = "ActI3"
                    ProductKey3 = .value
                    .valueKey = "ActI4"
                    ProductKey4 = .value
                    .valueKey = "ActX"
                    ProductKeyActX = .value
                    .valueKey = "AcceptEULA"
                    AcceptEULA = .value
                    .valueKey = "S1"
                    S1 = .value
                    .valueKey = "S2"
                    S2 = .value
                End With
            Catch ex As Exception
            End Try

            ' Each of the four key pieces must be at least five characters long. Otherwise the
            ' form closes and End stops the whole application at once.
            If Len(ProductKey1) < 5 Or Len(ProductKey4) < 5 Or Len(ProductKey2) < 5 Or Len(ProductKey3) < 5 Then
                MessageBox.Show("Product code activation error.  Please reinstall NetworkGazer and enter in the product activation code you received with your purchase.", "Activation Error...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Me.Close()
                End
            End If
            ' S1 must equal the character codes of piece 1 + "pwd" + piece 4, and S2 must equal
            ' those of piece 2 + "pwd" + piece 3. For example, pieces "AAAAA" and "BBBBB" give
            ' "6565656565" + "112119100" + "6666666666". Any mismatch ends the application the
            ' same way as above.
            If S1 <> ToAsciiCodes(ProductKey1 & "pwd" & ProductKey4) Or S2 <> ToAsciiCodes(ProductKey2 & "pwd" & ProductKey3) Then
                MessageBox.Show("Product code activation error.  Please reinstall NetworkGazer and enter in the product activation code you received with your purchase.", "Activation Error...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Me.Close()
                End
            End If

            ' A match raises the showing count and restarts the five-minute interval after the
            ' modal HowLong dialog closes.
            If ProductKey1 & "-" & ProductKey2 & "-" & ProductKey3 & "-" & ProductKey4 = tId Then
                Showed3Times = Showed3Times + 1
                Dim rd As New HowLong
                rd.ShowDialog()
                LastTimeWarShown = Now
                Me.Cursor = Cursors.Arrow
                If rd.DialogResult = DialogResult.OK Then
                    rd.Dispose()
                End If

            End If
        End If
    End Sub
End Class
