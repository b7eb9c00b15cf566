''' <summary>
''' Change URL and Add URL on a folder of shortcuts that the tests make in the Favorites folder of
''' the user's profile, and remove after. The web favorites point at a closed port of this machine.
''' </summary>
Public Class FavoritesTests
    Implements IDisposable

    Private mFavorites As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Favorites")
    ''' <summary>
    ''' Field initializers run before the constructor, so this records whether Favorites existed
    ''' before the test made it. If it did not, Dispose deletes the whole Favorites folder;
    ''' otherwise it deletes only the test folder.
    ''' </summary>
    Private mMadeFavorites As Boolean = Not IO.Directory.Exists(mFavorites)
    Private mFolder As String = IO.Path.Combine(mFavorites, "WebBrowserControl.Tests")

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(mFolder, "Sub"))
        ' One favourite sits in the root of the test folder and one in its Sub folder, each a .url
        ' file in INI form.
        IO.File.WriteAllText(IO.Path.Combine(mFolder, "Web One.url"), "[InternetShortcut]" & vbLf & "URL=http://localhost:1/one" & vbLf)
        IO.File.WriteAllText(IO.Path.Combine(mFolder, "Sub", "Web Two.url"), "[InternetShortcut]" & vbLf & "URL=https://localhost:1/two" & vbLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(If(mMadeFavorites, mFavorites, mFolder), True)
    End Sub

    Private Function Ours(ByVal dialog As Form) As TreeNode
        ' Nodes(0) is the tree's root, and the test folder is found by node name. The later
        ' lookups, Nodes("Sub") and Nodes("Web One"), rely on the dialog naming nodes after the
        ' folder or after the shortcut without .url.
        Return CType(dialog, NavTo).TreeViewFavs.Nodes(0).Nodes("WebBrowserControl.Tests")
    End Function

    <Fact>
    Sub ChangeUrlListsFoldersFirstAndGoesOnlyToAWebFavorite()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Dim start As String = Host.Page("Base")
            Host.Load(tile, start)
            Dim message As String = Nothing
            Host.Answer(Sub() tile.ChangeURLToolStripMenuItem.PerformClick(),
                        Sub(dialog)
                            ' The folder Sub comes ahead of the favourite Web One.
                            Assert.Equal({"Sub", "Web One"}, Ours(dialog).Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
                            CType(dialog, NavTo).TreeViewFavs.SelectedNode = Ours(dialog).Nodes("Sub")
                            CType(dialog, NavTo).ButtonOk.PerformClick()
                        End Sub,
                        Sub(box) message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
            Assert.Equal("Please select a favorite to browse to", message)
            ' Choosing a folder leaves the tile on its start page.
            Assert.Equal(start, tile.URL)

            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            Host.Answer(Sub() tile.ChangeURLToolStripMenuItem.PerformClick(),
                        Sub(dialog)
                            CType(dialog, NavTo).TreeViewFavs.SelectedNode = Ours(dialog).Nodes("Web One")
                            CType(dialog, NavTo).ButtonOk.PerformClick()
                        End Sub)
            ' The load is posted, so the new URL is checked only once a load has completed.
            Assert.True(Host.WaitFor(Function() loaded() > 0))
            Assert.Equal("http://localhost:1/one", tile.URL)
        End Using
    End Sub

    <Fact>
    Sub AddUrlAddsEveryTickedFavoriteInAnyFolderButNoFolder()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Host.Load(tile, Host.Page("Base"))
            Host.Answer(Sub() tile.AddURLToolStripMenuItem.PerformClick(),
                        Sub(dialog)
                            Ours(dialog).Nodes("Web One").Checked = True
                            ' The ticked folder adds no site of its own; Web Two is added through
                            ' its own tick.
                            Ours(dialog).Nodes("Sub").Checked = True
                            Ours(dialog).Nodes("Sub").Nodes("Web Two").Checked = True
                            CType(dialog, NavTo).ButtonOk.PerformClick()
                        End Sub)
            Dim sites As ClassOtherSite() = tile.OtherSitesCollection.Cast(Of ClassOtherSite).ToArray()
            Assert.Equal({"Web Two", "https://localhost:1/two", "Web One", "http://localhost:1/one"}, sites.SelectMany(Function(site) {site.title, site.URL}))
            ' Each added site starts at position 0,0 with auto-scroll off, and the positions are
            ' held as strings.
            Assert.All(sites, Sub(site) Assert.Equal({"0", "0", "False"}, {site.scrollLeft, site.scrollTop, site.verticalscroll.ToString}))
        End Using
    End Sub
End Class
