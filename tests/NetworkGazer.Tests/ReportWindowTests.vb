Imports System.Drawing.Printing
Imports NetworkGazer

Public Class ReportWindowTests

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
        AddHandler frm.ThePrintDocument.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                                       count += 1
                                                       If Not e.HasMorePages Then
                                                           pages.Add(count)
                                                           count = 0
                                                       End If
                                                   End Sub
        Dim controller As PrintController = frm.ThePrintDocument.PrintController
        For run As Integer = 1 To 2
            WhenShown(Of PrintPreviewDialog)(Sub(d) d.Close())
            frm.MenuItem5.PerformClick()
        Next
        ' The preview hands the document back with the controller that Print uses.
        Assert.Same(controller, frm.ThePrintDocument.PrintController)
        Assert.Equal(2, pages.Count)
        Assert.True(pages(0) > 1)
        Assert.Equal(pages(0), pages(1))
        frm.MenuItem7.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveWritesTheReportText()
        Dim frm As Data = Window()
        Dim file As String = Path.Combine(Path.GetTempPath(), "ng-report-" & Guid.NewGuid().ToString("N") & ".txt")
        ' The file dialog: its name box is the one holding the proposed name.
        WhenShown(Of Form)(Sub(d)
                               For Each c As Control In d.Controls
                                   If TypeOf c Is ComboBox AndAlso c.Text.EndsWith(".txt") Then c.Text = file
                               Next
                               d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                           End Sub, "Save Data To File?")
        frm.MenuItem8.PerformClick()
        frm.Close()
        Assert.Equal(frm.TextBox1.Text, IO.File.ReadAllText(file))
    End Sub
End Class
