' Lets the user pick categories of machine information, gathers them on a background thread
' through a Rpt object, and shows the result in a Data dialog. Button1 copies the checkbox states
' and the msiStr fields into a new Rpt, then starts its RunEven on a thread. It records the thread
' and the Rpt in two collections under the same key. Timer1 polls those Rpt objects from the UI
' thread, mirroring iWorkingON into the status bar, and once iprocessed reads true it opens the
' report and restores the form. Closing the form runs KillOpenThreads, and each checkbox handler
' keeps Button1 enabled only while at least one category is checked.
Option Strict Off
Option Explicit On 
Imports System.Threading
Partial Public Class FullRpt
    ''' <summary>
    ''' Threads started by Button1, keyed by form name, "_Thread_" and the thread's hash code;
    ''' colThreadHandlerRpt stores the matching Rpt under the same key, e.g. "FullRpt_Thread_42".
    ''' </summary>
    Public colRptThreads As Collection

    Public colThreadHandlerRpt As Collection
    ''' <summary>
    ''' These four values are only read by Timer1_Tick for the report header, so an empty value
    ''' prints a bare label.
    ''' </summary>
    Public ComputerId As String = ""
    Public UserId As String = ""
    Public IPAddress As String = ""
    Public MACAddress As String = ""
    ''' <summary>
    ''' Copied onto the Rpt before its thread starts; changes made after the click do not reach a
    ''' running request.
    ''' </summary>
    Public msiStrP As String = ""
    Public msiStrComputer As String = ""
    Public msiStrU As String = ""
    Public msiUsedLocalAcct As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False
        StatusBar1.Text = "Processing Request..."

        Dim rpts As New Rpt(1)

        ' Each click creates fresh collections, so the timer and KillOpenThreads see only this
        ' request's thread and Rpt.
        colRptThreads = New Collection()
        colThreadHandlerRpt = New Collection()
        Dim tempRptThread As Thread
        Dim newclsThread As ThreadStart = AddressOf rpts.RunEven

        ' Every input is assigned before Start, so RunEven sees the full set of options from its
        ' first instruction.
        rpts.iStrComputer = Me.msiStrComputer
        rpts.iStrP = Me.msiStrP
        rpts.iStrU = Me.msiStrU
        rpts.iUsedLocalAcct = msiUsedLocalAcct
        rpts.iBios = Me.cbBios.Checked
        rpts.iLoginProfile = Me.cbLogin.Checked
        rpts.iOperatingSystem = Me.cbOS.Checked
        rpts.iProcessorInfo = Me.cbProcessor.Checked
        rpts.iShares = Me.cbShares.Checked
        rpts.iNetworkAdapter = Me.cbAdapt.Checked

        rpts.iInstalledProducts = Me.cbProducts.Checked
        rpts.iDiskDrive = Me.cbDiskDr.Checked

        ' Cleared before the thread starts so Timer1_Tick does not show a report until the Rpt
        ' marks itself processed.
        rpts.iprocessed = False
        tempRptThread = New Thread(newclsThread)
        tempRptThread.Start()
        tempRptThread.Name = Me.Name & "_Thread_" & tempRptThread.GetHashCode.ToString
        colRptThreads.Add(tempRptThread, Me.Name & "_Thread_" & tempRptThread.GetHashCode.ToString)
        colThreadHandlerRpt.Add(rpts, (Me.Name & "_Thread_" & tempRptThread.GetHashCode.ToString))
        ' Polling starts only after both collections hold their entries, since Timer1_Tick walks
        ' colThreadHandlerRpt.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears iprocessed first so a pending tick will not open a report. It then aborts each thread
    ''' still alive, ignoring any exception Abort raises.
    ''' </summary>
    Public Sub KillOpenThreads()
        If IsNothing(colThreadHandlerRpt) = False Then
            Dim rptHandler As Rpt
            For Each rptHandler In colThreadHandlerRpt
                rptHandler.iprocessed = False
            Next
        End If
        If IsNothing(colRptThreads) = False Then
            Dim t As Thread
            For Each t In colRptThreads
                If t.IsAlive Then
                    Try
                        t.Abort()
                    Catch exc As Exception
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so it can update StatusBar1 and open the dialog directly while the
    ''' worker only sets fields on its Rpt.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If IsNothing(colThreadHandlerRpt) = False Then
            Dim rptHandler As Rpt
            Dim bRemove As Boolean = False
            For Each rptHandler In colThreadHandlerRpt
                ' With several handlers, the status bar ends each tick showing the last one's
                ' progress text.
                StatusBar1.Text = rptHandler.iWorkingON
                If rptHandler.iprocessed = True Then
                    ' bRemove limits each tick to one report dialog, even if more than one Rpt is
                    ' processed.
                    If bRemove = False Then
                        Try
                            Dim tempTxtScreen As New Data
                            tempTxtScreen.Text = "Full Report"

                            tempTxtScreen.TextBox1.Text = "Computer Id: " & ComputerId & "" & vbTab & vbTab & "User Id: " & UserId & "" & vbCrLf & "IP Address: " & IPAddress & "" & vbTab & vbTab & "MAC Address: " & MACAddress & "" & vbCrLf & "" & rptHandler.iReturnRpt & ""
                            tempTxtScreen.TabIndex = 1
                            ' ShowDialog keeps pumping messages, so the timer must stop first or
                            ' later ticks would open the same report again while this one is
                            ' shown.
                            Timer1.Enabled = False
                            tempTxtScreen.ShowDialog()

                            tempTxtScreen.Dispose()

                            Me.Cursor = Cursors.Arrow
                            Me.Button1.Enabled = True
                            Timer1.Enabled = False
                        Catch exc As Exception
                            'Do nothing
                        End Try
                        ' Set even when building or showing the dialog failed, so the rest of this
                        ' tick opens nothing more.
                        bRemove = True
                    End If
                End If
            Next
            rptHandler = Nothing
        End If
    End Sub
    Private Sub FullRpt_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call KillOpenThreads()
    End Sub

    ''' <summary>
    ''' All eight handlers apply the same rule: Button1 is enabled if any category is checked;
    ''' unchecking the last one disables it.
    ''' </summary>
    Private Sub cbBios_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBios.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbLogin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLogin.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbAdapt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAdapt.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbProcessor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProcessor.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOS.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbShares_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShares.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub cbDiskDr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDiskDr.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same test as the other handlers, so checking only cbProducts enables Button1 and clearing it
    ''' again disables the button.
    ''' </summary>
    Private Sub cbProducts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProducts.CheckedChanged
        If cbBios.Checked Or cbLogin.Checked Or cbAdapt.Checked Or cbProcessor.Checked Or cbOS.Checked Or cbShares.Checked Or cbDiskDr.Checked Or cbProducts.Checked Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub
End Class
