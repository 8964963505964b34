Option Strict Off
Option Explicit On 
Imports System.Drawing.Printing
Public Class Data

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Name of the button field, kept as is; print actions start from menu items.
    ''' </summary>
    Private printButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Fixed-pitch font for the body lines; its height sets the line spacing and the number of
    ''' lines per page.
    ''' </summary>
    Private printFont As New Font("Courier New", 10)
    ''' <summary>
    ''' Reader over the converted text, shared by the print and preview handlers and PrintPage, so
    ''' each page continues where the last stopped.
    ''' </summary>
    Private streamToPrint As System.IO.StreamReader
    ''' <summary>
    ''' Page number shown in the header; set back to 1 when a job starts and after the last page.
    ''' </summary>
    Private pageNum As Long = 1
    Private ms As System.IO.MemoryStream
    ''' <summary>
    ''' Seconds remaining, worked out by Timer1_Tick from iAddSec and the number of counted ticks.
    ''' </summary>
    Public TimeLeft As Integer
    ''' <summary>
    ''' Deadline, set in Data_Load to the load time plus iAddSec seconds.
    ''' </summary>
    Public iBeginning As Date
    Public iAddSec As Long = 0
    Private RunTimerCount As Long = 0
    ''' <summary>
    ''' When True, PrintPage rebuilds the reader from the text box before drawing, so output starts
    ''' at the first line.
    ''' </summary>
    Private PrintersIStart As Boolean = False
    Private PrintOrPrintPreview As String = ""
    ''' <summary>
    ''' 0 before the first page of a job and after the last page; 1 while later pages remain.
    ''' </summary>
    Private PrintPreviewCount As Long = 0

    Private Sub PrinterSettingsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        On Error Resume Next
        printDialog1.Document = ThePrintDocument
        printDialog1.ShowDialog()
    End Sub

    Private Sub PrintFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        On Error Resume Next
        PrintersIStart = True
        PrintOrPrintPreview = "Print"
        pageNum = 1
        ' Tabs become ten spaces and the "·" character becomes a space, and the text goes through
        ' code page 932, so the body prints the same way in print, preview and PrintPage.
        ms = New System.IO.MemoryStream _
            (System.Text.Encoding.GetEncoding(932).GetBytes _
                (Replace(Replace(TextBox1.Text, vbTab, Space(10)), "·", " ")))
        streamToPrint = New System.IO.StreamReader(ms, System.Text.Encoding.GetEncoding(932))
        printDialog1.Document = ThePrintDocument
        If printDialog1.ShowDialog() = DialogResult.OK Then
            ThePrintDocument.Print()
        End If
    End Sub

    Private Sub ThePrintDocument_PrintPage _
        (ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) _
            Handles ThePrintDocument.PrintPage

        On Error Resume Next

        ' The header is drawn before the body and pageNum is raised only after it, so the header
        ' shows the current page.
        Call DrawTopLabel(ev.Graphics)

        ' In preview mode, a job that starts on its first page reads from the top again, so each
        ' new render of the preview starts with the first line.
        If PrintPreviewCount = 0 And PrintOrPrintPreview = "PrintPreview" Then
            PrintersIStart = True
        End If
        If PrintersIStart = True Then
            ms = New System.IO.MemoryStream _
                (System.Text.Encoding.GetEncoding(932).GetBytes _
                    (Replace(Replace(TextBox1.Text, vbTab, Space(10)), "·", " ")))
            streamToPrint = New System.IO.StreamReader(ms, System.Text.Encoding.GetEncoding(932))
        End If

        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left - 60
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing

        ' Calculate the number of lines per page.
        linesPerPage = ev.MarginBounds.Height / _
           printFont.GetHeight(ev.Graphics)

        ' Print each line of the file.
        While count < linesPerPage
            line = streamToPrint.ReadLine()
            ' ReadLine gives Nothing once the text is used up, which ends the page early and marks
            ' the last page.
            If line Is Nothing Then
                Exit While
            End If
            yPos = topMargin + (count * printFont.GetHeight(ev.Graphics))
            ev.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, _
               leftMargin, yPos, New StringFormat())
            count += 1
        End While

        pageNum += 1

        ' If more lines exist, print another page.
        If Not (line Is Nothing) Then
            ev.HasMorePages = True
            PrintersIStart = False
            PrintPreviewCount = 1
        Else
            ev.HasMorePages = False
            ' Resetting here lets the next job or preview render start again at page 1.
            pageNum = 1
            PrintPreviewCount = 0
        End If
    End Sub
    Private Sub DrawTopLabel(ByVal g As Graphics)
        On Error Resume Next
        Dim topMargin As Integer = ThePrintDocument.DefaultPageSettings.Margins.Top
        Dim BasicFont As New Font("Times New Roman", 12)
        ' The band and its label sit at fixed page coordinates, whatever the page margins are.
        g.FillRectangle _
        (New SolidBrush(Color.LightGray), 40, 30, 700, 35)
        g.DrawString( _
        ("NetworkGazer - " + CStr(Now) + _
         "                                                                                     " + _
         "Page # " + CStr(pageNum)), _
        BasicFont, New SolidBrush(Color.Black), 50, 35, New StringFormat())
    End Sub

    Private Sub PreviewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        On Error Resume Next
        PrintersIStart = True
        PrintOrPrintPreview = "PrintPreview"
        PrintPreviewCount = 0
        pageNum = 1
        ms = New System.IO.MemoryStream _
            (System.Text.Encoding.GetEncoding(932).GetBytes _
                (Replace(Replace(TextBox1.Text, vbTab, Space(10)), "·", " ")))
        streamToPrint = New System.IO.StreamReader(ms, System.Text.Encoding.GetEncoding(932))
        Dim OldController As PrintController = ThePrintDocument.PrintController
        PrintPreviewDialog1.Document = ThePrintDocument
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        PrintPreviewDialog1.FormBorderStyle = FormBorderStyle.Fixed3D
        PrintPreviewDialog1.ShowDialog()
        ThePrintDocument.PrintController = OldController
    End Sub

    Private Sub SaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Try
            saveFileDialog1.Filter = "(Text File)|*.txt"
            saveFileDialog1.Title = "Save Data To File?"
            saveFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory() + "\"
            ' The default name is today's short date with each "/" replaced by "_", since "/"
            ' can't be used in a file name.
            saveFileDialog1.FileName = Replace(DateTime.Today.ToShortDateString, "/", "_") & ".txt"
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' FileMode.Create makes the file empty if it already exists, so the saved text
                ' replaces the old content.
                Dim fileStream As New System.IO.FileStream(saveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Dim swFile As New System.IO.StreamWriter(fileStream)
                swFile.Flush()
                swFile.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
                swFile.Write(TextBox1.Text)
                swFile.Flush()
                swFile.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Error...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        If IsNothing(iAddSec) = False Then
            If iAddSec > 0 Then
                ' DateDiff is negative before the deadline, e.g. with iAddSec 60, ten seconds in
                ' it gives -50, plus 60 is 10, which falls between 0 and 61, so the tick is
                ' counted.
                If (DateDiff(DateInterval.Second, iBeginning, Now) + iAddSec > 0 And DateDiff(DateInterval.Second, iBeginning, Now) + iAddSec < (iAddSec + 1)) Then
                    RunTimerCount = RunTimerCount + 1
                End If
                TimeLeft = iAddSec - RunTimerCount
                ' Once the deadline has passed, the countdown is set to zero and the timer stops.
                If (iBeginning < Now) Then
                    TimeLeft = 0
                    Timer1.Enabled = False
                End If
            Else
                Timer1.Enabled = False
            End If
        Else
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub Data_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsNothing(iAddSec) = False Then
            If iAddSec > 0 Then
                ' The deadline is set only for a positive iAddSec; with zero, the first tick stops
                ' the timer.
                iBeginning = DateAdd("s", iAddSec, Now)
            End If
        End If
    End Sub
End Class
