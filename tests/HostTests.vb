Imports WebBrowserControlExample

''' <summary>
''' The jobs that a host joins: the example program's form, reordering tiles, the X and the notice.
''' </summary>
Public Class HostTests

    <Fact>
    Sub TheExampleShowsATilePerUrlAndScrollsThemOnItsTimer()
        ' HostA has 40 line feeds, which is 41 lines of 16 pixels, so the stub makes it 656 pixels
        ' high. HostB stays at the default of 5 line feeds.
        Using example As New HostForm({Host.Page("HostA", 40), Host.Page("HostB")})
            example.Show()
            Dim tiles As UserControl1() = example.Flow.Controls.Cast(Of UserControl1).ToArray()
            ' The titles come from the loads that HostForm posts when it is shown.
            Assert.True(Host.WaitFor(Function() tiles.Length = 2 AndAlso tiles(0).title = "HostA" AndAlso tiles(1).title = "HostB"))
            tiles(0).VerticalScroll = True
            ' A top above 1 takes at least two ticks of the form's 30 ms timer, since each
            ' ScrollonInterval moves the page down one pixel.
            Assert.True(Host.WaitFor(Function() Host.PageTop(tiles(0)) > 1))
        End Using
    End Sub

    <Fact>
    Sub ClickingATilesXRemovesIt()
        Using example As New HostForm({Host.Page("HostA"), Host.Page("HostB")})
            example.Show()
            Dim tiles As UserControl1() = example.Flow.Controls.Cast(Of UserControl1).ToArray()
            ' OnClick is called directly, and the removal comes from the handler that HostForm
            ' attached to LabelXClick.
            Host.Raise(tiles(0).LabelX, "OnClick", EventArgs.Empty)
            Assert.Equal({tiles(1)}, example.Flow.Controls.Cast(Of UserControl1))
        End Using
    End Sub

    <Fact>
    Sub RefreshShowsTheBorderlessNoticeWhileTheTilesReload()
        Using example As New HostForm({Host.Page("HostA")})
            example.Show()
            Dim tile As UserControl1 = example.Flow.Controls(0)
            Assert.True(Host.WaitFor(Function() tile.title = "HostA"))
            Dim notice As DialogRefresh = Nothing
            ' RefreshTiles closes the notice before it returns, so the notice is caught while the
            ' refresh runs, the first time the browser's visibility changes. If keeps the first
            ' one found.
            AddHandler tile.WebBrowser1.VisibleChanged, Sub() notice = If(notice, Application.OpenForms.OfType(Of DialogRefresh).FirstOrDefault())
            Dim loaded As Func(Of Integer) = Host.Loads(tile)
            Host.Raise(example, "OnKeyDown", New KeyEventArgs(Keys.F5))
            Assert.True(Host.WaitFor(Function() loaded() = 1))
            Assert.Equal(FormBorderStyle.None, notice.FormBorderStyle)
            Assert.Equal("Refreshing", notice.Label1.Text)
            Assert.Empty(Application.OpenForms.OfType(Of DialogRefresh))
        End Using
    End Sub

    <Fact>
    Sub DroppingATilesIndexOnAnotherMovesItToThatPlace()
        Dim tiles As UserControl1() = {New UserControl1, New UserControl1, New UserControl1}
        Using form As Form = Host.Show(tiles)
            ' The dragged data is the index 0 as text. Dropped on the third tile, it moves the
            ' first tile to the third place.
            Dim drop As New DragEventArgs(New DataObject(DataFormats.Text, "0"), 0, 0, 0, DragDropEffects.Move, DragDropEffects.None)
            Host.Raise(tiles(2), "OnDragEnter", drop)
            Assert.Equal(DragDropEffects.Move, drop.Effect)
            Host.Raise(tiles(2), "OnDragDrop", drop)
            Assert.Equal({tiles(1), tiles(2), tiles(0)}, tiles(0).Parent.Controls.Cast(Of UserControl1))
        End Using
    End Sub
End Class
