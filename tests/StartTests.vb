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
    End Sub

End Class
