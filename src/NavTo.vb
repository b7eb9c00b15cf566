Imports IWshRuntimeLibrary

''' <summary>
''' Lists the Favorites folder as a tree. Set WebBrowserControl and mode before showing. "add" shows
''' checkboxes to pick several sites, and "change" opens the one selected favorite.
''' </summary>
Public Class NavTo
    Private mWebBrowserControl As UserControl1
    Private mMode As String

    Public Property WebBrowserControl() As UserControl1
        Get
            Return mWebBrowserControl
        End Get
        Set(ByVal Value As UserControl1)
            mWebBrowserControl = Value
        End Set
    End Property
    Public Property mode() As String
        Get
            Return mMode
        End Get
        Set(ByVal Value As String)
            mMode = Value
        End Set
    End Property

    Private Sub LoadFavorites()
        ' Get the favorites folder location
        Dim strFavdir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Favorites)
        ' Where the system names no Favorites folder (Mono on Linux), use the one in the user's profile.
        If strFavdir = "" Then strFavdir = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Favorites")

        ' Add the favorites folder to the treeview
        TreeViewFavs.BeginUpdate()
        TreeViewFavs.Nodes.Clear()
        ' Root node. Shortcuts lying directly in the Favorites folder are added under it.
        Dim NodParentNode As TreeNode = TreeViewFavs.Nodes.Add("Favorites", "Favorites", 2, 3)

        ' Now recursively find all favorites and subfolders
        Call LoadFavoritesFromFolder(New System.IO.DirectoryInfo(strFavdir), NodParentNode)
        ' Subfolders are loaded before this folder's own shortcuts, so folders list first.
        Call LoadFavoritesFromPath(strFavdir, NodParentNode)

        ' Initialize which root node is selected
        TreeViewFavs.EndUpdate()
        TreeViewFavs.SelectedNode = Nothing
        If TreeViewFavs.Nodes.Count > 0 Then
            ' Start with the root selected and expanded.
            TreeViewFavs.SelectedNode = TreeViewFavs.Nodes(0)
            TreeViewFavs.SelectedNode.Expand()
        End If
    End Sub

    ' This function recusively obtains the favorites from within sub-folders with the favorites folder
    Private Sub LoadFavoritesFromFolder(ByVal dirInfo As System.IO.DirectoryInfo, ByVal currentNode As TreeNode)
        Dim NodFolderNode As TreeNode

        For Each dirDir As System.IO.DirectoryInfo In dirInfo.GetDirectories()
            ' Add new sub folder
            If currentNode Is Nothing Then
                NodFolderNode = TreeViewFavs.Nodes.Add(dirDir.Name, dirDir.Name, 2, 1)
            Else
                NodFolderNode = currentNode.Nodes.Add(dirDir.Name, dirDir.Name, 2, 1)
            End If
            ' These indices replace the ones passed to Add: 2 when unselected, 3 when selected.
            NodFolderNode.ImageIndex = 2
            NodFolderNode.SelectedImageIndex = 3

            ' Save the folder output path, just in case we have favorites that should be output at the same location.
            NodFolderNode.Tag = dirDir.FullName

            ' A folder with no subfolders only needs its shortcuts. Otherwise recurse first,
            ' keeping folders above shortcuts.
            If dirDir.GetDirectories.Length = 0 Then
                ' Add favorite items for this folder
                Call LoadFavoritesFromPath(dirDir.FullName, NodFolderNode)
            Else
                Call LoadFavoritesFromFolder(dirDir, NodFolderNode)
                Call LoadFavoritesFromPath(dirDir.FullName, NodFolderNode)
            End If
        Next
    End Sub

    Private Sub LoadFavoritesFromPath(ByVal astrPath As String, ByVal currentNode As TreeNode)
        Dim strText As String
        Dim objFav As IWshRuntimeLibrary.IWshURLShortcut

        Dim Dir As New System.IO.DirectoryInfo(astrPath)

        ' Get the shell object for obtaining favorite targets
        Dim objShell As New WshShell

        ' Loop through each file in the favorite folder
        For Each fil As System.IO.FileInfo In Dir.GetFiles("*.url")
            ' Get the name of the favorite
            strText = System.IO.Path.GetFileNameWithoutExtension(fil.Name)

            ' Get the shortcut object
            objFav = objShell.CreateShortcut(fil.FullName)

            ' Add new node
            If currentNode Is Nothing Then
                ' Tag holds the shortcut target. OK reads it back as the URL.
                TreeViewFavs.Nodes.Add(strText, strText, 31, 31).Tag = objFav.TargetPath
            Else
                currentNode.Nodes.Add(strText, strText, 31, 31).Tag = objFav.TargetPath
            End If
        Next
    End Sub

    Private Sub NavTo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The match is case-sensitive. Any other value keeps single selection.
        If mode = "add" Then
            TreeViewFavs.CheckBoxes = True
        End If
        LoadFavorites()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        If mode = "change" Then
            ' Folder nodes carry a disk path and the root carries no Tag, so only web targets
            ' pass.
            If TreeViewFavs.SelectedNode IsNot Nothing AndAlso TreeViewFavs.SelectedNode.Tag IsNot Nothing AndAlso (TreeViewFavs.SelectedNode.Tag.ToString.IndexOf("http:") > -1 Or TreeViewFavs.SelectedNode.Tag.ToString.IndexOf("https:") > -1) Then
                mWebBrowserControl.Navigate(TreeViewFavs.SelectedNode.Tag)
            Else
                MsgBox("Please select a favorite to browse to", MsgBoxStyle.Information)
            End If
        Else
            Dim rootNode As TreeNode
            For Each rootNode In TreeViewFavs.Nodes
                'AddNodes the rootnode
                AddNodes(rootNode)
            Next
        End If
        ' The dialog closes in every case, even after the prompt.
        Me.Close()
    End Sub

    Sub AddNodes(ByVal thenode As TreeNode)
        Dim childNode As TreeNode
        ' Only children are checked, so the node passed in is never added itself.
        For Each childNode In thenode.Nodes
            If childNode.Checked = True Then
                Dim tagvalue As String = ""
                Try
                    tagvalue = childNode.Tag
                Catch ex As Exception

                End Try
                ' A folder's Tag is its disk path, which is no site.
                If tagvalue.Length > 0 And Not System.IO.Directory.Exists(tagvalue) Then
                    ' New entries start scrolled to 0,0 with vertical scrolling off.
                    mWebBrowserControl.AddOtherSite(childNode.Tag, childNode.Text, 0, 0, False)
                End If
            End If
            ' Recurse into unchecked nodes too, so ticked items inside an unticked folder are
            ' still added.
            AddNodes(childNode)
        Next
    End Sub
End Class
