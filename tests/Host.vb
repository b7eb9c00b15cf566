''' <summary>
''' What the tests share: pages written to a temp folder, a shown form holding tiles in a
''' FlowLayoutPanel as a host lays them out, and a wait that lets posted events run.
''' </summary>
Module Host

    Private mFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "WebBrowserControl.Tests")

    ''' <summary>Writes a page with that title and that many lines, and returns its file: URL.</summary>
    Function Page(ByVal title As String, Optional ByVal lines As Integer = 5) As String
        IO.Directory.CreateDirectory(mFolder)
        Dim path As String = IO.Path.Combine(mFolder, title & ".html")
        IO.File.WriteAllText(path, "<html><head><title>" & title & "</title></head><body>" & New String(ControlChars.Lf, lines) & "</body></html>")
        Return New Uri(path).AbsoluteUri
    End Function

    ''' <summary>Shows a form with these tiles in a FlowLayoutPanel.</summary>
    Function Show(ByVal ParamArray tiles As UserControl1()) As Form
        Dim form As New Form
        Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        form.Size = New Drawing.Size(700, 500)
        form.Controls.Add(flow)
        flow.Controls.AddRange(tiles)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Lets events run until the condition holds or two seconds pass.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(2)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function

    ''' <summary>Navigates the tile and waits until its page has loaded.</summary>
    Sub Load(ByVal tile As UserControl1, ByVal url As String)
        Dim loaded As Boolean = False
        Dim handler As UserControl1.myNavCompleteEventHandler = Sub(sender) loaded = True
        AddHandler tile.myNavComplete, handler
        tile.Navigate(url)
        Assert.True(WaitFor(Function() loaded), "the page did not load: " & url)
        RemoveHandler tile.myNavComplete, handler
    End Sub
End Module
