Public Class PageTests

    <Fact>
    Sub NavigateShowsTheTitleAndKeepsTheUrlOnAMalformedOne()
        Dim tile As New UserControl1
        Using form As Form = Host.Show(tile)
            Dim url As String = Host.Page("FirstPage")
            Dim completed As Integer = 0
            AddHandler tile.myNavComplete, Sub(sender) completed += 1
            tile.Navigate(url)
            Assert.True(Host.WaitFor(Function() completed = 1))
            Assert.Equal("FirstPage", tile.LabelTitle.Text)
            Assert.Equal("FirstPage", tile.title)
            Assert.Equal(url, tile.URL)

            tile.Navigate("not a url")
            Host.WaitFor(Function() completed > 1)
            Assert.Equal(url, tile.URL)
            Assert.Equal(1, completed)
        End Using
    End Sub
End Class
