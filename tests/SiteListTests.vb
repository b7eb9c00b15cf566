Public Class SiteListTests

    <Fact>
    Sub AddOtherSiteAppendsASiteWhoseOrderIsItsPosition()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            tile.Navigate(Host.Page("Base"))
            tile.AddOtherSite("http://a.example/", "A", 3, 4, True)
            tile.AddOtherSite("http://b.example/", "B", 0, 0, False)

            Assert.Equal(2, tile.OtherSitesCollection.Count)
            Dim first As ClassOtherSite = tile.OtherSitesCollection(1)
            Dim second As ClassOtherSite = tile.OtherSitesCollection(2)
            Assert.Equal({1, 2}, {first.Order, second.Order})
            Assert.Equal({"http://a.example/", "A", "3", "4"}, {first.URL, first.ToString, first.scrollLeft, first.scrollTop})
            Assert.True(first.verticalscroll)
            Assert.Equal("B", second.ToString)
        End Using
    End Sub
End Class
