''' <summary>
''' Dialog that shows a tile's other sites in a list box and removes selected ones from both the
''' list and theusercontrol's OtherSitesCollection, so theusercontrol must be set before Remove is
''' used. Selecting a site shows its URL; OK and Cancel both just close, so removals already made
''' stay.
''' </summary>
Public Class SitesCollection

    Dim mtheusercontrol As UserControl1



    Public Property theusercontrol() As UserControl1
        Get
            Return mtheusercontrol
        End Get
        Set(ByVal value As UserControl1)
            mtheusercontrol = value
        End Set
    End Property

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.Close()
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click

        ' Each pass takes the first selected item; removing it deselects it, so the loop ends once
        ' nothing is selected.
        While ListBoxSites.SelectedItems.Count > 0
            Dim theclassothersite As ClassOtherSite = ListBoxSites.SelectedItems.Item(0)
            ' The list box holds the tile's sites in the tile's order, so a site's place in the list
            ' is its place in the tile's 1-based collection.
            mtheusercontrol.OtherSitesCollection.Remove(ListBoxSites.Items.IndexOf(theclassothersite) + 1)
            ' The list item goes only after its index was read for the collection, keeping both in
            ' step.
            ListBoxSites.Items.Remove(theclassothersite)
        End While

    End Sub

    Private Sub ListBoxSites_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSites.SelectedIndexChanged
        Try
            Dim theclassothersite As ClassOtherSite = ListBoxSites.SelectedItem
            ' With no selection, SelectedItem is Nothing and the exception is caught, leaving the
            ' label unchanged.
            LabelURL.Text = theclassothersite.URL
        Catch ex As Exception

        End Try

    End Sub
End Class
