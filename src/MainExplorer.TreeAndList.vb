Partial Public Class MainExplorer
    Inherits System.Windows.Forms.Form

#Region "Drag/Drop"

    Private Sub TreeView_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles TreeView.ItemDrag
        ' Initiates drag and drop operations in the treeview
        If CType(CType(e.Item, TreeNode).Tag, Guid) <> New Guid("{00000000-0000-0000-0000-000000000000}") And CType(CType(e.Item, TreeNode).Tag, Guid) <> New Guid("{00000000-0000-0000-0000-000000000001}") Then
            ' Only nodes whose Tag differs from both reserved folder IDs can be dragged; the
            ' ...0001 ID is the recycle bin.
            DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub ListView_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles ListView.ItemDrag
        ' The selected POIs are dragged with the folder they come from.
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        Dim ppContainer As New POIDragDropContainer
        ppContainer.ParentID = CType(TreeView.SelectedNode.Tag, Guid)
        For Each ppListViewItem As ListViewItem In ListView.SelectedItems
            ppContainer.POIs.Add(ppListViewItem.Tag)
        Next
        DoDragDrop(ppContainer, DragDropEffects.Move)
    End Sub

    Private Function TreeDropTarget(ByVal e As DragEventArgs, ByRef Before As Boolean) As TreeNode
        ' The node under the mouse; a folder dropped on the top quarter of a node goes in before it.
        Dim ppPoint As Point = TreeView.PointToClient(New Point(e.X, e.Y))
        Dim ppNode As TreeNode = TreeView.GetNodeAt(ppPoint)
        Before = Not IsNothing(ppNode) AndAlso e.Data.GetDataPresent(GetType(TreeNode)) AndAlso ppPoint.Y < ppNode.Bounds.Top + ppNode.Bounds.Height \ 4
        Return ppNode
    End Function

    Private Function TreeDropEffect(ByVal Data As IDataObject, ByVal Node As TreeNode, ByVal Before As Boolean) As DragDropEffects
        ' A drop is refused where the menus refuse the same: the recycle bin takes no folder, POI
        ' or import, the root no POI, and a database folder no subfolder.
        If IsNothing(Node) Then Return DragDropEffects.None
        Dim ppTarget As TreeNode = Node
        If Before Then ppTarget = Node.Parent
        If Not IsNothing(ppTarget) AndAlso CType(ppTarget.Tag, Guid) = New Guid("{00000000-0000-0000-0000-000000000001}") Then Return DragDropEffects.None

        If Data.GetDataPresent(GetType(TreeNode)) Then
            Dim ppDropNode As TreeNode = Data.GetData(GetType(TreeNode))
            If Node Is ppDropNode Then Return DragDropEffects.None
            ' A folder cannot go into itself or one of its subfolders.
            Dim ppParent As TreeNode = ppTarget
            Do While Not IsNothing(ppParent)
                If ppParent Is ppDropNode Then Return DragDropEffects.None
                ppParent = ppParent.Parent
            Loop
            If Not IsNothing(ppTarget) AndAlso ppTarget.Parent Is iGODBFolderNode Then Return DragDropEffects.None
            Return DragDropEffects.Move
        ElseIf Data.GetDataPresent(GetType(POIDragDropContainer)) Then
            If Node Is iGODBFolderNode Then Return DragDropEffects.None
            Return DragDropEffects.Move
        ElseIf Data.GetDataPresent(DataFormats.FileDrop) Then
            Return DragDropEffects.Copy
        End If
        Return DragDropEffects.None
    End Function

    Private Sub TreeView_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView.DragEnter, TreeView.DragOver
        Dim ppBefore As Boolean
        Dim ppNode As TreeNode = TreeDropTarget(e, ppBefore)
        e.Effect = TreeDropEffect(e.Data, ppNode, ppBefore)
        If e.Effect = DragDropEffects.None Then ppNode = Nothing
        If Not (ppNode Is LastDragDropTreeNodeTarget And ppBefore = LastDragDropTreeNodeMode) Then DrawTreeDragDropSelector(ppNode, ppBefore)
    End Sub

    Private Sub TreeView_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles TreeView.DragLeave
        DrawTreeDragDropSelector(Nothing, False)
    End Sub

    Private Sub TreeView_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView.DragDrop
        Dim ppBefore As Boolean
        Dim ppNode As TreeNode = TreeDropTarget(e, ppBefore)
        DrawTreeDragDropSelector(Nothing, False)
        If TreeDropEffect(e.Data, ppNode, ppBefore) = DragDropEffects.None Then Exit Sub

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim ppDropNode As TreeNode = e.Data.GetData(GetType(TreeNode))
            If ppNode Is iGODBFolderNode Or (ppBefore And ppNode.Parent Is iGODBFolderNode) Then
                DropFoldersToiGODB(ppDropNode, iGODBFolderNode)
            Else
                ppDropNode.Remove()
                If Not ppBefore Then
                    ppNode.Nodes.Add(ppDropNode)
                ElseIf IsNothing(ppNode.Parent) Then
                    TreeView.Nodes.Insert(ppNode.Index, ppDropNode)
                Else
                    ppNode.Parent.Nodes.Insert(ppNode.Index, ppDropNode)
                End If
                ppDropNode.EnsureVisible()
                ProjectChanged = True
            End If
        ElseIf e.Data.GetDataPresent(GetType(POIDragDropContainer)) Then
            ' The POIs move from their folder into the one they are dropped on.
            Dim ppContainer As POIDragDropContainer = e.Data.GetData(GetType(POIDragDropContainer))
            Dim ppFolder As POIFolder = TreeFolders(ppNode.Tag)
            If ppFolder.ID = ppContainer.ParentID Then Exit Sub
            For Each ppPOI As POI In ppContainer.POIs
                CType(TreeFolders(ppContainer.ParentID), POIFolder).POIs.Remove(ppPOI)
                ' A POI moved out of the recycle bin is no longer deleted.
                ppPOI.UnDelete()
                ppFolder.POIs.Add(ppPOI)
            Next
            LoadListView()
            ProjectChanged = True
        Else
            DragDropImportFiles(e.Data.GetData(DataFormats.FileDrop), ppNode)
        End If
    End Sub

    Private Sub ListView_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView.DragEnter, ListView.DragOver
        ' POIs of the listed folder move between its items; files import into the listed folder.
        Dim ppItem As ListViewItem = Nothing
        e.Effect = DragDropEffects.None
        If IsNothing(TreeView.SelectedNode) Then Exit Sub
        If e.Data.GetDataPresent(GetType(POIDragDropContainer)) Then
            If CType(e.Data.GetData(GetType(POIDragDropContainer)), POIDragDropContainer).ParentID = CType(TreeView.SelectedNode.Tag, Guid) Then
                e.Effect = DragDropEffects.Move
                Dim ppPoint As Point = ListView.PointToClient(New Point(e.X, e.Y))
                ppItem = ListView.GetItemAt(ppPoint.X, ppPoint.Y)
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = TreeDropEffect(e.Data, TreeView.SelectedNode, False)
        End If
        If Not ppItem Is LastDragDropListViewTarget Then DrawListDragDropSelector(ppItem)
    End Sub

    Private Sub ListView_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ListView.DragLeave
        DrawListDragDropSelector(Nothing)
    End Sub

    Private Sub ListView_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView.DragDrop
        Dim ppTarget As ListViewItem = LastDragDropListViewTarget
        ListView_DragOver(sender, e)
        DrawListDragDropSelector(Nothing)
        If e.Effect = DragDropEffects.None Then Exit Sub

        If e.Data.GetDataPresent(GetType(POIDragDropContainer)) Then
            ' The POIs go in before the item under the mouse, or at the end.
            Dim ppContainer As POIDragDropContainer = e.Data.GetData(GetType(POIDragDropContainer))
            Dim ppFolder As POIFolder = TreeFolders(ppContainer.ParentID)
            If Not IsNothing(ppTarget) AndAlso ppContainer.POIs.Contains(ppTarget.Tag) Then Exit Sub
            For Each ppPOI As POI In ppContainer.POIs
                ppFolder.POIs.Remove(ppPOI)
            Next
            If IsNothing(ppTarget) Then
                ppFolder.POIs.AddRange(ppContainer.POIs)
            Else
                ppFolder.POIs.InsertRange(ppFolder.POIs.IndexOf(ppTarget.Tag), ppContainer.POIs)
            End If
            LoadListView()
            ProjectChanged = True
        Else
            DragDropImportFiles(e.Data.GetData(DataFormats.FileDrop), TreeView.SelectedNode)
            LoadListView()
        End If
    End Sub

