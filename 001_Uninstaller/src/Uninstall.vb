' Asks the user to confirm, then stops any running NetworkGazer processes and runs MsiExec with a
' fixed product code through a hidden cmd.exe started in the system folder. Answering No ends Main
' before anything is stopped or run.
Imports System
Imports Microsoft.VisualBasic
Imports System.Diagnostics

Module Uninstall

    <STAThread()> _
    Sub Main()


        Dim i As Integer = 0

        i = MessageBox.Show("Are you sure you want to uninstall NetworkGazer.  Press 'OK' to uninstall or press 'No' to cancel. " & vbCrLf & vbCrLf & _
        "Do you wish to uninstall?", "Uninstall NetworkGazer...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        ' Button2 makes No the default, so pressing Enter cancels.
        If i = DialogResult.No Then
            Exit Sub
        End If

        ' Errors while finding or killing processes are swallowed, so the MsiExec step still runs.
        Try

            Dim p() As Process

            p = Process.GetProcessesByName("NetworkGazer")
            Dim pi As Process
            For Each pi In p

                If pi.ProcessName = "NetworkGazer" Then
                    pi.Kill()
                End If
            Next
        Catch ex As Exception

        End Try

        Dim unInstall As New Process
        Dim SysFold As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

        'Network Gazer Installation
        unInstall.StartInfo.FileName = "cmd.exe"
        ' The && chain runs MsiExec only if the cd into the system folder succeeds.
        unInstall.StartInfo.Arguments = "/C cd " & SysFold & " && MsiExec.exe /I{0C8C77A5-9D12-4CAB-B917-5F8029A21F13} && exit"

        unInstall.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        unInstall.StartInfo.CreateNoWindow = True
        unInstall.Start()
        ' Main blocks here until cmd.exe ends.
        unInstall.WaitForExit()
        If unInstall.HasExited = False Then
            unInstall.Kill()
        End If
        unInstall.Close()

    End Sub

End Module
