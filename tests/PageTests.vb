''' <summary>
''' Checks a tile's page handling: navigating and restoring a saved position, auto-scroll through
''' its list of sites, saving and restoring positions, scroll bars, and refresh. Each test shows the
''' tile on Host's form, drives it through its own methods and uses Host to wait for the loads the
''' engine posts. Positions are read and set on the page's HTML element. The engine keeps that
''' position between 0 and the page's extent less the view, and a page with n line feeds is (n + 1)
''' × 16 pixels high.
''' </summary>
Public Class PageTests

    <Fact>
    Sub NavigateShowsTheTitleAndSavedPositionAndKeepsTheUrlOnAMalformedOne()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            tile.Size = New Drawing.Size(300, 250)
            ' At 300 by 250, the browser sits below a 25-pixel strip and is 297 wide and 226 high.
            Assert.Equal(New Drawing.Rectangle(0, 25, 297, 226), tile.WebBrowser1.Bounds)
            Dim url As String = Host.Page("FirstPage", 100)
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            ' A position set before navigating is applied to the page once it loads.
            tile.scrollTop = 40
            tile.Navigate(url)
            Assert.True(Host.WaitFor(Function() loaded() = 1))
            Assert.Equal({"FirstPage", "FirstPage", url}, {tile.LabelTitle.Text, tile.title, tile.URL})
            Assert.Equal(40, Host.PageTop(tile))

            tile.Navigate("not a url")
            ' A malformed URL brings no load within half a second, and the tile keeps its last URL
            ' and a visible browser.
            Assert.False(Host.WaitFor(Function() loaded() > 1, 0.5))
            Assert.Equal(url, tile.URL)
            Assert.True(tile.WebBrowser1.Visible)
        End Using
    End Sub

    <Fact>
    Sub AutoScrollMovesDownThenGoesOnToTheNextSiteOrReloads()
        Dim tile As New UserControl1
        Dim lone As New UserControl1
        Using form As Form = Host.Show(tile, lone)
            Host.Load(tile, Host.Page("Start", 40))
            tile.AddOtherSite(Host.Page("SiteA"), "A", 0, 0, False)
            tile.AddOtherSite(Host.Page("SiteB"), "B", 0, 0, False)
            tile.VerticalScroll = True
            tile.ScrollonInterval()
            tile.ScrollonInterval()
            ' Each call moves the page down one pixel, so two calls from the top give 2.
            Assert.Equal(2, Host.PageTop(tile))

            ' At the page end the tile goes on through its list, and from the last back to the first.
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            ' After SiteB, the last site is removed (as Manage Sites does) while the tile shows it.
            For Each expected As String In {"SiteA", "SiteB", "SiteA", "SiteB", "SiteA"}
                Dim before As Integer = loaded()
                ' After four loads the tile shows SiteB, the second site. Removing it leaves SiteA
                ' alone, so the fifth load wraps to it.
                If before = 4 Then tile.OtherSitesCollection.Remove(2)
                Assert.True(ScrollUntil(tile, Function() loaded() > before), "no load after " & before)
                Assert.Equal(expected, tile.LabelTitle.Text)
            Next

            ' A tile with no list reloads its own page.
            Dim url As String = Host.Page("Lone")
            Host.Load(lone, url)
            lone.VerticalScroll = True
            Dim reloaded As Func(Of Integer) = Host.Loads(lone)
            Assert.True(ScrollUntil(lone, Function() reloaded() = 1))
            Assert.Equal({"Lone", url}, {lone.title, lone.URL})
        End Using
    End Sub

    ''' <summary>
    ''' Twenty steps between checks speed the climb to a page's end within the wait.
    ''' </summary>
    Private Function ScrollUntil(ByVal tile As UserControl1, ByVal condition As Func(Of Boolean)) As Boolean
        Return Host.WaitFor(Function()
                                For i As Integer = 1 To 20
                                    tile.ScrollonInterval()
                                Next
                                Return condition()
                            End Function)
    End Function

    <Fact>
    Sub UpdateScrollSavesThePositionAndScrollToPutsItBack()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Host.Load(tile, Host.Page("Base"))
            tile.AddOtherSite(Host.Page("Long", 100), "Long", 0, 0, False)
            Dim site As ClassOtherSite = tile.OtherSitesCollection(1)
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            ' The site collection counts from 1, so this loads Long, the site just added.
            tile.ChangeCurrentSite(1)
            Assert.True(Host.WaitFor(Function() loaded() = 1))

            Host.PageTop(tile) = 300
            tile.UpdateScroll()
            ' The position is saved both on the tile and on the current site, as strings.
            Assert.Equal({"300", "300"}, {tile.scrollTop, site.scrollTop})
            Host.PageTop(tile) = 0
            tile.ScrollTo()
            Assert.Equal(300, Host.PageTop(tile))

            ' A page at the top does not overwrite the site's saved position.
            Host.PageTop(tile) = 0
            tile.UpdateScroll()
            ' Only the tile's copy follows the top of 0.
            Assert.Equal({"0", "300"}, {tile.scrollTop, site.scrollTop})
        End Using
    End Sub

    <Fact>
    Sub ScrollBarsShowAndHideSaveThePositionFirst()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Host.Load(tile, Host.Page("Bars", 100))
            Assert.False(tile.WebBrowser1.ScrollBarsEnabled)
            Host.PageTop(tile) = 120
            tile.ShowToolStripMenuItemScrollShow.PerformClick()
            Assert.True(tile.WebBrowser1.ScrollBarsEnabled)
            ' The position is saved as it was when the bars were switched.
            Assert.Equal("120", tile.scrollTop)

            Host.PageTop(tile) = 60
            tile.HideToolStripMenuItemScrollHide.PerformClick()
            Assert.False(tile.WebBrowser1.ScrollBarsEnabled)
            Assert.Equal("60", tile.scrollTop)

            tile.ToggleScrollbars()
            Assert.True(tile.WebBrowser1.ScrollBarsEnabled)
            tile.ToggleScrollbars()
            Assert.False(tile.WebBrowser1.ScrollBarsEnabled)
        End Using
    End Sub

    <Fact>
    Sub RefreshReloadsUnlessTheTileAutoScrolls()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Host.Load(tile, Host.Page("Refreshed"))
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            tile.Refresh()
            Assert.True(Host.WaitFor(Function() loaded() = 1))
            tile.VerticalScroll = True
            tile.Refresh()
            ' While auto-scroll is on, Refresh brings no load within half a second.
            Assert.False(Host.WaitFor(Function() loaded() = 2, 0.5))
        End Using
    End Sub
End Class