#End Region

#Region "ActiveSync"

    Private Sub ActiveSync_Connected() Handles ActiveSync.Connected
        ' What needs to happen when a connection is established.  See ActiveSync_StateChanged for status messages.
        MarshalOnActiveSyncConnected()
    End Sub

    Private Sub ActiveSync_Disconnected() Handles ActiveSync.Disconnected
        ' See ActiveSync_StateChanged for status messages.
        MarshalOnActiveSyncDisconnected()
    End Sub

    Private Sub ActiveSync_StateChanged(ByVal NewState As ActiveSyncConnection.ConnectionStates) Handles ActiveSync.StateChanged
        ' Provides status messages on ActiveSync status
        MarshalOnActiveSyncStateChange(NewState)
    End Sub

#End Region

#Region "Private Methods"

#Region "Setup"

    Private Property ProjectChanged() As Boolean
        ' Gets or sets the value telling if a project has been changed or not
        Get
            Return pProjectChanged
        End Get
        Set(ByVal value As Boolean)
            pProjectChanged = value
            ' Menu states are recomputed on every assignment, so changes must go through this
            ' property rather than pProjectChanged.
            EnableMenuItems()
        End Set
    End Property

    Private Sub SetupDirectories()
        ' Checks if the required directories exist and creates them if not.

        ' Temp directory
        iGOTempDir = My.Computer.FileSystem.SpecialDirectories.Temp & "\iGO.tmp\"
        If Not IO.Directory.Exists(iGOTempDir) Then
            Try
                IO.Directory.CreateDirectory(iGOTempDir)
            Catch ex As Exception
                ' Unable to create the sub directory; use the temp directory itself.
                iGOTempDir = My.Computer.FileSystem.SpecialDirectories.Temp
            End Try
        End If

        ' Working directory
        iGOWorkingDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\iGO POI Explorer\"
        If Not IO.Directory.Exists(iGOWorkingDir) Then
            Try
                IO.Directory.CreateDirectory(iGOWorkingDir)
            Catch ex As Exception
                ' Unable to create dir in my docs; use my docs. The backup and sync folder names
                ' are appended to it, so it ends with a separator too.
                iGOWorkingDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\"
            End Try
        End If

        ' Backup directory
        iGOBackupDir = iGOWorkingDir & "Backup\"
        ' The backup and sync paths are derived from iGOWorkingDir, so the working directory has
        ' to be settled first.
        If Not IO.Directory.Exists(iGOBackupDir) Then
            Try
                IO.Directory.CreateDirectory(iGOBackupDir)
            Catch ex As Exception
                ' Unable to create backup dir; use working dir
                iGOBackupDir = iGOWorkingDir
            End Try
        End If

        ' Sync directory
        iGOSyncDir = iGOWorkingDir & "Sync\"
        If Not IO.Directory.Exists(iGOSyncDir) Then
            Try
                IO.Directory.CreateDirectory(iGOSyncDir)
            Catch ex As Exception
                ' Unable to create sync dir; use working dir
                iGOSyncDir = iGOWorkingDir
            End Try
        End If
    End Sub

