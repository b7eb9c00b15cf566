''' <summary>
''' A web-page tile that hosts WebBrowser1 inside Panel1 and can rotate through a 1-based Collection
''' of ClassOtherSite entries, keeping a saved scroll offset and title for each. Navigate hides the
''' browser and starts loading. NavComplete runs on DocumentCompleted, reapplies the saved offsets,
''' copies the title into the current entry, shows the browser and raises myNavComplete. Each
''' ScrollonInterval call moves the page down one pixel. At the bottom it sets ScrollPause and moves
''' to the next entry, or reloads the page, and NavComplete clears the pause again. Clicking the
''' panel starts a drag carrying the tile's position, and dropping it on another tile reorders the
''' parent FlowLayoutPanel.
''' </summary>
Public Class UserControl1

    Private mControlindex As Int32 = 0
    Private mURL As String
    Private mTitle As String
    ''' <summary>
    ''' Saved horizontal offset in pixels. NavComplete and ScrollTo apply it, and UpdateScroll reads
    ''' it back from the page.
    ''' </summary>
    Private mscrollLeft As Integer
    Private mscrollTop As Integer
    Private mOrder As Integer = 0

    Private mVerticalScroll As Boolean = False

    ''' <summary>
    ''' Entries are ClassOtherSite objects at 1-based positions, so valid indexes run from 1 to
    ''' Count.
    ''' </summary>
    Public OtherSitesCollection As New Collection
    ''' <summary>
    ''' A value of 0 means no entry is current. The lookups guarded by "DisplaySiteIndex &gt; 0"
    ''' rely on this.
    ''' </summary>
    Public DisplaySiteIndex As Integer = 0
    ''' <summary>
    ''' Taken once from mURL when AddOtherSite first succeeds, and then kept.
    ''' </summary>
    Private BaseURL As String = ""

    Public Event LabelXClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event myNavComplete(ByVal sender As Object)


    ''' <summary>
    ''' While True, ScrollonInterval does nothing. It is set when scrolling reaches the bottom or
    ''' fails, and NavComplete clears it.
    ''' </summary>
    Private ScrollPause As Boolean = False


    Property Controlindex() As Int32
        Get
            Return mControlindex
        End Get
        Set(ByVal value As Int32)

            mControlindex = value
        End Set
    End Property

    Property URL() As String
        Get
            Return mURL
        End Get
        Set(ByVal value As String)
            mURL = value
        End Set
    End Property

    Property title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal value As String)
            mTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The property is String but the field is Integer, so a value that is not numeric throws on
    ''' Set.
    ''' </summary>
    Property scrollLeft() As String
        Get
            Return mscrollLeft
        End Get
        Set(ByVal value As String)
            mscrollLeft = value
        End Set
    End Property

    Property scrollTop() As String
        Get
            Return mscrollTop
        End Get
        Set(ByVal value As String)
            mscrollTop = value
        End Set
    End Property


    Property VerticalScroll() As Boolean
        Get
            Return mVerticalScroll
        End Get
        Set(ByVal value As Boolean)
            mVerticalScroll = value
        End Set
    End Property

    Property Order() As Int32
        Get
            Return mOrder
        End Get
        Set(ByVal value As Int32)
            mOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Wired to DocumentCompleted in UserControl1_Load, so it runs only after the control has
    ''' loaded.
    ''' </summary>
    Private Sub NavComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        Dim browser As WebBrowser = DirectCast(sender, WebBrowser)


        Try
            mURL = browser.Url.ToString

            LabelTitle.Text = browser.Document.Title
            mTitle = browser.Document.Title

            ' Offsets go to both the HTML element and the body, so they reach whichever element
            ' scrolls the page.
            browser.Document.GetElementsByTagName("HTML")(0).ScrollLeft = mscrollLeft
            browser.Document.GetElementsByTagName("HTML")(0).ScrollTop = mscrollTop
            browser.Document.Body.ScrollLeft = mscrollLeft
            browser.Document.Body.ScrollTop = mscrollTop



            ' With DisplaySiteIndex 0 the Item lookup throws and is caught, so the title lands
            ' only on the tile and the event below still fires.
            Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)

            mySite.title = mTitle


        Catch ex As Exception

        End Try
        ' Raised whether or not the block above failed.
        RaiseEvent myNavComplete(Me)

        ' Lets ScrollonInterval resume on the newly loaded page.
        If ScrollPause = True Then ScrollPause = False


        ' This shows the browser again after Navigate hid it during loading.
        WebBrowser1.Show()
        WebBrowser1.Visible = True
        Application.DoEvents()

    End Sub

    Function Navigate(ByVal URL As String)

        Try

            ' DoEvents lets the hidden state repaint before loading starts, so the old page is not
            ' seen while the new one loads.
            WebBrowser1.Visible = False
            Application.DoEvents()

            ' New Uri throws on a relative or malformed string. The exception is swallowed, mURL
            ' keeps its old value and the browser is shown again, as no NavComplete follows.
            WebBrowser1.Navigate(New Uri(URL))
            mURL = URL

        Catch ex As Exception
            WebBrowser1.Visible = True
        End Try
    End Function

    ''' <summary>
    ''' Flips the browser's scrollbar setting without saving offsets, unlike the Show and Hide menu
    ''' handlers.
    ''' </summary>
    Function ToggleScrollbars()

        If WebBrowser1.ScrollBarsEnabled Then
            WebBrowser1.ScrollBarsEnabled = False
        Else
            WebBrowser1.ScrollBarsEnabled = True
        End If

    End Function

    ''' <summary>
    ''' Each call advances the saved top offset by one pixel, but only while VerticalScroll is on
    ''' and no pause is set.
    ''' </summary>
    Function ScrollonInterval()

        If VerticalScroll = True And Not ScrollPause Then

            Try
                mscrollTop = mscrollTop + 1
                ' The page counts as at the bottom when the offset reaches the body's bottom minus
                ' the browser height, and also exceeds that height. With bottom 2000 and height
                ' 600 this happens at 1400. With bottom 500 and height 600 the first test always
                ' passes, so the tile keeps stepping until the offset reaches 601.
                If mscrollTop >= WebBrowser1.Document.Body.ScrollRectangle.Bottom - WebBrowser1.Height And mscrollTop > WebBrowser1.Height Then


                    'Version 1.0.4200.18067 feature add drop down functionality
                    'If scrolling reaches the bottom navigate to the next site if exists
                    If OtherSitesCollection.Count > 0 Then

                        ' Blocks further steps until NavComplete for the next page clears the
                        ' pause.
                        ScrollPause = True


                        ' Wraps from the last entry, or from past it after a removal, back to 1.
                        If DisplaySiteIndex >= OtherSitesCollection.Count Then
                            DisplaySiteIndex = 1
                        Else
                            DisplaySiteIndex = DisplaySiteIndex + 1
                        End If

                        Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)

                        Navigate(mySite.URL)
                        ' This setting hits the page still on screen, because Navigate does not
                        ' wait. NavComplete applies mscrollLeft again once the new page is loaded.
                        mscrollLeft = mySite.scrollLeft
                        WebBrowser1.Document.Body.ScrollLeft = mscrollLeft


                    Else
                        'navigate to self
                        WebBrowser1.Hide()
                        WebBrowser1.Refresh()
                        ' A refresh need not raise DocumentCompleted, so NavComplete may not show it.
                        WebBrowser1.Show()

                    End If


                    ' Resetting to 1 makes the next page, or the reloaded one, start from the top.
                    ' The Refresh branch never sets ScrollPause, so stepping goes on at once.
                    mscrollTop = 1
                    WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop = mscrollTop
                    WebBrowser1.Document.Body.ScrollTop = mscrollTop
                Else

                    WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop = mscrollTop
                    WebBrowser1.Document.Body.ScrollTop = mscrollTop

                End If

            Catch ex As Exception

                ' Any failure, such as no document yet, restarts from the top and pauses until a
                ' DocumentCompleted arrives.
                mscrollTop = 1
                ScrollPause = True

            End Try

        End If

    End Function

    ''' <summary>
    ''' Applies the stored offsets to the current document with no error handling, so it throws if
    ''' no document is loaded.
    ''' </summary>
    Function ScrollTo()

        WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollLeft = mscrollLeft
        WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop = mscrollTop
        WebBrowser1.Document.Body.ScrollLeft = mscrollLeft
        WebBrowser1.Document.Body.ScrollTop = mscrollTop

    End Function

    Function Refresh()

        Try
            ' Skipped while auto-scroll is on, because ScrollonInterval reloads the page itself.
            If mVerticalScroll = False Then
                WebBrowser1.Hide()
                WebBrowser1.Refresh()
                ' A refresh need not raise DocumentCompleted, so NavComplete may not show it.
                WebBrowser1.Show()
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads the live offsets into the tile. They are copied into the current entry only when above
    ''' 1, so a page scrolled back to the top leaves the entry's earlier value in place.
    ''' </summary>
    Function UpdateScroll()

        Try
            mscrollLeft = WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollLeft
            If mscrollLeft > 1 And DisplaySiteIndex > 0 Then
                Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)
                mySite.scrollLeft = mscrollLeft
            End If

            mscrollTop = WebBrowser1.Document.GetElementsByTagName("HTML")(0).ScrollTop
            If mscrollTop > 1 And DisplaySiteIndex > 0 Then
                Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)
                mySite.scrollTop = mscrollTop
            End If


        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Takes a 1-based position. A bad position throws at Item, before any navigation or index
    ''' change.
    ''' </summary>
    Sub ChangeCurrentSite(ByVal theSiteindex As Integer)

        Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(theSiteindex), ClassOtherSite)

        Navigate(mySite.URL)
        DisplaySiteIndex = theSiteindex

    End Sub

    ''' <summary>
    ''' Returns the tile's position among the parent's controls, which is its place in the
    ''' FlowLayoutPanel's layout order. The parent must be a FlowLayoutPanel.
    ''' </summary>
    Private Function MyFlowPanelIndex() As Integer

        Dim myflow As FlowLayoutPanel = Parent
        Dim tempUserControl As UserControl1
        For i = 0 To myflow.Controls.Count
            tempUserControl = myflow.Controls(i)

            If tempUserControl Is Me Then

                Return i
            End If
        Next

    End Function

    Public Sub AddOtherSite(ByVal url As String, ByVal title As String, ByVal savedleftscroll As Integer, ByVal savedtopscroll As Integer, ByVal verticalscrl As Boolean)

        Try
            ' Collection.Add appends, so Count + 1 is the position the new entry will get. With
            ' two entries it is 3.
            Dim newindex As Integer = OtherSitesCollection.Count + 1
            Dim mySite As New ClassOtherSite(newindex)
            mySite.URL = url
            mySite.title = title
            mySite.scrollLeft = savedleftscroll
            mySite.scrollTop = savedtopscroll
            mySite.verticalscroll = verticalscrl

            OtherSitesCollection.Add(mySite)

            If BaseURL.Length < 1 Then

                BaseURL = mURL

            End If
        Catch ex As Exception

            ' Any failure is reported by message box and the entry is not kept.
            MsgBox("failed to add other site: " & title)
        End Try

    End Sub


    ''' <summary>
    ''' The dragged tile takes this tile's position, and the ones between shift by one. Dropping
    ''' tile 4 on tile 1 makes it 1 and moves the old 1 to 3 into 2 to 4.
    ''' </summary>
    Private Sub UserControl1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            Dim myflow As FlowLayoutPanel = Parent
            Dim myindex As Integer = MyFlowPanelIndex()
            ' The drag data is the source tile's index as text, set in Panel1_MouseClick. Other
            ' text, dropped from another program, is no tile index and is ignored.
            Dim myasked As Integer = e.Data.GetData(DataFormats.Text).ToString
            Dim myusercontrol As UserControl1 = Parent.Controls(myasked)
            myflow.Controls.SetChildIndex(myusercontrol, myindex)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any text is accepted here. UserControl1_DragDrop sorts out whether it names a tile.
    ''' </summary>
    Private Sub UserControl1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.ScrollBarsEnabled = False 'user can scroll but does not see bars
        AddHandler WebBrowser1.DocumentCompleted, AddressOf NavComplete

    End Sub

    ''' <summary>
    ''' The browser sits 25 pixels down so the strip above it stays free for the title and close
    ''' labels.
    ''' </summary>
    Private Sub UserControl1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Panel1.Height = Height
        Panel1.Width = Width

        WebBrowser1.Height = Panel1.Height - 24
        WebBrowser1.Width = Panel1.Width - 3
        WebBrowser1.Top = 25

    End Sub

    Private Sub LabelX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelX.Click
        ' Closing is left to whoever handles LabelXClick.
        RaiseEvent LabelXClick(sender, e)

    End Sub

    ''' <summary>
    ''' Sets both the tile flag and the current entry's flag. nextSite later copies the entry's flag
    ''' back into the tile.
    ''' </summary>
    Private Sub EnabledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnabledToolStripMenuItem.Click

        ' The site entry is looked up only when the tile has a current site (DisplaySiteIndex
        ' between 1 and Count).
        If DisplaySiteIndex > 0 Then
            Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)

            mySite.verticalscroll = True
        End If

        mVerticalScroll = True


    End Sub

    Private Sub DisabledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisabledToolStripMenuItem.Click

        If DisplaySiteIndex > 0 Then
            Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)

            mySite.verticalscroll = False
        End If

        mVerticalScroll = False

    End Sub


    Private Sub Panel1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseClick
        'popupmenu

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Right click opens the menu, and any other button starts the reorder drag.
            ContextMenuStripPopUp.Show(Panel1, e.Location)
        Else
            'begin drag drop



            Dim myindex As String = MyFlowPanelIndex().ToString()

            ' DoDragDrop does not return until the drop ends, and the payload is the tile's
            ' position as text.
            Me.DoDragDrop(myindex, DragDropEffects.Move)

        End If


    End Sub


    Private Sub ChangeURLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeURLToolStripMenuItem.Click
        ' The NavTo dialog gets this tile and a mode string, and runs modally.
        Dim myform As New NavTo
        myform.WebBrowserControl = Me
        myform.mode = "change"
        'change url
        myform.ShowDialog()

    End Sub

    Private Sub ShowToolStripMenuItemScrollShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItemScrollShow.Click
        'show scrollbars
        If Not WebBrowser1.ScrollBarsEnabled Then
            ' Captures the current offsets into the tile and the current entry before the
            ' scrollbar setting changes.
            UpdateScroll()
            WebBrowser1.ScrollBarsEnabled = True
        End If

    End Sub

    Private Sub HideToolStripMenuItemScrollHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideToolStripMenuItemScrollHide.Click
        'hide scrollbars
        If WebBrowser1.ScrollBarsEnabled Then
            UpdateScroll()
            WebBrowser1.ScrollBarsEnabled = False
        End If
    End Sub

    Private Sub AddURLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddURLToolStripMenuItem.Click
        Dim myform As New NavTo
        myform.WebBrowserControl = Me
        myform.mode = "add"
        'add another site to the main site ie drop down list
        myform.ShowDialog()

    End Sub

    Private Sub ManageSitesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageSitesToolStripMenuItem.Click
        Dim myform As New SitesCollection

        ' The list box shows each entry's title property, while the items themselves stay
        ' ClassOtherSite objects.
        myform.ListBoxSites.DisplayMember = "title"
        For Each mySite As ClassOtherSite In OtherSitesCollection
            myform.ListBoxSites.Items.Add(mySite)
        Next mySite

        myform.theusercontrol = Me
        myform.ShowDialog()

    End Sub

    Public Sub nextSite()


        'case: this sub can be called from the contextmenu scroll and the main form vertical timer scroll
        'so do not interfere with the scroll timer if this is called from the timer
        ScrollPause = True

        ' Needs at least two entries, whereas ScrollonInterval moves on with just one.
        If OtherSitesCollection.Count > 1 Then

            If DisplaySiteIndex >= OtherSitesCollection.Count Then
                DisplaySiteIndex = 1
            Else
                DisplaySiteIndex = DisplaySiteIndex + 1
            End If

            Dim mySite As ClassOtherSite = CType(OtherSitesCollection.Item(DisplaySiteIndex), ClassOtherSite)

            Navigate(mySite.URL)
            mscrollLeft = mySite.scrollLeft
            ' Unlike the rollover in ScrollonInterval, this restores the entry's own saved top
            ' offset and scroll mode, not the top of the page.
            mscrollTop = mySite.scrollTop
            VerticalScroll = mySite.verticalscroll

            Try
                WebBrowser1.Document.Body.ScrollLeft = mscrollLeft
                WebBrowser1.Document.Body.ScrollTop = mscrollTop
            Catch ex As Exception

            End Try
        End If


        ' Cleared as soon as the switch is requested, so the pause lasts only for the length of
        ' this sub.
        ScrollPause = False
    End Sub


    Private Sub NextSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextSiteToolStripMenuItem.Click
        'to go to next site index
        nextSite()

    End Sub
End Class
