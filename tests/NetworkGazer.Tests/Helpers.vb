<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: data files for the stand-ins, and answering the dialogs that the
''' program shows modally.
''' </summary>
Module Helpers

    ''' <summary>A new folder of WMI answers, one file per computer, for the WMI stand-in.</summary>
    Sub UseWmi(ByVal ParamArray computerAndText() As String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ng-wmi-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For i As Integer = 0 To computerAndText.Length - 1 Step 2
            File.WriteAllText(Path.Combine(folder, computerAndText(i) & ".txt"), computerAndText(i + 1))
        Next
        Environment.SetEnvironmentVariable("NETWORKGAZER_WMI_FOLDER", folder)
    End Sub

    ''' <summary>
    ''' Once a visible form of type T (with that title, and ready, when they are given) opens, also
    ''' from another thread, act runs on it; the timer ticks inside the modal loop of the call that
    ''' shows it. Stop the returned timer where the form may not come.
    ''' </summary>
    Function WhenShown(Of T As Form)(ByVal act As Action(Of T), Optional ByVal title As String = Nothing, Optional ByVal ready As Func(Of T, Boolean) = Nothing) As Timer
        Dim timer As New Timer
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T AndAlso f.Visible AndAlso (title Is Nothing OrElse f.Text = title) AndAlso _
                                          (ready Is Nothing OrElse ready(CType(f, T))) Then
                                           timer.Stop()
                                           act(CType(f, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>The text of the report window that the next run shows, which is then closed.</summary>
    Function ReportShown(ByVal start As Action) As String
        Dim text As String = Nothing
        WhenShown(Of NetworkGazer.Data)(Sub(d)
                                            text = d.TextBox1.Text
                                            d.Close()
                                        End Sub)
        start()
        Dim until As Date = Now.AddSeconds(60)
        Do While text Is Nothing And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return text
    End Function
End Module