#End Region

#Region "Google Earth Integration"

    Private Sub FindGoogleEarth()
        ' Checks for the presence of Google Earth and stores the path to the app. Supports regular Google Earth or the Plus and Pro versions.
        Dim ppSubKeys() As String = {"Software\Google\Google Earth Plus", "Software\Google\Google Earth", "Software\Google\Google Earth Pro"}
        For Each ppSubKey As String In ppSubKeys
            If IsNothing(GooglePath) = True Then
                Dim ppKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ppSubKey)
                If IsNothing(ppKey) = False Then
                    Dim ppGoogleDir As String = ppKey.GetValue("InstallDir")
                    If IsNothing(ppGoogleDir) = False Then
                        ' The executable must exist on disk; otherwise the next key is tried. The
                        ' first match wins, in the order Plus, regular, Pro. A GooglePath that is
                        ' already set is never replaced.
                        If IO.File.Exists(ppGoogleDir & "\googleearth.exe") Then GooglePath = ppGoogleDir & "\googleearth.exe"
                    End If
                    ppKey.Close()
                End If
            End If
        Next
    End Sub

#End Region

#Region "ActiveSync"

    Private Function DetectActiveSync() As Boolean
        ' Checks if ActiveSync is present on the system
        Dim ppKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ActiveSyncRegPath)
        DetectActiveSync = Not IsNothing(ppKey)
        If DetectActiveSync Then ppKey.Close()
    End Function

#End Region

