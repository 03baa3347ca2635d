' Keeps the explorer's folder tree and POI list in step with TreeFolders, a lookup from each
' folder GUID (stored in the tree node's Tag) to its POIFolder, while the user adds, removes and
' edits folders and POIs. Edits and imports set ProjectChanged, and EnableMenuItems reads that
' flag together with the selection, the focus and the clipboard to enable or hide menu items.
' Projects are saved as KML under a root folder named iGODBRootFolder, and IsDBKML looks for that
' same name to tell a reopened project from a plain KML file. Imports from the dialog or from drag
' and drop pick a loader by extension and, for text formats, by a marker near the start of the
' content, then hand the folders to LoadTree. Two fixed GUIDs mark special nodes: the one that
' RefreshRecycleBinTitle calls RecBinID marks the recycle bin, and the other marks the root node
' that holds it.
Imports System.Xml
Imports iGO_POI_Explorer.Utils
Imports iGO_POI_Explorer.FileConverter
Imports System.IO

Partial Public Class MainExplorer
    Inherits System.Windows.Forms.Form

#Region "Enable Items"

    ''' <summary>
    ''' Appends the bin's POI count to its node text, so 3 POIs give the localized name followed by
    ''' " (3)". Empty Recycle Bin is enabled only when that count is above zero, and nothing changes
    ''' when the lookup gives Nothing.
    ''' </summary>
    Private Sub RefreshRecycleBinTitle()
        Dim folder As POIFolder
        Dim RecBinID As New Guid("{00000000-0000-0000-0000-000000000001}")

        folder = TreeFolders.Item(RecBinID)
        If IsNothing(folder) Then Exit Sub

        If folder.POIs.Count > 0 Then
            iGODBRecBinNode.Text = String.Format(RM.GetString("MainExplorer_iGORecycleBinName") + " ({0})", folder.POIs.Count)
            EmptyRecycleBinCxToolStripMenuItem.Enabled = True
        Else
            iGODBRecBinNode.Text = RM.GetString("MainExplorer_iGORecycleBinName")
            EmptyRecycleBinCxToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Works out every flag first and assigns the menu items only at the end, so the later rules
    ''' for root, parent and recycle bin can override the earlier defaults.
    ''' </summary>
    Private Sub EnableMenuItems()

        Dim SyncConnected, DBConnected, DeviceConnected As Boolean
        Dim AddFolders As Boolean
        Dim RootFolderSelected As Boolean
        Dim EditPOIs, ImportEnabled As Boolean
        Dim ExportEnabled, CopyEnabled As Boolean
        Dim MultiExportEnabled As Boolean
        Dim GoogleEnabled As Boolean

        Dim ClipGUIDText, ClipGUIDPOIs As Boolean

        Dim DeleteFolderEnabled, ChangesSaved As Boolean
        Dim EditPOIEnabled, DeletePOIsEnabled, ContainsPOIs As Boolean

        RefreshRecycleBinTitle()

        ' DB import and device actions both follow the single ActiveSync connection state; without
        ' an ActiveSync object both stay off.
        If Not IsNothing(ActiveSync) Then
            DBConnected = ActiveSync.IsConnected
            DeviceConnected = ActiveSync.IsConnected
        Else
            DBConnected = False
            DeviceConnected = False
        End If
        AddFolders = True
        EditPOIs = Not IsNothing(TreeView.SelectedNode)

        ImportEnabled = True

        ExportEnabled = False
        CopyEnabled = False
        MultiExportEnabled = False
        GoogleEnabled = False

        ClipGUIDText = False
        ClipGUIDPOIs = False

        ' The custom clipboard formats decide what Paste would insert: a copied folder or copied
        ' POIs.
        If My.Computer.Clipboard.ContainsData("iGOPOIExplorer.CopyPasteFolderGUID") Then
            ClipGUIDText = True 'Paste folder
        End If

        If My.Computer.Clipboard.ContainsData("iGOPOIExplorer.CopyPastePOIsGUID") Then
            ClipGUIDPOIs = True 'Paste POIs
        End If

        ' With the tree focused, copy and export act on the whole selected folder and are enabled
        ' only when it yields at least one POI. Otherwise they act on the list selection.
        If TreeView.Focused Then
            MultiExportEnabled = False
            If Not IsNothing(TreeView.SelectedNode) Then
                MultiExportEnabled = CountPOIsInTree(ParseFolderForExport(TreeView.SelectedNode)) > 0
                CopyEnabled = MultiExportEnabled
            End If
        Else
            ExportEnabled = ListView.SelectedIndices.Count > 0
            CopyEnabled = ExportEnabled
        End If


        If Not IsNothing(TreeView.SelectedNode) Then 'select folders
            ' The root node cannot be deleted or renamed and takes no POIs of its own. It is the
            ' only node where the iGO import item is shown, and that item is enabled only while
            ' connected.
            If (TreeView.SelectedNode.Tag = New Guid("{00000000-0000-0000-0000-000000000000}")) Then
                DeleteFolderEnabled = False
                SyncConnected = DBConnected
                RootFolderSelected = True
                EditPOIs = False
            Else
                DeleteFolderEnabled = True
                SyncConnected = False
                RootFolderSelected = False
            End If
            ' Level >= 1 guarantees that Parent exists. Folders directly under the root may get no
            ' subfolders and cannot receive a pasted folder.
            If TreeView.SelectedNode.Level >= 1 Then
                AddFolders = TreeView.SelectedNode.Parent.Tag <> New Guid("{00000000-0000-0000-0000-000000000000}")
                If TreeView.SelectedNode.Parent.Tag = New Guid("{00000000-0000-0000-0000-000000000000}") Then
                    ClipGUIDText = False
                End If
            End If
            ' With the recycle bin selected, creating, importing, pasting and deleting the folder
            ' itself are all turned off, and only here is Empty Recycle Bin shown.
            If TreeView.SelectedNode.Tag = New Guid("{00000000-0000-0000-0000-000000000001}") Then
                DeleteFolderEnabled = False
                AddFolders = False
                EditPOIs = False
                EmptyRecycleBinCxToolStripMenuItem.Visible = True
                ImportEnabled = False
                ClipGUIDPOIs = False
                ClipGUIDText = False
            Else
                EmptyRecycleBinCxToolStripMenuItem.Visible = False
            End If
        Else
            DeleteFolderEnabled = False
            SyncConnected = False
            ClipGUIDPOIs = False
        End If

        ' Edit and rename need exactly one selected POI, while delete and set icon accept any
        ' non-empty selection.
        EditPOIEnabled = ListView.SelectedIndices.Count = 1
        ContainsPOIs = ListView.Items.Count > 0

        ' Google Earth also needs a known viewer path.
        GoogleEnabled = (ListView.SelectedIndices.Count > 0) And (Not IsNothing(GooglePath))

        DeletePOIsEnabled = ListView.SelectedIndices.Count > 0

        ' Save is enabled only while there are unsaved changes.
        ChangesSaved = ProjectChanged

        SaveProjectToolStripMenuItem.Enabled = ChangesSaved
        EditPOICxToolStripMenuItem.Enabled = EditPOIEnabled
        RenameFolderCxToolStripMenuItem.Enabled = DeleteFolderEnabled
        RenamePOICxToolStripMenuItem.Enabled = EditPOIEnabled
        SelectAllToolStripMenuItem.Enabled = ContainsPOIs
        SelectAllCxToolStripMenuItem.Enabled = ContainsPOIs

        RemoveFolderToolStripMenuItem.Enabled = DeleteFolderEnabled
        RemoveFolderCxToolStripMenuItem.Enabled = DeleteFolderEnabled
        RemovePOIToolStripMenuItem.Enabled = DeletePOIsEnabled
        RemovePOICxToolStripMenuItem.Enabled = DeletePOIsEnabled
        SetIconCxToolStripMenuItem.Enabled = DeletePOIsEnabled
        OpenInGoogleEarthCxToolStripMenuItem.Enabled = GoogleEnabled

        NewPOICxToolStripMenuItem.Enabled = EditPOIs
        NewPOIToolStripMenuItem.Enabled = EditPOIs

        NewFolderCxToolStripMenuItem.Enabled = AddFolders
        NewFolderToolStripMenuItem.Enabled = AddFolders

        ImportPOIsFromFileCxToolStripMenuItem.Enabled = ImportEnabled
        ImportPOIsFromFileLVCxToolStripMenuItem.Enabled = ImportEnabled

        ImportIGoToolStripMenuItem.Enabled = DBConnected
        ImportIGoCxToolStripMenuItem.Enabled = SyncConnected
        ImportIGoCxToolStripMenuItem.Visible = RootFolderSelected
        ImportIGoCxSeparator.Visible = RootFolderSelected

        ExportPOIsToIGOToolStripMenuItem.Enabled = DeviceConnected
        RestoreToolStripMenuItem.Enabled = DeviceConnected
        BackupToolStripMenuItem.Enabled = DeviceConnected

        ExportPOIFolderToFileCxToolStripMenuItem.Enabled = MultiExportEnabled
        ExportPOIsToFileCxToolStripMenuItem.Enabled = ExportEnabled
        ExportPOIsToFileToolStripMenuItem.Enabled = MultiExportEnabled Or ExportEnabled


        CopyToolStripMenuItem.Enabled = CopyEnabled
        ' Context-menu copy and paste are hidden rather than disabled, and their separator is
        ' shown only when at least one of them is visible.
        CopyCxToolStripMenuItem.Visible = CopyEnabled
        CopyLVCxToolStripMenuItem.Visible = CopyEnabled

        PasteToolStripMenuItem.Enabled = ClipGUIDText Or ClipGUIDPOIs
        PasteCxToolStripMenuItem.Visible = ClipGUIDText Or ClipGUIDPOIs
        PasteLVCxToolStripMenuItem.Visible = ClipGUIDText Or ClipGUIDPOIs

        CopyPasteCxSeparator.Visible = CopyEnabled Or ClipGUIDText Or ClipGUIDPOIs
    End Sub

#End Region

#Region "Folder editing"
    ''' <summary>
    ''' Registers the new folder in TreeFolders under its ID and ties the node to it through the
    ''' Tag.
    ''' </summary>
    Private Sub CreateFolder()
        Dim NewFolder As New POIFolder
        Dim NewFolderNode As TreeNode

        NewFolder.Name = RM.GetString("MainExplorer_NewFolderName")
        NewFolderNode = New TreeNode(NewFolder.Name)
        NewFolderNode.Tag = NewFolder.ID

        TreeFolders.Add(NewFolder.ID, NewFolder)

        ' With no selection the folder is added at the top level.
        If IsNothing(TreeView.SelectedNode) Then
            TreeView.Nodes.Add(NewFolderNode)
        Else
            ' Under the root the folder is inserted at the recycle bin's current index, so the bin
            ' moves down one place and stays after it.
            If TreeView.SelectedNode.Tag = New Guid("{00000000-0000-0000-0000-000000000000}") Then
                TreeView.SelectedNode.Nodes.Insert(iGODBRecBinNode.Index, NewFolderNode)
            Else
                TreeView.SelectedNode.Nodes.Add(NewFolderNode)
            End If
        End If

        ' Selecting the node and starting a label edit lets the user rename the folder at once.
        TreeView.SelectedNode = NewFolderNode
        NewFolderNode.BeginEdit()
        ProjectChanged = True
    End Sub

    Private Sub RemoveFolder()
        Dim folder, ParentFolder As POIFolder
        Dim FolderID, ParentFolderID As Guid
        Dim FolderNode As TreeNode
        Dim MsgResult As MsgBoxResult

        If IsNothing(TreeView.SelectedNode) Then Exit Sub

        FolderNode = TreeView.SelectedNode
        FolderID = FolderNode.Tag

        ' A selected node whose Tag is not in TreeFolders is left alone.
        If TreeFolders.ContainsKey(FolderID) Then
            folder = TreeFolders.Item(FolderID)
            ' A folder counts as non-empty if it has child nodes or POIs, and then gets the
            ' critical prompt. DefaultButton2 makes No the default in both prompts.
            If (FolderNode.Nodes.Count > 0) Or (folder.POIs.Count > 0) Then
                MsgResult = MsgBox(String.Format(RM.GetString("MainExplorer_ConfirmFolderDelete"), folder.Name), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)
            Else
                MsgResult = MsgBox(String.Format(RM.GetString("MainExplorer_ConfirmEmptyFolderDelete"), folder.Name), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)
            End If
            If Not MsgResult = MsgBoxResult.Yes Then Exit Sub
            ' Detaches the folder from its parent's Subfolders list so the parent's model no
            ' longer holds it.
            If Not IsNothing(TreeView.SelectedNode.Parent) Then
                ParentFolderID = TreeView.SelectedNode.Parent.Tag
                If TreeFolders.ContainsKey(ParentFolderID) Then
                    ParentFolder = TreeFolders.Item(ParentFolderID)
                    ParentFolder.Subfolders.Remove(folder)
                End If
            End If

            ' Drops the dictionary entries for the whole subtree before the node itself is removed
            ' from the tree.
            RemoveSubfolders(FolderNode)

            TreeFolders.Remove(FolderID)
            TreeView.SelectedNode.Remove()
            ProjectChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Recurses post-order and removes the TreeFolders entry of every node in the subtree, oParent
    ''' included. Tree nodes themselves are untouched; the caller removes the node.
    ''' </summary>
    Private Sub RemoveSubfolders(ByVal oParent As System.Windows.Forms.TreeNode)
        For Each SubNode As TreeNode In oParent.Nodes
            RemoveSubfolders(SubNode)
        Next
        If TreeFolders.ContainsKey(oParent.Tag) Then
            TreeFolders.Remove(oParent.Tag)
        End If
    End Sub

#End Region

#Region "Google Earth"
    ''' <summary>
    ''' Writes the POIs to a new temporary KML file and opens it with the program at GooglePath.
    ''' </summary>
    Friend Sub OpenPOIsInGoogleEarth(ByVal POIs As POIs)
        Dim POI As POI
        Dim FileName As String
        Dim Doc As KMLDocument
        Dim RootFolder As XmlElement
        Dim ProcInfo As ProcessStartInfo

        ' Random names are retried until one does not exist, so an existing file is never
        ' overwritten.
        Do
            FileName = iGOTempDir + Path.GetRandomFileName + ".kml"
        Loop While File.Exists(FileName)

        Doc = New KMLDocument

        ' Several POIs are grouped under a root folder named after the selected tree node. A
        ' single POI is added with no folder.
        If POIs.Count > 1 Then
            RootFolder = Doc.AddRootFolder(TreeView.SelectedNode.Text)
        Else
            RootFolder = Nothing
        End If
        For Each POI In POIs
            ' The first of the three numbers drops by 30 for each icon index, so i_Icon 2 gives
            ' 1740 - 60 = 1680, followed by 30 and 30.
            Doc.AddPOI(POI, RootFolder, "http://icons.example/igopoi.bmp", 1740 - 30 * POI.i_Icon, 30, 30)
        Next
        Doc.Save(FileName)
        ' The file is recorded in TempFiles, since it must outlive this call for the viewer to
        ' read it.
        TempFiles.Add(FileName)

        ' Quoting keeps a file name with spaces as one argument. With UseShellExecute off,
        ' GooglePath is started directly as a program.
        ProcInfo = New ProcessStartInfo(GooglePath, """" & FileName & """")
        ProcInfo.UseShellExecute = False
        Try
            Process.Start(ProcInfo)
        Catch ex As Exception
            ' A failed launch is reported with the viewer's path.
            ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), GooglePath, ex.Message))
        End Try
    End Sub
