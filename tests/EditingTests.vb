''' <summary>
''' Drives the main window's private editing commands and checks the folders and POIs they leave
''' behind. Folders are created, renamed and removed through the tree selection, and POIs through
''' the list items that LoadListView builds from the selected folder. Copy and paste go through the
''' clipboard between a source and a target folder, and the test also checks that a copy made in a
''' second window is not pasted into the first. Confirmations are answered in advance with Answer,
''' because the removal commands block on a message box.
''' </summary>
Public Class EditingTests

    <Fact>
    Public Sub FoldersAndPOIsAreCreatedRenamedAndRemoved()
        Dim MX As MainExplorer = NewMainExplorer()
        ' With the root selected, the new folder is placed first under the root and becomes the
        ' selected node.
        MX.TreeView.SelectedNode = MX.iGODBFolderNode
        CallPrivate(MX, "CreateFolder")
        Dim Node As TreeNode = MX.TreeView.SelectedNode
        Assert.Same(MX.iGODBFolderNode, Node.Parent)
        Assert.Equal(0, Node.Index)
        ' Folders are addressed by the Guid kept in the node's tag.
        CallPrivate(MX, "RenameFolder", CType(Node.Tag, Guid), "Cafes")
        Assert.Equal("Cafes", FolderOf(MX, Node).Name)

        FolderOf(MX, Node).POIs.Add(NewPOI("Espresso", 19, 47))
        ' The list is rebuilt from the selected folder, so each item's tag holds its POI.
        CallPrivate(MX, "LoadListView")
        Dim Item As ListViewItem = MX.ListView.Items(0)
        CallPrivate(MX, "RenamePOI", Item.Tag, "Ristretto")
        Assert.Equal("Ristretto", FolderOf(MX, Node).POIs(0).Name)

        ' Removal acts on the selected items and asks first, so Yes is queued.
        Item.Selected = True
        Answer("Yes")
        CallPrivate(MX, "RemovePOIs")
        Assert.Empty(FolderOf(MX, Node).POIs)

        Answer("Yes")
        CallPrivate(MX, "RemoveFolder")
        Assert.False(MX.TreeFolders.ContainsKey(Node.Tag))
        ' A node that has been removed is no longer attached to any tree view.
        Assert.Null(Node.TreeView)
    End Sub

    <Fact>
    Public Sub CopiedFolderAndPOIsPasteAsCopies()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Source As TreeNode = AddFolder(MX, "Source", Nothing, NewPOI("A", 1, 2), NewPOI("B", 3, 4))
        Dim Target As TreeNode = AddFolder(MX, "Target", Nothing)
        MX.TreeView.SelectedNode = Source
        MX.ListView.Items(1).Selected = True
        ' Copies the selected list item, POI B, for pasting into the folder that is selected when
        ' the paste runs.
        CallPrivate(MX, "CopyLVCxToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        MX.TreeView.SelectedNode = Target
        CallPrivate(MX, "PasteFromClipboard")
        Assert.Equal("B", FolderOf(MX, Target).POIs(0).Name)
        ' The pasted POI is a separate object with the same name, so editing it leaves the source
        ' unchanged.
        Assert.NotSame(FolderOf(MX, Source).POIs(1), FolderOf(MX, Target).POIs(0))

        MX.TreeView.SelectedNode = Source
        CallPrivate(MX, "CopyCxToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        MX.TreeView.SelectedNode = Target
        CallPrivate(MX, "PasteFromClipboard")
        Assert.Equal("Source", Target.Nodes(0).Text)
        Assert.Equal(2, FolderOf(MX, Target.Nodes(0)).POIs.Count)

        ' POIs copied in another window are not this window's, and its folder copy is not pasted as them.
        Dim Other As New MainExplorer
        Other.Show()
        ' Lets the second window finish showing before items are added to it.
        Application.DoEvents()
        Other.ListView.Items.Add("C").Tag = NewPOI("C", 5, 6)
        Other.ListView.Items(0).Selected = True
        CallPrivate(Other, "CopyToClipBoard", False)
        Assert.Contains("C", Clipboard.GetText())
        CallPrivate(MX, "PasteFromClipboard")
        ' The paste still leaves Target with the one POI and the one subfolder it already had.
        Assert.Equal(1, FolderOf(MX, Target).POIs.Count)
        Assert.Equal(1, Target.Nodes.Count)
        ' Closed, the other window would remove the temporary folder that both use.
        Other.iGOTempDir = Nothing
        Other.Dispose()
    End Sub

    <Fact>
    Public Sub RecycleBinEmpties()
        Dim MX As MainExplorer = NewMainExplorer()
        FolderOf(MX, MX.iGODBRecBinNode).POIs.Add(NewPOI("Old", 1, 2))
        ' Refreshing the menus also puts the bin's POI count in its label.
        CallPrivate(MX, "EnableMenuItems")
        Assert.Contains("(1)", MX.iGODBRecBinNode.Text)
        CallPrivate(MX, "EmptyRecycleBin")
        Assert.Empty(FolderOf(MX, MX.iGODBRecBinNode).POIs)
        ' Emptying the bin marks the project as changed, so saving becomes possible.
        Assert.True(MX.SaveProjectToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub EveryViewAndCoordinateFormatShowsThePOIs()
        Dim MX As MainExplorer = NewMainExplorer()
        MX.TreeView.SelectedNode = AddFolder(MX, "Top", Nothing, NewPOI("A", 19.5, -47.25))
        For Each V As View In New View() {View.Details, View.List, View.LargeIcon, View.SmallIcon, View.Tile}
            CallPrivate(MX, "SetView", V)
            ' Painting each view exercises its drawing of the item.
            MX.ListView.Refresh()
            Assert.Equal(V, MX.ListView.View)
            Assert.Equal(1, MX.ListView.Items.Count)
        Next
        CallPrivate(MX, "ChangeCoordinateDisplayFormat", CoordinateConverter.CoordinateFormat.Deg)
        ' Degree format shows signed decimal degrees, longitude first, with six decimals.
        Assert.Equal("19.500000°, -47.250000°, 0", MX.ListView.Items(0).SubItems(1).Text)
        CallPrivate(MX, "ChangeCoordinateDisplayFormat", CoordinateConverter.CoordinateFormat.DegMin)
        ' 19.5° is 19° plus 0.5 × 60 = 30 minutes; -47.25 becomes S 47°15', since 0.25 × 60 = 15.
        Assert.Equal("E 19°30.00000', S 47°15.00000', 0", MX.ListView.Items(0).SubItems(1).Text)
        CallPrivate(MX, "ChangeCoordinateDisplayFormat", CoordinateConverter.CoordinateFormat.DegMinSec)
        Assert.Equal("E 19°30'00.000"", S 47°15'00.000"", 0", MX.ListView.Items(0).SubItems(1).Text)
    End Sub

End Class