#Region "TreeView"

    Private Sub LoadTree(ByVal Tree As POIFolders, ByVal Parent As TreeNode)
        ' Recursively populate the tree view

        ' Folders are never loaded into the recycle bin
        If Not IsNothing(Parent) Then
            If CType(Parent.Tag, Guid) = New Guid("{00000000-0000-0000-0000-000000000001}") Then
                ' A recycle bin parent is replaced by Nothing, so folders aimed at the bin are
                ' loaded at the top level instead.
                Parent = Nothing
            End If
        End If

        Dim ppFolders As POIFolders = Nothing
        Dim ppFolder As POIFolder = Nothing

        ' An empty tree loads nothing and leaves ProjectChanged as it was.
        If Tree.Count > 0 Then
            LoadingTreeView = True

            ' Check for a recycle bin in the folder, which would indicate we're dealing with a iGO POI DB document, and load them seperately.
            Dim iGODBDoc As POIFolder = IsDBKML(Tree)
            If Not IsNothing(iGODBDoc) Then
                ' Remove any left-over db nodes
                iGODBRecBinNode.Nodes.Clear()
                iGODBFolderNode.Nodes.Clear()

                For Each ppFolder In iGODBDoc.Subfolders
                    LoadFolder(ppFolder, iGODBFolderNode, True)
                Next

                ' The Clear above detached the recycle bin node from the DB folder node. Adding it
                ' back after the loaded folders makes it the last child, and DropFoldersToiGODB
                ' relies on that position.
                iGODBFolderNode.Nodes.Add(iGODBRecBinNode)

                ' The DB document is taken to sit under the first top-level folder. It is removed
                ' from the caller's Tree, so the folders loaded below do not show the DB content a
                ' second time.
                Dim ppIGOKML As POIFolder = Tree.Item(0)
                ppIGOKML.Subfolders.Remove(iGODBDoc)
                ppFolders = ppIGOKML.Subfolders
            Else
                ppFolders = Tree
                ' Only non-DB loads mark the project as changed.
                ProjectChanged = True
            End If

            For Each ppFolder In ppFolders
                LoadFolder(ppFolder, Parent, False)
            Next

            LoadingTreeView = False
            TreeView.ExpandAll()
        End If
    End Sub

    Private Sub CreateNewTree()
        ' Builds the empty tree: the database root node with the recycle bin under it.
        TreeView.Nodes.Clear()
        TreeFolders.Clear()

        Dim ppRoot As New POIFolder
        ppRoot.ID = New Guid("{00000000-0000-0000-0000-000000000000}")
        ppRoot.Name = RM.GetString("MainExplorer_iGORootFolderName")
        TreeFolders.Add(ppRoot.ID, ppRoot)
        iGODBFolderNode = TreeView.Nodes.Add(ppRoot.Name)
        iGODBFolderNode.Tag = ppRoot.ID
        iGODBFolderNode.ImageIndex = 3
        iGODBFolderNode.SelectedImageIndex = 3

        Dim ppRecBin As New POIFolder
        ppRecBin.ID = New Guid("{00000000-0000-0000-0000-000000000001}")
        ppRecBin.Name = RM.GetString("MainExplorer_iGORecycleBinName")
        TreeFolders.Add(ppRecBin.ID, ppRecBin)
        iGODBRecBinNode = iGODBFolderNode.Nodes.Add(ppRecBin.Name)
        iGODBRecBinNode.Tag = ppRecBin.ID
        iGODBRecBinNode.ImageIndex = 4
        iGODBRecBinNode.SelectedImageIndex = 4

        TreeView.ExpandAll()
        LoadListView()
    End Sub

    Friend Sub LoadFolder(ByVal Folder As POIFolder, ByVal Parent As TreeNode, ByVal iGODB As Boolean)
        ' Adds a folder, its subfolders and POIs to the tree and to TreeFolders under Parent
        ' (Nothing: top level). Folders under the database root go in above the recycle bin.

        ' A saved project holds the recycle bin as a folder named with its ID: its POIs go back
        ' into the bin.
        If Folder.Name = "{00000000-0000-0000-0000-000000000001}" Then
            CType(TreeFolders(New Guid("{00000000-0000-0000-0000-000000000001}")), POIFolder).POIs.AddRange(Folder.POIs)
            Exit Sub
        End If

        ' A folder that is in the tree already (a pasted copy) goes in as a new folder.
        If TreeFolders.ContainsKey(Folder.ID) Then
            Dim ppCopy As New POIFolder
            ppCopy.Name = Folder.Name
            For Each ppPOI As POI In Folder.POIs
                ppCopy.POIs.Add(ppPOI.Clone)
            Next
            ppCopy.Subfolders = Folder.Subfolders
            Folder = ppCopy
        End If

        Dim ppNode As New TreeNode(Folder.Name)
        ' iGODBManager finds database folders by the node's Name.
        ppNode.Name = Folder.Name
        ppNode.Tag = Folder.ID
        TreeFolders.Add(Folder.ID, Folder)

        If IsNothing(Parent) Then
            TreeView.Nodes.Add(ppNode)
        ElseIf iGODBRecBinNode.Parent Is Parent Then
            Parent.Nodes.Insert(iGODBRecBinNode.Index, ppNode)
        Else
            Parent.Nodes.Add(ppNode)
        End If

        For Each ppSubfolder As POIFolder In Folder.Subfolders
            LoadFolder(ppSubfolder, ppNode, False)
        Next
        ' From here the nodes hold the subfolders, as for created folders (AddFolderToKML).
        Folder.Subfolders = New POIFolders
    End Sub

#End Region

