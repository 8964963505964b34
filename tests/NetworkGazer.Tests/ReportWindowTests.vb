Imports System.Drawing.Printing
Imports NetworkGazer

Public Class ReportWindowTests

    ''' <summary>
    ''' Fills the window with 150 lines, enough for the first preview to span more than one page.
    ''' </summary>
    Private Shared Function Window() As Data
        Window = New Data
        For i As Integer = 1 To 150
            Window.TextBox1.AppendText("line " & i & vbCrLf)
        Next
        Window.Show()
    End Function

    <Fact>
    Public Sub EachPreviewDrawsEveryPageAgain()
        Dim frm As Data = Window()
        Dim pages As New List(Of Integer)
        Dim count As Integer = 0
        ' Counts PrintPage calls. When a page reports no more pages, the handler stores the count
        ' and starts again, so each preview run adds one page total to the list.
        AddHandler frm.ThePrintDocument.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                                       count += 1
                                                       If Not e.HasMorePages Then
                                                           pages.Add(count)
                                                           count = 0
                                                       End If
                                                   End Sub
        Dim controller As PrintController = frm.ThePrintDocument.PrintController
        ' Two previews in a row must draw the same number of pages, so the page position has to
        ' start over each time the document is printed.
        For run As Integer = 1 To 2
            WhenShown(Of PrintPreviewDialog)(Sub(d) d.Close())
            frm.MenuItem5.PerformClick()
        Next
        ' The preview hands the document back with the controller that Print uses.
        Assert.Same(controller, frm.ThePrintDocument.PrintController)
        Assert.Equal(2, pages.Count)
        Assert.True(pages(0) > 1)
        Assert.Equal(pages(0), pages(1))
        ' MenuItem7 closes the window, which the disposal assert confirms.
        frm.MenuItem7.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub PrintKeepsCharactersBeyondAscii()
        Dim frm As New Data
        frm.TextBox1.Text = "Жα"
        frm.Show()
        ' The pages are drawn into images instead of going to the printer.
        Dim pages As New PreviewPrintController
        frm.ThePrintDocument.PrintController = pages
        ' The OK button of the dialog titled Print is pressed when it shows, so printing goes on
        ' to the preview controller.
        WhenShown(Of Form)(Sub(d) d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick(), "Print")
        frm.MenuItem4.PerformClick()
        Dim margins As Margins = frm.ThePrintDocument.DefaultPageSettings.Margins
        frm.Close()
        Dim printed As Bitmap = CType(pages.GetPreviewPageInfo()(0).Image, Bitmap)
        ' The same line drawn as the report window draws it, 60 units left of the margin.
        Dim expected As New Bitmap(printed.Width, printed.Height)
        Using g As Graphics = Graphics.FromImage(expected)
            g.Clear(Color.White)
            ' Drawing the same characters with the same font and position gives a reference image.
            ' Matching pixels show the Cyrillic and Greek letters were drawn as given, not
            ' replaced.
            g.DrawString("Жα", New Font("Courier New", 10), Brushes.Black, margins.Left - 60, margins.Top, New StringFormat())
        End Using
        ' Only 21 rows from the top margin and 301 columns from the left edge are compared.
        For y As Integer = margins.Top To margins.Top + 20
            For x As Integer = 0 To 300
                Assert.Equal(expected.GetPixel(x, y), printed.GetPixel(x, y))
            Next
        Next
    End Sub

    ''' <summary>Answers the file dialog of File > Save with the given file name.</summary>
    Private Shared Sub SaveAs(ByVal frm As Data, ByVal file As String)
        ' The file dialog: its name box is the one holding the proposed name.
        WhenShown(Of Form)(Sub(d)
                               For Each c As Control In d.Controls
                                   If TypeOf c Is ComboBox AndAlso c.Text.EndsWith(".txt") Then c.Text = file
                               Next
                               d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                           End Sub, "Save Data To File?")
        ' The answer is arranged before File > Save is clicked, because the dialog blocks until it
        ' is answered.
        frm.MenuItem8.PerformClick()
    End Sub

    <Fact>
    Public Sub SaveWritesTheReportText()
        Dim frm As Data = Window()
        ' A GUID in N format gives a fresh name each run, so no earlier file can be read back.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ng-report-" & Guid.NewGuid().ToString("N") & ".txt")
        SaveAs(frm, file)
        frm.Close()
        ' The file must hold exactly the window's text, line breaks included.
        Assert.Equal(frm.TextBox1.Text, IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub SaveThatFailsSaysSo()
        Dim frm As Data = Window()
        Dim notice As String = Nothing
        ' The returned timer is kept so it can be disposed once the error message has been
        ' answered.
        Dim answer As Timer = WhenShown(Of Form)(Sub(f)
                                                     notice = f.Text
                                                     f.Close()
                                                 End Sub, "Save Error...")
        ' No file can be made in /proc.
        SaveAs(frm, "/proc/ng-report.txt")
        frm.Close()
        answer.Dispose()
        Assert.Equal("Save Error...", notice)
    End Sub
End Class
