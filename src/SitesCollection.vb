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

        ' Each removal from the list box also drops the item from SelectedItems, so this loop ends
        ' once every selected site is gone.
        While ListBoxSites.SelectedItems.Count > 0
            Dim theclassothersite As ClassOtherSite = ListBoxSites.SelectedItems.Item(0)
            Try
                mtheusercontrol.OtherSitesCollection.Remove(theclassothersite.Order)
            Catch ex As Exception
                ' If removing by Order throws, the key one lower is tried instead.
                mtheusercontrol.OtherSitesCollection.Remove(theclassothersite.Order - 1)
            End Try
            ListBoxSites.Items.Remove(theclassothersite)
        End While

    End Sub

    Private Sub ListBoxSites_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSites.SelectedIndexChanged
        ' SelectedItem is Nothing when the selection clears, so the label keeps its old text.
        Try
            Dim theclassothersite As ClassOtherSite = ListBoxSites.SelectedItem
            LabelURL.Text = theclassothersite.URL
        Catch ex As Exception

        End Try

    End Sub
End Class