#Region "ListView"

    Private Sub LoadListView()
        ' Load the ListView with POIs
        LoadingListView = True
        ' The list is hidden while items are added so it is not redrawn for each one.
        ListView.Visible = False
        ListView.Items.Clear()

        ' First load the selected folder in the form of POI nodes
        If IsNothing(TreeView.SelectedNode) = False Then
            ListView.Enabled = True
            ' A folder iS selected, check which one
            Dim ppSelectedFolderID As Guid = CType(TreeView.SelectedNode.Tag, Guid)
            ' A selected node whose ID is not in TreeFolders gives an empty but enabled list.
            If TreeFolders.ContainsKey(ppSelectedFolderID) = True Then
                ' Bingo. Load the folder
                Dim ppSelectedFolder As POIFolder = TreeFolders(ppSelectedFolderID)

                Dim ppPOI As POI
                For Each ppPOI In ppSelectedFolder.POIs
                    Dim ppListViewItem As ListViewItem = ListView.Items.Add(New POIListViewItem(ppPOI.Name))
                    LoadListViewItem(ppListViewItem, ppPOI)
                Next
            End If
            SetStatus(String.Format(RM.GetString("MainExplorer_ListViewCount"), ListView.Items.Count))
        Else
            ListView.Enabled = False
            SetStatus(String.Format(RM.GetString("MainExplorer_DefaultStatus"), ListView.Items.Count))
        End If

        ListView.Visible = True
        LoadingListView = False

        EnableMenuItems()
    End Sub

    Private Sub LoadListViewItem(ByVal lvItem As ListViewItem, ByVal POI As POI)
        ' Populate a ListViewItem with values, based upon template.
        If lvItem.SubItems.Count > 0 Then lvItem.SubItems.Clear()
        lvItem.Name = POI.Name
        lvItem.Text = POI.Name
        ' Line breaks are flattened so the description fits a single-line column. A missing
        ' description becomes an empty column.
        lvItem.SubItems.AddRange(New String() {POI.Item(CoordinateDisplayFormat), If(IsNothing(POI.Description), "", POI.Description.Replace(vbNewLine, " "))})
        lvItem.ImageIndex = POI.i_Icon
        lvItem.Tag = POI
        If IsNothing(POI.Description) = False Then
            lvItem.ToolTipText = POI.Description.Replace(vbNewLine, " ")
        End If

        If POI.DeletedFlag Then
            ' Deleted POIs are shown in parentheses with a prefixed tooltip, even when there is no
            ' description.
            lvItem.Text = "(" & lvItem.Text & ")"
            lvItem.ToolTipText = RM.GetString("MainExplorer_DeletedPOITitle") & " " & lvItem.ToolTipText
            lvItem.ForeColor = Color.Chocolate
        End If
    End Sub

    Private Sub RefreshListView()
        ' Refresh the items in the listview widget
        Dim ppFocus As Boolean = ListView.Focused

        ' Save selected items
        Dim ppSelectedPOIs As Array = Nothing
        ' The selection is saved by index, not by POI. Restoring it is only correct if
        ' LoadListView rebuilds the same items in the same order.
        If ListView.SelectedIndices.Count > 0 Then
            ppSelectedPOIs = New Integer(ListView.SelectedIndices.Count - 1) {}
            ListView.SelectedIndices.CopyTo(ppSelectedPOIs, 0)
        End If

        LoadListView()

        Dim ppListViewIndex As Integer
        If IsNothing(ppSelectedPOIs) = False Then
            For Each ppListViewIndex In ppSelectedPOIs
                ListView.Items(ppListViewIndex).Selected = True
            Next
            ' After the loop, ppListViewIndex holds the last saved index. With indices {2, 5}
            ' selected, item 5 is scrolled into view.
            ListView.Items(ppListViewIndex).EnsureVisible()
        End If

        ' LoadListView hides the control while it refills it, which can move focus away, so focus
        ' is given back here.
        If ppFocus = True Then ListView.Focus()
    End Sub

    Private Sub SetUpListViewColumns()
        ' Add the default colums to the ListView
        Dim ppColHeader As New ColumnHeader()
        ppColHeader.Text = RM.GetString("MainExplorer_ListViewColName")
        ppColHeader.Width = 200
        ListView.Columns.Add(ppColHeader)
        ppColHeader = New ColumnHeader()
        ppColHeader.Text = RM.GetString("MainExplorer_ListViewColCoordinates")
        ppColHeader.Width = 200
        ListView.Columns.Add(ppColHeader)

        ppColHeader = New ColumnHeader()
        ppColHeader.Text = RM.GetString("MainExplorer_ListViewColDescription")
        ppColHeader.Width = 200
        ListView.Columns.Add(ppColHeader)

        SetView(My.Settings.POIDisplayMode)

        ' Widths are stored as pipe-separated integers. Missing or non-numeric entries keep the
        ' default 200, so "150|x" gives widths 150, 200 and 200.
        Dim ppColWidths As String = My.Settings.ColumnWidths
        If ppColWidths <> "" Then
            ' There are saved settings
            For ppCounter As Integer = 0 To ListView.Columns.Count - 1
                If ppColWidths.Split("|").Length >= ppCounter + 1 Then
                    If IsNumeric(ppColWidths.Split("|")(ppCounter)) Then
                        ListView.Columns(ppCounter).Width = CType(ppColWidths.Split("|")(ppCounter), Integer)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub SaveColumnWidths()
        ' Save the width of the listview columns
        Dim ppColWidths As String = ""
        For Each ppColumnHeader As ColumnHeader In ListView.Columns
            ppColWidths &= ppColumnHeader.Width & "|"
        Next
        ' The trailing pipe is dropped. With no columns, the saved setting is left unchanged.
        If ppColWidths <> "" Then My.Settings.ColumnWidths = ppColWidths.Substring(0, ppColWidths.Length - 1)
    End Sub

    Private Sub SetView(ByVal View As View)
        ' Changes the view mode

        Dim ppMenuToCheck As ToolStripMenuItem = Nothing
        Dim ppMenuToCheck2 As ToolStripMenuItem = Nothing
        Dim ppMenuToCheck3 As ToolStripMenuItem = Nothing

        ' Owner drawing is switched on only for Tile view.
        ListView.OwnerDraw = View = Windows.Forms.View.Tile

        Select Case View
            Case Windows.Forms.View.Details
                ppMenuToCheck = DetailsToolStripMenuItem
                ppMenuToCheck2 = POIViewDetailsToolStripMenuItem
                ppMenuToCheck3 = DetailsCxToolStripMenuItem
            Case Windows.Forms.View.LargeIcon
                ppMenuToCheck = LargeIconsToolStripMenuItem
                ppMenuToCheck2 = POIViewLargeToolStripMenuItem
                ppMenuToCheck3 = LargeIconsCxToolStripMenuItem
            Case Windows.Forms.View.List
                ppMenuToCheck = ListToolStripMenuItem
                ppMenuToCheck2 = POIViewListToolStripMenuItem
                ppMenuToCheck3 = ListCxToolStripMenuItem
            Case Windows.Forms.View.SmallIcon
                ppMenuToCheck = SmallIconsToolStripMenuItem
                ppMenuToCheck2 = POIViewSmallToolStripMenuItem
                ppMenuToCheck3 = SmallIconsCxToolStripMenuItem
            Case Windows.Forms.View.Tile
                ppMenuToCheck = TileToolStripMenuItem
                ppMenuToCheck2 = POIViewTilesToolStripMenuItem
                ppMenuToCheck3 = TilesCxToolStripMenuItem
            ' An unknown value, for example from saved settings, falls back to Details, and
            ' Details is what gets saved.
            Case Else
                View = Windows.Forms.View.Details
                ppMenuToCheck = DetailsToolStripMenuItem
                ppMenuToCheck2 = POIViewDetailsToolStripMenuItem
                ppMenuToCheck3 = DetailsCxToolStripMenuItem
        End Select

        ' Check the current selection and uncheck the rest
        For Each ppMenuItem As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If ppMenuItem Is ppMenuToCheck Then
                ppMenuItem.Checked = True
            Else
                ppMenuItem.Checked = False
            End If
        Next

        For Each ppMenuItem As ToolStripMenuItem In POIViewToolStripMenuItem.DropDownItems
            If ppMenuItem Is ppMenuToCheck2 Then
                ppMenuItem.Checked = True
            Else
                ppMenuItem.Checked = False
            End If
        Next

        For Each ppMenuItem As ToolStripMenuItem In ViewCxToolStripMenuItem.DropDownItems
            If ppMenuItem Is ppMenuToCheck3 Then
                ppMenuItem.Checked = True
            Else
                ppMenuItem.Checked = False
            End If
        Next

        ' The tile size is applied on every call, whatever the view.
        ListView.TileSize = New System.Drawing.Size(250, 60)

        ListView.View = View

        My.Settings.POIDisplayMode = View
    End Sub

