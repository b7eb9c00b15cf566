' Stands in for the browser engine that Mono's WinForms WebBrowser loads as the assembly mono-webkit
' when MONO_BROWSER_ENGINE=webkit. It paints nothing. Go reads the page (file: from disk, http: and
' https: through WebClient), takes the text of its <title>, and makes a document whose HTML and
' BODY elements keep their scroll positions within the page's extent, as a browser does: its lines
' times LineHeight high, its longest line times CharWidth wide, less the view's size.
Namespace Mono.WebKit

    ''' <summary>
    ''' The class that Mono creates. Visual Basic cannot declare IWebBrowser.CreateNewWindow (its
    ''' delegate returns a value), so creating it hands out a proxy instead: each IWebBrowser call goes
    ''' to the Engine member of the same name and signature, if it has one.
    ''' </summary>
    <EngineProxy()>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    Public Class EngineProxyAttribute
        Inherits ProxyAttribute
        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return New EngineProxy().GetTransparentProxy()
        End Function
    End Class

    Friend Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo
        Private mEngine As New Engine

        Public Sub New()
            MyBase.New(GetType(WebBrowser))
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            End If
            Dim called As IMethodCallMessage = msg
            Dim method As Reflection.MethodInfo = GetType(Engine).GetMethod(called.MethodName, called.MethodSignature)
            Dim result As Object = Nothing
            Dim returned As Type = DirectCast(called.MethodBase, Reflection.MethodInfo).ReturnType
            If method IsNot Nothing Then
                result = method.Invoke(mEngine, called.Args)
            ElseIf returned.IsValueType And returned IsNot GetType(Void) Then
                ' A member that the engine leaves out returns its type's default.
                result = Activator.CreateInstance(returned)
            End If
            Return New ReturnMessage(result, Nothing, 0, Nothing, called)
        End Function

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser)
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName
    End Class

    Public Class Engine
        Implements INavigation

        Friend ViewWidth As Integer
        Friend ViewHeight As Integer
        Private mUrl As String
        Private mDocument As Page
        Private mUiThread As System.Threading.SynchronizationContext

        ''' <summary>
        ''' The handle is ignored and True is always returned, whereas the mono-webkit engine puts
        ''' its view into that window. The synchronization context is taken from the calling thread
        ''' and every Go posts its load to it, so Load must come before any Go.
        ''' </summary>
        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            mUiThread = New System.Windows.Forms.WindowsFormsSynchronizationContext()
            Resize(width, height)
            Return True
        End Function

        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
            ViewWidth = width
            ViewHeight = height
        End Sub

        Public Sub Go(ByVal url As String) Implements INavigation.Go
            ' A browser loads after Navigate has returned, so the load is posted to the UI thread. A
            ' reload from now on loads this url, even before it has loaded.
            mUrl = url
            mUiThread.Post(AddressOf LoadPage, url)
        End Sub

        ''' <summary>
        ''' The load flags are ignored here, and each load reads the page afresh.
        ''' </summary>
        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        Public Sub Reload() Implements INavigation.Reload
            If mUrl IsNot Nothing Then Go(mUrl)
        End Sub

        ''' <summary>
        ''' The reload option is ignored, so every reload reads the page again.
        ''' </summary>
        Public Sub Reload(ByVal options As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Private Sub LoadPage(ByVal state As Object)
            Dim url As String = state
            Dim started As New LoadStartedEventArgs(url, "")
            RaiseEvent LoadStarted(Me, started)
            If started.Cancel Then Return
            Dim html As String = ""
            Try
                Dim address As New Uri(url)
                If address.IsFile Then
                    html = System.IO.File.ReadAllText(address.LocalPath)
                Else
                    html = New System.Net.WebClient().DownloadString(address)
                End If
            Catch ex As System.Exception
                ' A page that cannot be read still finishes loading, empty, like a browser's error page.
            End Try
            mDocument = New Page(Me, url, html)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        Public ReadOnly Property Document() As IDocument
            Get
                Return mDocument
            End Get
        End Property

        Public ReadOnly Property Navigation() As INavigation
            Get
                Return Me
            End Get
        End Property

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        ' The rest of INavigation does nothing.
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack, INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        Public Sub NoAction() Implements INavigation.Home, INavigation.Stop
        End Sub
        Public Function Back() As Boolean Implements INavigation.Back, INavigation.Forward
        End Function
        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
        End Sub
        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
        End Sub
    End Class

    ''' <summary>
    ''' A document, holding its HTML and BODY elements, or one of those elements.
    ''' </summary>
    Public Class Page
        Implements IDocument, IElement

        Private Const LineHeight As Integer = 16
        Private Const CharWidth As Integer = 8
        Private mBrowser As Engine
        Private mLeft As Integer
        Private mTop As Integer
        Private mElements As New Elements

        Public Sub New(ByVal browser As Engine, ByVal url As String, ByVal html As String)
            mBrowser = browser
            Me.Url = url
            ' The title is the first <title>…</title> in the raw text, found by a regular
            ' expression. A title inside a comment or script therefore counts here, unlike in a
            ' browser's parsed document. With no match the title is empty.
            Dim found As Match = Regex.Match(html, "<title[^>]*>(.*?)</title\s*>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Title = System.Net.WebUtility.HtmlDecode(found.Groups(1).Value.Trim())
            Dim lines As String() = html.Split(ControlChars.Lf)
            Dim width As Integer = lines.Max(Function(line) line.Length) * CharWidth
            mElements.Add(New Page(browser, "HTML", width, lines.Length * LineHeight))
            mElements.Add(New Page(browser, "BODY", width, lines.Length * LineHeight))
        End Sub

        Private Sub New(ByVal browser As Engine, ByVal tag As String, ByVal width As Integer, ByVal height As Integer)
            mBrowser = browser
            TagName = tag
            ScrollWidth = width
            ScrollHeight = height
        End Sub

        Public Property Title As String Implements IDocument.Title
        Public ReadOnly Property Url As String Implements IDocument.Url
        Public ReadOnly Property TagName As String Implements IElement.TagName
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight

        Public ReadOnly Property DocumentElement() As IElement Implements IDocument.DocumentElement
            Get
                Return mElements(0)
            End Get
        End Property

        Public ReadOnly Property Body() As IElement Implements IDocument.Body
            Get
                Return mElements(1)
            End Get
        End Property

        ''' <summary>
        ''' Only the HTML and BODY elements that a document holds are searched. On an element the
        ''' list is always empty, unlike a browser's DOM, where the search finds descendants of any
        ''' tag.
        ''' </summary>
        Public Function GetElementsByTagName(ByVal id As String) As IElementCollection Implements IDocument.GetElementsByTagName, IElement.GetElementsByTagName
            Dim found As New Elements
            For Each element As Page In mElements
                If String.Equals(element.TagName, id, StringComparison.OrdinalIgnoreCase) Then found.Add(element)
            Next
            Return found
        End Function

        Public Property ScrollLeft() As Integer Implements IElement.ScrollLeft
            Get
                Return mLeft
            End Get
            Set(ByVal value As Integer)
                mLeft = Math.Max(0, Math.Min(value, ScrollWidth - mBrowser.ViewWidth))
            End Set
        End Property

        Public Property ScrollTop() As Integer Implements IElement.ScrollTop
            Get
                Return mTop
            End Get
            Set(ByVal value As Integer)
                mTop = Math.Max(0, Math.Min(value, ScrollHeight - mBrowser.ViewHeight))
            End Set
        End Property

        ' The rest of the document's and the elements' surface is empty.
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Background As String Implements IDocument.Background
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public Property InnerHTML As String Implements IElement.InnerHTML
        Public Property InnerText As String Implements IElement.InnerText
        Public Property OuterHTML As String Implements IElement.OuterHTML
        Public Property OuterText As String Implements IElement.OuterText
        Public Property Style As String Implements IElement.Style
        Public Property Value As String Implements INode.Value
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public ReadOnly Property Domain As String Implements IDocument.Domain, INode.LocalName
        Public ReadOnly Property NoElement As IElement Implements IDocument.Active, IElement.OffsetParent
        Public ReadOnly Property NoElements As IElementCollection Implements IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links, IElement.All, IElement.Children
        Public ReadOnly Property NoSize As Integer Implements IElement.ClientHeight, IElement.ClientWidth, IElement.OffsetHeight, IElement.OffsetLeft, IElement.OffsetTop, IElement.OffsetWidth
        Public ReadOnly Property NoNode As INode Implements INode.FirstChild, INode.LastChild, INode.Next, INode.Parent, INode.Previous
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public ReadOnly Property ContentStream As System.IO.Stream Implements IElement.ContentStream
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Sub NoAction() Implements IElement.Blur, IElement.Focus
        End Sub
        Public Sub NoAction(ByVal text As String) Implements IDocument.Write, INode.FireEvent
        End Sub
        Public Sub NoAction(ByVal top As Boolean) Implements IElement.ScrollIntoView
        End Sub
        Public Sub NoAction(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
        End Sub
        Public Sub NoAction(ByVal name As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler, INode.DetachEventHandler
        End Sub
        Public Sub NoAction(ByVal name As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler, INode.DetachEventHandler
        End Sub
        Public Function NoText(ByVal name As String) As String Implements IDocument.InvokeScript, IElement.GetAttribute
        End Function
        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
        End Function
        Public Function NoElementFor(ByVal name As String) As IElement Implements IDocument.CreateElement, IDocument.GetElementById
        End Function
        Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
        End Function
        Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
        End Function
        Public Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
        End Function
        Public Function AppendChild(ByVal child As INode) As INode Implements INode.AppendChild, INode.RemoveChild
        End Function
        Public Function InsertBefore(ByVal child As INode, ByVal other As INode) As INode Implements INode.InsertBefore, INode.ReplaceChild
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function
        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode, IElement.GetHashCode, INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
        Public Event NodeEvent As NodeEventHandler Implements INode.Click, INode.DoubleClick, INode.KeyDown, INode.KeyPress, INode.KeyUp, INode.MouseDown, INode.MouseEnter, INode.MouseLeave, INode.MouseMove, INode.MouseOver, INode.MouseUp, INode.OnBlur, INode.OnFocus
    End Class

    ''' <summary>
    ''' A list of elements, as GetElementsByTagName hands it out.
    ''' </summary>
    Public Class Elements
        Inherits ArrayList
        Implements IElementCollection

        Private Property Element(ByVal index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal value As IElement)
                Item(index) = value
            End Set
        End Property

        Private Property Node(ByVal index As Integer) As INode Implements INodeList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal value As INode)
                Item(index) = value
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class
End Namespace
