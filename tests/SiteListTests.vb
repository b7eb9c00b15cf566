''' <summary>
''' Exercises the tile control's list of other sites inside a shown form: adding sites, the scroll
''' menu, the manage-sites dialog, and moving between sites. Each test opens a base page first, then
''' adds sites with AddOtherSite and checks OtherSitesCollection, the title label and
''' DisplaySiteIndex. The navigation tests take a load counter from Host and wait until it reaches
''' the expected count before checking the title. The collection is read from index 1, and each
''' site's Order matches that position.
''' </summary>
Public Class SiteListTests

    <Fact>
    Sub AddOtherSiteAppendsASiteWhoseOrderIsItsPosition()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            tile.Navigate(Host.Page("Base"))
            ' The arguments are URL, title, scroll left, scroll top and the vertical scroll flag,
            ' as the asserts below read them back from the first site.
            tile.AddOtherSite("http://a.example/", "A", 3, 4, True)
            tile.AddOtherSite("http://b.example/", "B", 0, 0, False)

            Assert.Equal(2, tile.OtherSitesCollection.Count)
            Dim first As ClassOtherSite = tile.OtherSitesCollection(1)
            Dim second As ClassOtherSite = tile.OtherSitesCollection(2)
            ' Two adds give Order 1 and 2, the same numbers used to index the collection.
            Assert.Equal({1, 2}, {first.Order, second.Order})
            Assert.Equal({"http://a.example/", "A", "3", "4"}, {first.URL, first.ToString, first.scrollLeft, first.scrollTop})
            Assert.True(first.verticalscroll)
            Assert.Equal("B", second.ToString)
        End Using
    End Sub

    <Fact>
    Sub ScrollWindowMenuSetsTheTileAndItsCurrentSite()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            tile.Navigate(Host.Page("Base"))
            tile.EnabledToolStripMenuItem.PerformClick()
            Assert.True(tile.VerticalScroll)
            tile.DisabledToolStripMenuItem.PerformClick()
            Assert.False(tile.VerticalScroll)

            tile.AddOtherSite(Host.Page("SiteA"), "A", 0, 0, False)
            ' With site 1 current, the menu clicks below are expected to change that site's stored
            ' flag as well as the tile's.
            tile.ChangeCurrentSite(1)
            Dim site As ClassOtherSite = tile.OtherSitesCollection(1)
            tile.EnabledToolStripMenuItem.PerformClick()
            Assert.Equal({True, True}, {tile.VerticalScroll, site.verticalscroll})
            tile.DisabledToolStripMenuItem.PerformClick()
            Assert.Equal({False, False}, {tile.VerticalScroll, site.verticalscroll})
        End Using
    End Sub

    <Fact>
    Sub ManageSitesShowsTheUrlAndRemovesExactlyTheSelectedSites()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            tile.Navigate(Host.Page("Base"))
            For Each name As String In {"A", "B", "C", "D"}
                tile.AddOtherSite("http://" & name & ".example/", name, 0, 0, False)
            Next
            Dim shownUrl As String = Nothing
            Host.Answer(Sub() tile.ManageSitesToolStripMenuItem.PerformClick(),
                        Sub(dialog)
                            Dim sites As SitesCollection = dialog
                            ' Index 0 selects A, so the label shows A's URL, and removing it
                            ' leaves B, C and D.
                            sites.ListBoxSites.SelectedIndex = 0
                            shownUrl = sites.LabelURL.Text
                            sites.ButtonRemove.PerformClick()
                            ' After the first removal, index 1 refers to C rather than B, so this
                            ' second removal leaves B and D.
                            sites.ListBoxSites.SelectedIndex = 1
                            sites.ButtonRemove.PerformClick()
                            Assert.Equal({"B", "D"}, Titles(sites.ListBoxSites.Items))
                            sites.ButtonOk.PerformClick()
                        End Sub)
            Assert.Equal("http://A.example/", shownUrl)
            ' The removals are expected in the tile's own collection once OK has been clicked in
            ' the dialog.
            Assert.Equal({"B", "D"}, Titles(tile.OtherSitesCollection))
        End Using
    End Sub

    ''' <summary>
    ''' Reads each site's title, so the same helper works for the dialog's list items and for the
    ''' tile's collection.
    ''' </summary>
    Private Function Titles(ByVal sites As IEnumerable) As String()
        Return sites.Cast(Of ClassOtherSite).Select(Function(site) site.title).ToArray()
    End Function

    <Fact>
    Sub NextSiteGoesToTheNextSiteWithItsSavedStateAndWraps()
        Dim tile As New UserControl1
        Dim lone As New UserControl1
        Using form As Form = Host.Show(tile, lone)
            Host.Load(tile, Host.Page("Base"))
            tile.AddOtherSite(Host.Page("SiteA", 100), "A", 0, 40, True)
            tile.AddOtherSite(Host.Page("SiteB"), "B", 0, 0, False)
            ' The counter is taken after setup, so the expected counts 1, 2 and 3 below each match
            ' one site change.
            Dim loaded As Func(Of Integer) = Host.Loads(tile)

            tile.NextSiteToolStripMenuItem.PerformClick()
            Assert.True(Host.WaitFor(Function() loaded() = 1))
            Assert.Equal("SiteA", tile.LabelTitle.Text)
            Assert.True(tile.VerticalScroll)
            ' The page top reported by Host should equal the scroll top of 40 saved with site A.
            Assert.Equal(40, Host.PageTop(tile))

            tile.nextSite()
            Assert.True(Host.WaitFor(Function() loaded() = 2))
            Assert.Equal("SiteB", tile.LabelTitle.Text)
            Assert.False(tile.VerticalScroll)

            tile.nextSite()
            Assert.True(Host.WaitFor(Function() loaded() = 3))
            ' From site B, the last of two sites, the next call wraps back to site A at index 1.
            Assert.Equal({"SiteA", "1"}, {tile.LabelTitle.Text, tile.DisplaySiteIndex.ToString})

            ' With one site there is nothing to go to.
            Host.Load(lone, Host.Page("Base"))
            lone.AddOtherSite(Host.Page("SiteA"), "A", 0, 0, True)
            Dim loneLoaded As Func(Of Integer) = Host.Loads(lone)
            lone.nextSite()
            ' Waits only half a second for a load that should not happen; the index staying at 0
            ' shows that no move took place.
            Assert.False(Host.WaitFor(Function() loneLoaded() > 0, 0.5))
            Assert.Equal(0, lone.DisplaySiteIndex)
        End Using
    End Sub

    <Fact>
    Sub ChangeCurrentSiteGoesToThatSite()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Host.Load(tile, Host.Page("Base"))
            For Each name As String In {"SiteA", "SiteB", "SiteC"}
                tile.AddOtherSite(Host.Page(name), name, 0, 0, False)
            Next
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            ' Jumps straight from the base page to the third site, then back to the second, with
            ' one load for each jump.
            tile.ChangeCurrentSite(3)
            Assert.True(Host.WaitFor(Function() loaded() = 1))
            Assert.Equal({"SiteC", "3"}, {tile.LabelTitle.Text, tile.DisplaySiteIndex.ToString})
            tile.ChangeCurrentSite(2)
            Assert.True(Host.WaitFor(Function() loaded() = 2))
            Assert.Equal({"SiteB", "2"}, {tile.LabelTitle.Text, tile.DisplaySiteIndex.ToString})
        End Using
    End Sub
End Class