#End Region

#Region "Dialogs"

    Private Sub SelectLanguage()
        Dim ppLanguageChooser As New LanguageDialog()
        ppLanguageChooser.ShowDialog()
    End Sub

#End Region

#Region "Open / Save file"

    Private Function LoadKML(ByVal FileName As String, ByVal Content As String) As POIFolders
        ' Loads a KML file, returns NOTHING on failure.
        Dim ppKMLDocument As KMLDocument
        Try
            ppKMLDocument = New KMLDocument(IO.Path.GetFileNameWithoutExtension(FileName), Content)
        Catch ex As Exception
            Return Nothing
        End Try
        ' GetTree runs outside the Try, so its exceptions reach the caller. Only construction
        ' failures become Nothing.
        Return ppKMLDocument.GetTree()
    End Function

    Private Function LoadKMZ(ByVal FileName As String) As POIFolders
        ' Loads a KMZ file, returns NOTHING on failure.
        Dim ppKMZDocument As KMZDocument
        Try
            ppKMZDocument = New KMZDocument(FileName)
        Catch ex As Exception
            Return Nothing
        End Try
        Return ppKMZDocument.GetTree()
    End Function

    Private Function LoadOV2File(ByVal FileName As String) As POIFolders
        ' Loads a TomTom OV2 file, returns NOTHING on failure.
        Dim ppOV2Document As OV2Document
        Try
            ppOV2Document = New OV2Document(FileName, Me)
        Catch ex As Exception
            Return Nothing
        End Try
        Return ppOV2Document.GetTree
    End Function

    Private Function LoadDBFile(ByVal FileName As String) As POIFolders
        ' Loads an iGO POI DB file
        ' Returns NOTHING on failure or a POIFolders collection on success.
        Dim ppiGODBDoc As iGODBDocument
        Dim ppiGODBRoot As POIFolder
        Dim ppiGODBFolders As POIFolders
        Try
            ppiGODBDoc = New iGODBDocument(FileName)
            ppiGODBFolders = New POIFolders
            ppiGODBRoot = New POIFolder
            ppiGODBRoot.Name = IO.Path.GetFileName(FileName)
            ' Unlike the other loaders, GetTree is inside the Try here. The root folder name also
            ' keeps the file extension.
            ppiGODBRoot.Subfolders = ppiGODBDoc.GetTree()
            ppiGODBFolders.Add(ppiGODBRoot)
            ppiGODBDoc.Close()
        Catch ex As Exception
            If Not IsNothing(ppiGODBDoc) Then ppiGODBDoc.Close()
            Return Nothing
        End Try
        Return ppiGODBFolders
    End Function

    Private Function LoadGPX(ByVal FileName As String, ByVal Content As String) As POIFolders
        ' Loads an GPX file.
        Dim ppGPXDocument As GPXDocument
        Try
            ppGPXDocument = New GPXDocument(IO.Path.GetFileNameWithoutExtension(FileName), Content)
        Catch ex As Exception
            Return Nothing
        End Try
        Return ppGPXDocument.GetTree()
    End Function

    Private Function LoadCSV(ByVal FileName As String, ByVal Content As String) As POIFolders
        ' Loads CSV file
        ' Returns NOTHING on failure or a POIFolders collection on success.
        Dim ppCSVDoc As CSVDocument
        Try
            ppCSVDoc = New CSVDocument(IO.Path.GetFileNameWithoutExtension(FileName), Content, Me)
        Catch ex As Exception
            Return Nothing
        End Try
        Return ppCSVDoc.GetTree
    End Function

    Private Sub SaveFile()
        Dim ppKMLDocument As KMLDocument

        Dim ppSFD As New SaveFileDialog
        ppSFD.InitialDirectory = LastOpenFilePath

        ppSFD.Filter = RM.GetString("MainExplorer_SaveFileFilter")
        ppSFD.ShowDialog(Me)
        Dim ppFilename As String = ppSFD.FileName

        ' A cancelled dialog returns an empty FileName, and nothing is saved.
        If ppFilename = "" Then Exit Sub

        ppKMLDocument = New KMLDocument
        ' Everything is written under a root folder built from iGODBRootFolder. Each top-level
        ' tree node is then added below it, saved as a project.
        Dim ppXMLRootFolder As System.Xml.XmlElement = ppKMLDocument.AddRootFolder(iGODBRootFolder)

        For Each ppNode As TreeNode In TreeView.Nodes
            AddFolderToKML(ppKMLDocument, ppNode, ppXMLRootFolder, True)
        Next

        ppKMLDocument.Save(ppFilename)
    End Sub

    Friend Sub AddFolderToKML(ByRef KML As KMLDocument, ByVal Node As TreeNode, ByVal XMLParent As System.Xml.XmlElement, ByVal SaveAsProject As Boolean)
        ' Recursively adds a folder to a KML XML document

        Dim ppPOIFolderID As Guid = Node.Tag
        ' Every tree node's Tag must be a Guid registered in TreeFolders. The recursion follows
        ' the tree nodes rather than POIFolder.Subfolders, so the saved nesting matches any
        ' drag-and-drop rearranging.
        Dim ppPOIFolder As POIFolder = TreeFolders(ppPOIFolderID)

        Dim ppXMLFolder As System.Xml.XmlElement = KML.AddFolder(ppPOIFolder, XMLParent, SaveAsProject)
        For Each ppChildNode As TreeNode In Node.Nodes
            AddFolderToKML(KML, ppChildNode, ppXMLFolder, SaveAsProject)
        Next
    End Sub

