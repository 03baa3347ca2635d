Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensOnTheDatabaseRootAndRecycleBin()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Root As TreeNode = MX.TreeView.Nodes(0)
        Assert.Equal(New Guid("{00000000-0000-0000-0000-000000000000}"), Root.Tag)
        Assert.Same(MX.iGODBFolderNode, Root)
        Assert.Same(MX.iGODBRecBinNode, Root.Nodes(Root.Nodes.Count - 1))
        Assert.Equal(New Guid("{00000000-0000-0000-0000-000000000001}"), MX.iGODBRecBinNode.Tag)
        Assert.True(MX.TreeFolders.ContainsKey(MX.iGODBRecBinNode.Tag))

        ' A stored language that names no culture leaves the default one, and the window gets the
        ' strings that its Load reads.
        Global.iGO_POI_Explorer.My.Settings.Language = "no-such-language"
        Using Other As New MainExplorer
            Assert.NotNull(Other.RM)
        End Using
    End Sub

    <Fact>
    Public Sub LoadFolderPutsBinPOIsBackAndDatabaseFoldersAboveTheBin()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Bin As New POIFolder
        Bin.Name = "{00000000-0000-0000-0000-000000000001}"
        Bin.POIs.Add(NewPOI("Gone", 1, 2))
        MX.LoadFolder(Bin, MX.iGODBFolderNode, True)
        Assert.Equal("Gone", FolderOf(MX, MX.iGODBRecBinNode).POIs(0).Name)
        Assert.Equal(1, MX.iGODBFolderNode.Nodes.Count)

        Dim Node As TreeNode = AddFolder(MX, "Shops", MX.iGODBFolderNode, NewPOI("Baker", 3, 4))
        Assert.Equal(0, Node.Index)
        Assert.Equal("Shops", Node.Name)

        ' A folder already in the tree (a pasted copy) goes in as a new folder with its own POIs.
        MX.LoadFolder(FolderOf(MX, Node), Nothing, False)
        Dim Copy As TreeNode = MX.TreeView.Nodes(1)
        Assert.NotEqual(Node.Tag, Copy.Tag)
        Assert.NotSame(FolderOf(MX, Node).POIs(0), FolderOf(MX, Copy).POIs(0))
        Assert.Equal("Baker", FolderOf(MX, Copy).POIs(0).Name)
    End Sub

End Class
