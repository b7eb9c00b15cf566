''' <summary>
''' What the tests share: pages written to a temp folder, a shown form holding tiles in a
''' FlowLayoutPanel as a host lays them out, and waits that let posted events run.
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

    ''' <summary>Lets events run until the condition holds or the seconds pass.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 3) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function

    ''' <summary>Counts the tile's myNavComplete events.</summary>
    Function Loads(ByVal tile As UserControl1) As Func(Of Integer)
        Dim count As Integer = 0
        AddHandler tile.myNavComplete, Sub(sender) count += 1
        Return Function() count
    End Function

    ''' <summary>Navigates the tile and waits until its page has loaded.</summary>
    Sub Load(ByVal tile As UserControl1, ByVal url As String)
        Dim loaded As Func(Of Integer) = Loads(tile)
        tile.Navigate(url)
        Assert.True(WaitFor(Function() loaded() > 0), "the page did not load: " & url)
    End Sub

    ''' <summary>The page's scroll position, as the HTML element holds it.</summary>
    Property PageTop(ByVal tile As UserControl1) As Integer
        Get
            Return tile.WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop
        End Get
        Set(ByVal value As Integer)
            tile.WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop = value
        End Set
    End Property

    ''' <summary>Calls a control's protected On... method, as a user's click or drop does.</summary>
    Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Calls open, which shows a modal dialog, and runs each step in turn on the next form that
    ''' opens (a dialog, then a message box that it shows). A form still open after its step closes.
    ''' </summary>
    Sub Answer(ByVal open As Action, ByVal ParamArray steps As Action(Of Form)())
        Dim failure As Exception = Nothing
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim handled As New List(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) Not before.Contains(f) AndAlso Not handled.Contains(f))
                If shown Is Nothing OrElse handled.Count = steps.Length Then Return
                handled.Add(shown)
                ' The step is posted, so that this tick ends before a message box in the step opens.
                Dim stepAction As Action(Of Form) = steps(handled.Count - 1)
                shown.BeginInvoke(Sub()
                                      Try
                                          stepAction(shown)
                                      Catch ex As Exception
                                          If failure Is Nothing Then failure = ex
                                      End Try
                                      If Not shown.IsDisposed Then shown.Close()
                                  End Sub)
            End Sub
        timer.Start()
        open()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("a dialog step failed", failure)
        Assert.Equal(steps.Length, handled.Count)
    End Sub
End Module