#End Region

    Private Sub ChangeCoordinateDisplayFormat(ByVal Format As iGO_POI_Explorer.CoordinateConverter.CoordinateFormat)
        ' Change the coordinate display format and update menus
        CoordinateDisplayFormat = Format
        CoordFormatDToolStripMenuItem.Checked = Format = CoordinateConverter.CoordinateFormat.Deg
        CoordFormatDMToolStripMenuItem.Checked = Format = CoordinateConverter.CoordinateFormat.DegMin
        CoordFormatDMSToolStripMenuItem.Checked = Format = CoordinateConverter.CoordinateFormat.DegMinSec
        My.Settings.CoordDisplayMode = Format
        ' The list is only rebuilt when it holds items, since an empty list has no coordinates to
        ' reformat.
        If ListView.Items.Count > 0 Then RefreshListView()
    End Sub

    Friend Sub SetStatus(ByVal Text As String)
        ' Changes the main status text
        ToolStripStatusLabel.Text = Text
        ' DoEvents lets the label repaint during long work, but it also lets other queued events
        ' run before this returns.
        My.Application.DoEvents()
    End Sub

    Private Sub SetTitle(Optional ByVal Text As String = "")
        ' Sets the window title
        Me.Text = String.Format(RM.GetString("MainExplorer_FormTitle"), Text)
    End Sub

    Friend Sub SetActiveSyncStatus(ByVal Text As String)
        ' Changes the activesync status text
        ActiveSyncStatusLabel.Text = Text
        My.Application.DoEvents()
    End Sub

    Friend Sub ShowError(ByVal Text As String)
        SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
        MsgBox(Text, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, RM.GetString("MainExplorer_ErrorDialogTitle"))
    End Sub

#Region "Folders"

    Private Sub RenameFolder(ByVal FolderID As Guid, ByVal NewName As String)
        ' Renames a folder in the tree
        If IsNothing(NewName) = False Then
            Dim ppFolder As POIFolder = TreeFolders(FolderID)
            ppFolder.Name = NewName
            ProjectChanged = True
        End If
    End Sub

#End Region

#Region "POIs"

    Private Sub RenamePOI(ByVal POI As POI, ByVal NewName As String)
        ' Renames a POI in the listview
        If IsNothing(NewName) = False Then
            POI.Name = NewName
            ProjectChanged = True
        End If
    End Sub

#End Region

#Region "ListView"

    Private Sub ListViewSelectAll()
        ' Selects all items in the listview
        If ListView.Items.Count > 0 Then
            For Each ppListViewItem As ListViewItem In ListView.Items
                ppListViewItem.Selected = True
            Next
            ListView.Focus()
        End If
    End Sub

#End Region

