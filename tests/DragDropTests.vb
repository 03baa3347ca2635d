''' <summary>Drops made by raising the controls' drag events at a node's or an item's place.</summary>
Public Class DragDropTests

    ''' <summary>
    ''' Returns the effect that the drag-over handler chose, so None means the target refused and no
    ''' drop event was raised. The point is converted to screen coordinates because the drag
    ''' handlers receive the cursor position in screen space.
    ''' </summary>
    Private Function Drop(ByVal Target As Control, ByVal Data As Object, ByVal At As Point) As DragDropEffects
        Dim Screen As Point = Target.PointToScreen(At)
        ' Data that is not already a DataObject is wrapped in one. The key state is 0, every
        ' effect is allowed, and the effect starts at None, so only the over handler can turn it
        ' into a drop.
        Dim Args As New DragEventArgs(If(TypeOf Data Is DataObject, Data, New DataObject(Data)), 0, Screen.X, Screen.Y, DragDropEffects.All, DragDropEffects.None)
        CallPrivate(Target, "OnDragOver", Args)
        ' The drop event is raised only after an accepted drag-over, as a real drag would do, and
        ' it sees the same args.
        If Args.Effect <> DragDropEffects.None Then CallPrivate(Target, "OnDragDrop", Args)
        Return Args.Effect
    End Function

    ''' <summary>
    ''' Returns a point 5 pixels in from the left and 2 above the bottom of the node, in its lower
    ''' part. The tests use it to drop into the node.
    ''' </summary>
    Private Function Into(ByVal Node As TreeNode) As Point
        Return New Point(Node.Bounds.Left + 5, Node.Bounds.Bottom - 2)
    End Function

    ''' <summary>
    ''' Returns a point 1 pixel below the node's top edge. The tests use it to place the dragged
    ''' item before the node instead of inside it.
    ''' </summary>
    Private Function Before(ByVal Node As TreeNode) As Point
        Return New Point(Node.Bounds.Left + 5, Node.Bounds.Top + 1)
    End Function

    ''' <summary>
    ''' Builds a drag payload from the folder's own POI objects at the given indexes, in the order
    ''' given. ParentID is the folder's Guid tag. For example, with A holding a3,a1,a2, the indexes
    ''' 0 and 2 give a3 and a2.
    ''' </summary>
    Private Function Container(ByVal Folder As TreeNode, ByVal MX As MainExplorer, ByVal ParamArray Indexes() As Integer) As POIDragDropContainer
        Dim C As New POIDragDropContainer
        C.ParentID = Folder.Tag
        For Each I As Integer In Indexes
            C.POIs.Add(FolderOf(MX, Folder).POIs(I))
        Next
        Return C
    End Function

    <Fact>
    Public Sub FolderMovesIntoOrBeforeANodeAndTheProjectKeepsIt()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim A As TreeNode = AddFolder(MX, "A", Nothing, NewPOI("a", 1, 1))
        Dim B As TreeNode = AddFolder(MX, "B", Nothing, NewPOI("b", 2, 2))
        AddFolder(MX, "C", B, NewPOI("c", 3, 3))
        ' B is dropped into A and brings its subfolder C with it.
        Assert.Equal(DragDropEffects.Move, Drop(MX.TreeView, B, Into(A)))
        Assert.Same(A, B.Parent)
        Assert.Equal("C", B.Nodes(0).Text)
        ' Saving and reading the file back checks that the move reached the project's folders, not
        ' just the tree view.
        CallPrivate(MX, "SaveProject", TempFile("moved.kml"))
        Dim Saved As New KMLDocument("moved", IO.File.ReadAllText(TempFile("moved.kml")))
        Assert.Equal("B", Saved.GetTree()(0).Subfolders(1).Subfolders(0).Name)

        ' Dropping on A's top edge puts B back at top level, directly above A, still holding its
        ' POI.
        Drop(MX.TreeView, B, Before(A))
        Assert.Null(B.Parent)
        Assert.Equal(A.Index - 1, B.Index)
        Assert.Equal("b", FolderOf(MX, B).POIs(0).Name)
    End Sub

    <Fact>
    Public Sub FolderDroppedOnTheRootIsFlattenedAboveTheBin()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim A As TreeNode = AddFolder(MX, "A", Nothing, NewPOI("a", 1, 1))
        Dim Empty As TreeNode = AddFolder(MX, "Empty", A)
        Dim C As TreeNode = AddFolder(MX, "C", A, NewPOI("c", 3, 3))
        ' The drop onto the root opens a question, so the Yes answer is queued before it.
        Answer("Yes")
        Drop(MX.TreeView, A, Into(MX.iGODBFolderNode))
        Dim Root As TreeNode = MX.iGODBFolderNode
        ' A's subfolders are lifted to the root: C stays, the POI-less Empty folder is dropped,
        ' and both end up above the recycle bin.
        Assert.Equal(3, Root.Nodes.Count)
        Assert.Same(A, Root.Nodes(0))
        Assert.Same(C, Root.Nodes(1))
        Assert.Same(MX.iGODBRecBinNode, Root.Nodes(2))
        Assert.False(MX.TreeFolders.ContainsKey(Empty.Tag))
    End Sub

    <Fact>
    Public Sub POIsMoveOntoAFolderOrBetweenItems()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim A As TreeNode = AddFolder(MX, "A", Nothing, NewPOI("a1", 1, 1), NewPOI("a2", 2, 2), NewPOI("a3", 3, 3))
        Dim B As TreeNode = AddFolder(MX, "B", Nothing)
        ' Selecting A makes the list show A's POIs, which the drop onto the first list item
        ' targets.
        MX.TreeView.SelectedNode = A
        ' Dropping a3 onto the first item, a1, inserts it there, so a1,a2,a3 becomes a3,a1,a2.
        Assert.Equal(DragDropEffects.Move, Drop(MX.ListView, Container(A, MX, 2), MX.ListView.Items(0).Bounds.Location + New Size(5, 2)))
        Assert.Equal("a3,a1,a2", String.Join(",", FolderOf(MX, A).POIs.ToArray().Select(Function(P) CType(P, POI).Name)))

        Drop(MX.TreeView, Container(A, MX, 0, 2), Into(B))
        Assert.Equal("a3,a2", String.Join(",", FolderOf(MX, B).POIs.ToArray().Select(Function(P) CType(P, POI).Name)))
        Assert.Equal(1, FolderOf(MX, A).POIs.Count)

        ' A POI dragged out of the recycle bin into a folder has its deleted flag cleared.
        Dim Gone As POI = NewPOI("gone", 4, 4)
        Gone.SetDeleted()
        FolderOf(MX, MX.iGODBRecBinNode).POIs.Add(Gone)
        Drop(MX.TreeView, Container(MX.iGODBRecBinNode, MX, 0), Into(B))
        Assert.False(Gone.DeletedFlag)
    End Sub

    <Fact>
    Public Sub FilesDroppedOnAFolderOrTheListImport()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim A As TreeNode = AddFolder(MX, "A", Nothing)
        Dim Files() As String = {Write("drop.kml", TwoFolderKml)}
        ' A file drop gives Copy rather than Move. Each KML folder in the file becomes a subfolder
        ' of A.
        Assert.Equal(DragDropEffects.Copy, Drop(MX.TreeView, New DataObject(DataFormats.FileDrop, Files), Into(A)))
        Assert.Equal(2, A.Nodes.Count)
        MX.TreeView.SelectedNode = A.Nodes(0)
        ' A file drop on the list imports into the folder selected in the tree, here A's first
        ' subfolder.
        Drop(MX.ListView, New DataObject(DataFormats.FileDrop, Files), New Point(5, 30))
        Assert.Equal(2, A.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub DropsTheMenusRefuseAreRefused()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim A As TreeNode = AddFolder(MX, "A", Nothing, NewPOI("a", 1, 1))
        Dim Sub1 As TreeNode = AddFolder(MX, "Sub", A)
        Dim DB As TreeNode = AddFolder(MX, "DB", MX.iGODBFolderNode)
        Dim Files As New DataObject(DataFormats.FileDrop, New String() {Write("refused.kml", TwoFolderKml)})
        ' Nodes under collapsed parents have empty bounds, so the tree is expanded before Into can
        ' aim at Sub or DB.
        MX.TreeView.ExpandAll()
        ' Refused drops: anything into the bin, POIs onto the root, a subfolder into a root
        ' folder, and a folder into its own child.
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, Sub1, Into(MX.iGODBRecBinNode)))
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, Container(A, MX, 0), Into(MX.iGODBRecBinNode)))
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, Files, Into(MX.iGODBRecBinNode)))
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, Container(A, MX, 0), Into(MX.iGODBFolderNode)))
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, Sub1, Into(DB)))
        Assert.Equal(DragDropEffects.None, Drop(MX.TreeView, A, Into(Sub1)))
        MX.TreeView.SelectedNode = MX.iGODBRecBinNode
        Assert.Equal(DragDropEffects.None, Drop(MX.ListView, Files, New Point(5, 30)))
        ' After all the refusals, nothing has moved and the bin is still empty.
        Assert.Same(A, Sub1.Parent)
        Assert.Equal(0, DB.Nodes.Count)
        Assert.Empty(FolderOf(MX, MX.iGODBRecBinNode).POIs)
    End Sub

End Class