#End Region

#Region "POI editing"

    ''' <summary>
    ''' Edits the single selected POI and writes the result back into the selected folder.
    ''' </summary>
    Private Sub EditPOI()
        Dim LVItem As ListViewItem
        Dim POI As POI
        Dim Folder As POIFolder
        Dim PosInFolder As Integer
        Dim EdDlg As POIEditor
        Dim EdResult As DialogResult

        If ListView.SelectedIndices.Count <> 1 Then Exit Sub
        LVItem = ListView.SelectedItems(0)
        POI = LVItem.Tag

        ' Because the editor gets a clone, Cancel leaves the original POI and its list row
        ' unchanged.
        EdDlg = New POIEditor(POI.Clone(), Me)
        EdDlg.CoordinateFormat = CoordinateDisplayFormat
        EdResult = EdDlg.ShowDialog
        If Not EdResult = Windows.Forms.DialogResult.OK Then Exit Sub

        ' The original object is found by IndexOf and replaced by the edited one, and the row is
        ' reloaded from it. Without a selected folder in TreeFolders, the edited result is
        ' discarded.
        If Not IsNothing(TreeView.SelectedNode) Then
            If TreeFolders.ContainsKey(TreeView.SelectedNode.Tag) Then
                Folder = TreeFolders.Item(TreeView.SelectedNode.Tag)
                PosInFolder = Folder.POIs.IndexOf(POI)
                Folder.POIs.Item(PosInFolder) = EdDlg.POI
                LoadListViewItem(LVItem, EdDlg.POI)
                ProjectChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor in new-POI mode; only on OK is the POI added to the list and to the
    ''' selected folder.
    ''' </summary>
    Private Sub CreatePOI()
        Dim NewPOI As New POI
        Dim EdDlg As POIEditor
        Dim EdResult As DialogResult
        Dim LVItem As ListViewItem
        Dim Folder As POIFolder
        Dim FolderID As Guid

        NewPOI.Name = RM.GetString("MainExplorer_NewPOIName")
        EdDlg = New POIEditor(NewPOI, Me)
        EdDlg.CoordinateFormat = CoordinateDisplayFormat
        EdDlg.NewPOI = True
        EdResult = EdDlg.ShowDialog
        If Not EdResult = Windows.Forms.DialogResult.OK Then Exit Sub
        NewPOI = EdDlg.POI

        ' Assumes a selected folder node that is in TreeFolders. EnableMenuItems enables New POI
        ' only when a node is selected that is neither the root nor the recycle bin.
        LVItem = ListView.Items.Add(New POIListViewItem(NewPOI.Name))
        FolderID = TreeView.SelectedNode.Tag
        Folder = TreeFolders(FolderID)
        LoadListViewItem(LVItem, EdDlg.POI)
        Folder.POIs.Add(NewPOI)

        ProjectChanged = True
    End Sub

    ''' <summary>
    ''' Asks with the count when several POIs are selected, or with the item's name when there is
    ''' one, and then removes them from the selected folder.
    ''' </summary>
    Private Sub RemovePOIs()
        Dim LVItem As ListViewItem
        Dim folder As POIFolder
        Dim FolderID As Guid

        Dim Msg As String
        If ListView.SelectedIndices.Count = 0 Then Exit Sub

        If ListView.SelectedIndices.Count > 1 Then
            Msg = String.Format(RM.GetString("MainExplorer_ConfirmMultiplePOIDelete"), ListView.SelectedIndices.Count)
        Else
            Msg = String.Format(RM.GetString("MainExplorer_ConfirmPOIDelete"), ListView.SelectedItems(0).Name)
        End If

        If Not MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then Exit Sub

        If Not IsNothing(TreeView.SelectedNode) Then
            FolderID = TreeView.SelectedNode.Tag
            If TreeFolders.ContainsKey(FolderID) Then
                folder = TreeFolders.Item(FolderID)
                ' Each item's Tag is the POI object, which is removed from the folder.
                ' LoadListView then rebuilds the list from the folder rather than deleting rows
                ' one by one.
                For Each LVItem In ListView.SelectedItems
                    folder.POIs.Remove(LVItem.Tag)
                Next
            End If
            LoadListView()
            ListView.Focus()
            ProjectChanged = True
        End If
    End Sub
#End Region

#Region "Save & Open"

    ''' <summary>
    ''' With Ask False the tree is reset with no prompts; OpenProject uses this after it has already
    ''' handled unsaved changes.
    ''' </summary>
    Private Sub NewProject(ByVal Ask As Boolean)
        Dim SaveResponse As MsgBoxResult

        ' With unsaved changes, Cancel aborts and Yes runs SaveProjectAs before clearing. Without
        ' changes, a plain Yes/No confirmation is asked.
        If Ask Then
            If ProjectChanged Then
                SaveResponse = MsgBox(RM.GetString("MainExplorer_SaveBeforeNewProject"), _
                            MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)
                If SaveResponse = MsgBoxResult.Cancel Then Exit Sub
                If SaveResponse = MsgBoxResult.Yes Then SaveProjectAs()
            Else
                SaveResponse = MsgBox(RM.GetString("MainExplorer_AskBeforeNewProject"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If Not SaveResponse = MsgBoxResult.Yes Then Exit Sub
            End If
        End If
        ' After the reset there is no file name, so the next SaveProject goes through
        ' SaveProjectAs.
        CreateNewTree()
        ProjectFileName = Nothing
        ProjectChanged = False
    End Sub

    ''' <summary>
    ''' Opens a KML file, either as a project that replaces the tree or as plain KML merged into it.
    ''' </summary>
    Private Sub OpenProject()
        Dim FileName As String
        Dim OFDialog As New OpenFileDialog
        Dim SaveResponse As MsgBoxResult
        Dim POIs As POIFolders
        Dim ProjXml As String

        POIs = Nothing

        If ProjectChanged Then
            SaveResponse = MsgBox(RM.GetString("MainExplorer_SaveBeforeNewProject"), _
                    MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)
            If SaveResponse = MsgBoxResult.Cancel Then Exit Sub
            If SaveResponse = MsgBoxResult.Yes Then SaveProjectAs()
        End If

        ' The dialog starts in the last used folder, or in My Documents. LastOpenFilePath is
        ' shared with Save As and import.
        If Not LastOpenFilePath = "" Then
            OFDialog.InitialDirectory = LastOpenFilePath
        Else
            OFDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        OFDialog.Filter = RM.GetString("MainExplorer_ProjectFilter")
        OFDialog.Title = RM.GetString("MainExplorer_OpenProjectDlgTitle")
        OFDialog.DefaultExt = "kml"
        OFDialog.CheckFileExists = True

        If Not OFDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Exit Sub
        If OFDialog.FileName = "" Then Exit Sub
        LastOpenFilePath = Path.GetDirectoryName(OFDialog.FileName)

        FileName = OFDialog.FileName
        ' A read failure is reported and returns before the tree is touched.
        Try
            Dim utr As New UniTextReader
            ProjXml = utr.ReadTextFromFile(FileName)
        Catch ex As Exception
            ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), FileName, ex.Message))
            Exit Sub
        End Try

        ' When LoadKML gives Nothing, nothing further happens.
        POIs = LoadKML(FileName, ProjXml)

        If Not IsNothing(POIs) Then
            ' A plain KML file is merged into the current tree only if the user agrees, and the
            ' merge counts as an unsaved change.
            If IsNothing(IsDBKML(POIs)) Then
                SaveResponse = MsgBox(RM.GetString("MainExplorer_KMLIsNotAProject"), _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)
                If Not SaveResponse = MsgBoxResult.Yes Then Exit Sub
                LoadTree(POIs, Nothing)
                ProjectChanged = True
            Else
                ' A project replaces the tree: NewProject(False) clears it and the file is loaded
                ' into the empty tree, so ProjectChanged stays False.
                NewProject(False)
                LoadTree(POIs, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A file counts as a project when its first top-level folder's name equals iGODBRootFolder,
    ''' ignoring case, and one of that folder's subfolders is named exactly the root GUID in braced
    ''' text form. The function returns that subfolder. A null, empty or non-matching tree gives
    ''' Nothing, which callers read as "not a project".
    ''' </summary>
    Private Function IsDBKML(ByVal Tree As POIFolders) As POIFolder
        Dim Subfolder As POIFolder
        Dim iGOFolder, RootFolder As POIFolder

        iGOFolder = Nothing

        If IsNothing(Tree) Then Return Nothing
        If Tree.Count = 0 Then Return Nothing

        RootFolder = Tree.Item(0)
        If RootFolder.Name.ToLower = iGODBRootFolder.ToLower Then
            For Each Subfolder In RootFolder.Subfolders
                If Subfolder.Name = "{00000000-0000-0000-0000-000000000000}" Then
                    iGOFolder = Subfolder
                    Exit For
                End If
            Next
        End If

        Return iGOFolder

    End Function

    ''' <summary>
    ''' With no file name yet, after a new project or an open, saving asks for one.
    ''' </summary>
    Private Sub SaveProject()
        If IsNothing(ProjectFileName) Then
            SaveProjectAs()
        Else
            SaveProject(ProjectFileName)
        End If
    End Sub

    Private Sub SaveProjectAs()
        Dim SFDialog As New SaveFileDialog

        If Not LastOpenFilePath = "" Then
            SFDialog.InitialDirectory = LastOpenFilePath
        Else
            SFDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        SFDialog.Filter = RM.GetString("MainExplorer_ProjectFilter")
        SFDialog.Title = RM.GetString("MainExplorer_SaveProjectDlgTitle")
        SFDialog.DefaultExt = "kml"
        SFDialog.CreatePrompt = False

        ' A cancelled dialog or an empty name leaves the project state untouched.
        If Not SFDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Exit Sub
        If SFDialog.FileName = "" Then Exit Sub
        LastOpenFilePath = Path.GetDirectoryName(SFDialog.FileName)
        SaveProject(SFDialog.FileName)
    End Sub

    ''' <summary>
    ''' The KML root is named iGODBRootFolder, the name IsDBKML checks, so a reopened file is
    ''' recognized as a project. Each top-level tree node is added through AddFolderToKML.
    ''' </summary>
    Private Sub SaveProject(ByVal FileName As String)

        Dim Doc As New KMLDocument
        Dim RootFolder As XmlElement
        Dim Folder As TreeNode

        RootFolder = Doc.AddRootFolder(iGODBRootFolder)
        For Each Folder In TreeView.Nodes
            AddFolderToKML(Doc, Folder, RootFolder, True)
        Next

        ' A failed write is rethrown with the file name. Because the throw leaves the method,
        ' ProjectFileName and ProjectChanged are updated only after a successful write.
        Try
            Doc.Save(FileName)
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Cannot save file {0}", FileName), ex)
        End Try
        ProjectFileName = FileName
        ProjectChanged = False
    End Sub

#End Region

#Region "Import"

    ''' <summary>
    ''' Imports each dropped file into SelectedNode, with the status line naming the file in
    ''' progress.
    ''' </summary>
    Private Sub DragDropImportFiles(ByVal Files() As String, ByVal SelectedNode As System.Windows.Forms.TreeNode)
        Dim Folders As POIFolders = Nothing
        Dim ProjXml As String = Nothing
        Dim ImportFileFilter, FileName As String
        ImportFileFilter = RM.GetString("MainExplorer_ImportFileFilter").ToLower

        For Each FileName In Files
            ' The lowercased extension with a star in front, "*.kmz" for Photo.KMZ, must appear in
            ' the lowercased filter text. Other files and missing files are skipped silently.
            If ImportFileFilter.Contains("*" & Path.GetExtension(FileName.ToLower)) Then
                If Not File.Exists(FileName) Then Continue For
                ' Reset for each file, so a previous file's result is never imported again.
                Folders = Nothing

                SetStatus(String.Format(RM.GetString("MainExplorer_DragDropImporting"), Path.GetFileName(FileName)))

                ' Binary formats go straight to their loader; all others are read as text first
                ' and then classified by content. An error ends the whole drop at that file, so
                ' later files are not processed.
                If CheckFileType("KMZ", FileName) Or CheckFileType("DB", FileName) Or CheckFileType("OV2", FileName) Then

                    Try
                        If CheckFileType("KMZ", FileName) Then Folders = LoadKMZ(FileName)
                        If CheckFileType("OV2", FileName) Then Folders = LoadOV2File(FileName)
                        If CheckFileType("DB", FileName) Then Folders = LoadDBFile(FileName)
                    Catch ex As Exception
                        ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), FileName, ex.Message))
                        Exit Sub
                    End Try

                Else
                    Try
                        Dim utr As New UniTextReader
                        ProjXml = utr.ReadTextFromFile(FileName)
                    Catch ex As Exception
                        ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), FileName, ex.Message))
                        Exit Sub
                    End Try

                    ' The checks run in the order KML, GPX, CSV, and a later match replaces an
                    ' earlier result. CSV is decided by extension alone.
                    If CheckFileType("KML", FileName, ProjXml) Then
                        Folders = LoadKML(FileName, ProjXml)
                    End If
                    If CheckFileType("GPX", FileName, ProjXml) Then Folders = LoadGPX(FileName, ProjXml)

                    If CheckFileType("CSV", FileName) Then
                        Folders = LoadCSV(FileName, ProjXml)
                    End If
                End If
                ' Nothing from the loaders is an import error. A result with no folders or no POIs
                ' is reported as empty. Only a non-empty result is loaded and marked as a change.
                If Not IsNothing(Folders) Then
                    If (Folders.Count < 1) Or (CountPOIsInTree(Folders) = 0) Then
                        ShowError(String.Format(RM.GetString("MainExplorer_ImportEmpty"), FileName))
                    Else
                        LoadTree(Folders, SelectedNode)
                        ProjectChanged = True
                    End If
                Else
                    ShowError(String.Format(RM.GetString("MainExplorer_ImportError"), FileName))
                End If
            End If
        Next
        SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
    End Sub

    ''' <summary>
    ''' Two-stage test. The file's extension, exactly as Path.GetExtension returns it and wrapped in
    ''' pipes, must appear in the FileExtensions_ resource for the type, or the result is False.
    ''' Without Content that match alone gives True. With Content, a case-insensitive search for the
    ''' FileContent_ marker decides, and a missing marker resource gives False.
    ''' </summary>
    Private Function CheckFileType(ByVal Type As String, ByVal FileName As String, Optional ByVal Content As String = Nothing) As Boolean
        Dim uContent As String
        Dim CheckWords As String
        CheckWords = RM.GetString("FileExtensions_" + Type.ToUpper)
        If CheckWords.Contains("|" + Path.GetExtension(FileName) + "|") Then
            If IsNothing(Content) Then Return True
        Else
            Return False
        End If

        ' Only the first 1024 characters are searched, so in a 5000-character file the marker must
        ' appear near the start.
        If Content.Length > 1024 Then
            uContent = Content.Substring(0, 1024)
        Else
            uContent = Content
        End If

        If Not IsNothing(RM.GetString("FileContent_" + Type.ToUpper)) Then
            CheckWords = RM.GetString("FileContent_" + Type.ToUpper)
            Return uContent.ToLower.Contains(CheckWords.ToLower)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Imports one file chosen in a dialog into SelectedNode, classified the same way as drag and
    ''' drop.
    ''' </summary>
    Private Sub ImportFile(ByVal SelectedNode As System.Windows.Forms.TreeNode)
        Dim FileName As String
        Dim OFDialog As New OpenFileDialog
        Dim Folders As POIFolders = Nothing
        Dim ProjXml As String = Nothing

        If Not LastOpenFilePath = "" Then
            OFDialog.InitialDirectory = LastOpenFilePath
        Else
            OFDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        OFDialog.Filter = RM.GetString("MainExplorer_ImportFileFilter")
        OFDialog.Title = RM.GetString("MainExplorer_ImportFileDlgTitle")
        OFDialog.CheckFileExists = True

        If Not OFDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Exit Sub
        FileName = OFDialog.FileName
        If FileName = "" Then Exit Sub
        LastOpenFilePath = Path.GetDirectoryName(FileName)

        ' Here the loaders run in the order KMZ, DB, OV2. A loader exception is reported and ends
        ' the import.
        If CheckFileType("KMZ", FileName) Or CheckFileType("DB", FileName) Or CheckFileType("OV2", FileName) Then

            Try
                If CheckFileType("KMZ", FileName) Then Folders = LoadKMZ(FileName)
                If CheckFileType("DB", FileName) Then Folders = LoadDBFile(FileName)
                If CheckFileType("OV2", FileName) Then Folders = LoadOV2File(FileName)
            Catch ex As Exception
                ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), FileName, ex.Message))
                Exit Sub
            End Try

        Else
            Try
                Dim utr As New UniTextReader
                ProjXml = utr.ReadTextFromFile(FileName)
            Catch ex As Exception
                ShowError(String.Format(RM.GetString("MainExplorer_OpenFileError"), FileName, ex.Message))
                Exit Sub
            End Try

            If CheckFileType("KML", FileName, ProjXml) Then
                Folders = LoadKML(FileName, ProjXml)
            End If
            If CheckFileType("GPX", FileName, ProjXml) Then
                Folders = LoadGPX(FileName, ProjXml)
            End If

            If CheckFileType("CSV", FileName) Then
                Folders = LoadCSV(FileName, ProjXml)
            End If
        End If
        ' A result with no folders is reported as empty and Nothing as an import error. Otherwise
        ' the folders go to LoadTree and are marked as a change.
        If Not IsNothing(Folders) Then
            If Folders.Count < 1 Then
                ShowError(String.Format(RM.GetString("MainExplorer_ImportEmpty"), FileName))
            Else
                LoadTree(Folders, SelectedNode)
                ProjectChanged = True
            End If
        Else
            ShowError(String.Format(RM.GetString("MainExplorer_ImportError"), FileName))
        End If
    End Sub


    ''' <summary>
    ''' Has ActiveSync load the database into igo.db in iGOSyncDir, then imports that file with
    ''' Manual passed through. Returns True only when both steps succeed.
    ''' </summary>
    Private Function ImportiGO(ByVal Manual As Boolean) As Boolean
        Dim myDB As String
        myDB = iGOSyncDir + "igo.db"
        Dim OK As Boolean

        SetStatus(RM.GetString("MainExplorer_ImportingiGO"))
        Try
            ' If ActiveSync cannot load the database, the method returns before ImportIGoDB reads
            ' the file.
            ActiveSync.LoadDatabase(myDB)
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_ActiveSyncDBLoadError"))
            Return False
        End Try

        Try
            OK = ImportIGoDB(myDB, Manual, True)
            ' In this single-line If, the colon puts both ShowError and Return False under the
            ' condition, so they run only when OK is False.
            If Not OK Then _
                ShowError(RM.GetString("MainExplorer_iGODBLoadError")) : Return False
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_iGODBLoadError"))
            Return False
        End Try

        Return OK
    End Function

#End Region

End Class