#Region "Drag/drop"

    Private Sub DrawTreeDragDropSelector(ByVal Node As TreeNode, ByVal Before As Boolean)
        ' Draws the line that indicates the drop point in the treeview
        Dim ppBorderPen As New System.Drawing.Pen(Color.DarkRed, 1)
        ppBorderPen.DashPattern = New Single() {1, 1}
        Dim ppClearPen As New System.Drawing.Pen(TreeView.BackColor, 1)

        Dim ppGraphics As System.Drawing.Graphics = Me.TreeView.CreateGraphics

        ' The old marker is erased by drawing over it in the background colour. This only clears
        ' it if the node has not moved or scrolled since it was drawn.
        If IsNothing(LastDragDropTreeNodeTarget) = False Then
            ' Clear last target
            If LastDragDropTreeNodeMode = True Then
                ppGraphics.DrawLine(ppClearPen, LastDragDropTreeNodeTarget.Bounds.Left, LastDragDropTreeNodeTarget.Bounds.Top, LastDragDropTreeNodeTarget.Bounds.Left + 150, LastDragDropTreeNodeTarget.Bounds.Top)
            Else
                ppGraphics.DrawRectangle(ppClearPen, LastDragDropTreeNodeTarget.Bounds)
            End If
            LastDragDropTreeNodeTarget = Nothing
        End If

        If IsNothing(Node) = False Then
            ' Draw new target
            LastDragDropTreeNodeTarget = Node
            LastDragDropTreeNodeMode = Before
            If Before = True Then
                ' Before draws a 150-pixel line at the top edge, for inserting ahead of the node.
                ' Otherwise a rectangle marks dropping into the node; the erase step above must
                ' match whichever shape was drawn.
                ppGraphics.DrawLine(ppBorderPen, Node.Bounds.Left, Node.Bounds.Top, Node.Bounds.Left + 150, Node.Bounds.Top)
            Else
                ppGraphics.DrawRectangle(ppBorderPen, Node.Bounds)
            End If
        End If

        ppBorderPen.Dispose()
        ppClearPen.Dispose()
        ppGraphics.Dispose()
    End Sub

    Private Sub DrawListDragDropSelector(ByVal Item As ListViewItem)
        ' Draws the line that indicates the drop point in the listview
        Dim ppBorderPen As New System.Drawing.Pen(Color.DarkRed, 1)
        ppBorderPen.DashPattern = New Single() {1, 1}
        Dim ppClearPen As New System.Drawing.Pen(ListView.BackColor, 1)

        Dim ppGraphics As System.Drawing.Graphics = Me.ListView.CreateGraphics

        If IsNothing(LastDragDropListViewTarget) = False Then
            ' Clear last target
            ppGraphics.DrawLine(ppClearPen, LastDragDropListViewTarget.Bounds.Left, LastDragDropListViewTarget.Bounds.Top, LastDragDropListViewTarget.Bounds.Right, LastDragDropListViewTarget.Bounds.Top)
            LastDragDropListViewTarget = Nothing
        End If

        If IsNothing(Item) = False Then
            ' Draw new target
            LastDragDropListViewTarget = Item
            ppGraphics.DrawLine(ppBorderPen, Item.Bounds.Left, Item.Bounds.Top, Item.Bounds.Right, Item.Bounds.Top)
        End If

        ppBorderPen.Dispose()
        ppClearPen.Dispose()
        ppGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' The target must be the node that holds iGODBRecBinNode, because every insert uses the bin's
    ''' index within its own parent. Each folder goes in at that index, which pushes the bin down,
    ''' so the recycle bin always stays the last child.
    ''' </summary>
    Private Sub DropFoldersToiGODB(ByRef dropNode As TreeNode, ByVal targetNode As TreeNode)
        Dim ppDropFolders As New ArrayList

        ' If we're dropping a folder with nested content
        If dropNode.Nodes.Count > 0 Then
            ' Answering No leaves both trees untouched.
            If MsgBox(RM.GetString("MainExplorer_NoNestedFolderWarning"), MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If

            ' Flatten the nested folders and add each one that holds POIs
            FlattenTreeNodes(ppDropFolders, dropNode)
            For Each node As TreeNode In ppDropFolders
                node.Remove()
                Dim ppFolderID As Guid = CType(node.Tag, Guid)
                Dim ppPOIFolder As POIFolder = TreeFolders(ppFolderID)
                If ppPOIFolder.POIs.Count > 0 Then
                    ' filter out empty folders, just in case
                    targetNode.Nodes.Insert(iGODBRecBinNode.Index, node)
                Else
                    TreeFolders.Remove(ppFolderID)
                End If
            Next
        Else
            dropNode.Remove()
            ' A folder without subfolders moves as a single node and is kept even when it holds no
            ' POIs.
            targetNode.Nodes.Insert(iGODBRecBinNode.Index, dropNode)
            dropNode.EnsureVisible()
        End If
        ProjectChanged = True
    End Sub

    Private Sub FlattenTreeNodes(ByRef oNodes As ArrayList, ByVal oNode As TreeNode)
        ' Recursively flattens a tree of nodes into a single arraylist
        oNodes.Add(oNode)
        For Each node As TreeNode In oNode.Nodes
            FlattenTreeNodes(oNodes, node)
        Next
    End Sub

#End Region

#Region "Recycle bin"

    Private Sub EmptyRecycleBin()
        ' Empties the iGO Recycle Bin
        Dim ppRecycleBin As POIFolder = TreeFolders(New Guid("{00000000-0000-0000-0000-000000000001}"))
        If IsNothing(ppRecycleBin) = False Then
            ' Only the bin's POIs are cleared, because LoadTree never places folders in it. The
            ' list is reloaded even if another folder is selected.
            ppRecycleBin.POIs.Clear()
            LoadListView()
            ProjectChanged = True
        End If
    End Sub

#End Region

#End Region

End Class
