''' <summary>
''' Checks that a project saved as KML opens again with the same tree, and that a plain KML is not
''' taken for a project. Open repeats OpenProject's work after its dialog: LoadKML parses the text,
''' NewProject(False) empties the tree without asking, and LoadTree rebuilds it from the parsed
''' folders into that emptied tree. The save and open are done twice, so folders that came from the
''' file are saved and placed again. NewProject(True) asks first, and the preset answer decides
''' whether the tree is cleared.
''' </summary>
Public Class ProjectTests

    Private Sub Open(ByVal MX As MainExplorer, ByVal FileName As String)
        ' OpenProject's steps after its file dialog.
        Dim POIs As POIFolders = CallPrivate(MX, "LoadKML", FileName, New UniTextReader().ReadTextFromFile(FileName))
        CallPrivate(MX, "NewProject", False)
        CallPrivate(MX, "LoadTree", POIs, CType(Nothing, TreeNode))
    End Sub

    <Fact>
    Public Sub SavedProjectOpensAgainTheSame()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Shop As POI = NewPOI("Baker", 19.25, 47.125, "Bread")
        Shop.i_Icon = 7
        AddFolder(MX, "Shops", MX.iGODBFolderNode, Shop)
        ' Sub's second POI is Chain Bridge from TwoFolderKml, whose longitude 19.0437 is checked
        ' after reopening.
        AddFolder(MX, "Sub", AddFolder(MX, "Mine", Nothing, NewPOI("Home", -1.5, 2.5)), NewPOI("Shed", 3, 4), New KMLDocument("two", TwoFolderKml).GetTree()(0).POIs(0))
        FolderOf(MX, MX.iGODBRecBinNode).POIs.Add(NewPOI("Old", 5, 6))
        Dim FileName As String = TempFile("project.kml")
        CallPrivate(MX, "SaveProject", FileName)

        Open(MX, FileName)
        ' Saved and opened once more, folders loaded from the file keep their place.
        CallPrivate(MX, "SaveProject", FileName)
        Open(MX, FileName)
        Dim Root As TreeNode = MX.iGODBFolderNode
        Assert.Equal(2, Root.Nodes.Count)
        ' After two round trips the recycle bin is still the last child of the database root.
        Assert.Same(MX.iGODBRecBinNode, Root.Nodes(1))
        Dim Shops As POIFolder = FolderOf(MX, Root.Nodes(0))
        Assert.Equal("Shops", Shops.Name)
        Assert.Equal(7, Shops.POIs(0).i_Icon)
        Assert.Equal("Bread", Shops.POIs(0).Description)
        Assert.Equal(47.125, Shops.POIs(0).Lat, 6)
        Assert.Equal("Old", FolderOf(MX, MX.iGODBRecBinNode).POIs(0).Name)
        Dim Mine As TreeNode = MX.TreeView.Nodes(1)
        Assert.Equal("Mine", Mine.Text)
        Assert.Equal(1, Mine.Nodes.Count)
        Assert.Equal("Shed", FolderOf(MX, Mine.Nodes(0)).POIs(0).Name)
        Assert.Equal(19.0437, FolderOf(MX, Mine.Nodes(0)).POIs(1).Lon, 6)
        Assert.Equal(2, MX.TreeView.Nodes.Count)
    End Sub

    <Fact>
    Public Sub PlainKmlIsNotAProjectAndNewAsksFirst()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Plain As POIFolders = CallPrivate(MX, "LoadKML", "two.kml", TwoFolderKml)
        Assert.Null(CallPrivate(MX, "IsDBKML", Plain))

        AddFolder(MX, "Mine", Nothing)
        Answer("No")
        CallPrivate(MX, "NewProject", True)
        Assert.Equal(2, MX.TreeView.Nodes.Count)
        Answer("Yes")
        CallPrivate(MX, "NewProject", True)
        Assert.Equal(1, MX.TreeView.Nodes.Count)
    End Sub

End Class
