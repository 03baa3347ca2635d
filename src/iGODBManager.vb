''' <summary>
''' Copies POI folders between a device database and the explorer's tree. Import reads the
''' database's folder tree and merges each top-level folder into the child nodes of iGODBFolderNode
''' and into the shared TreeFolders hashtable, keyed by folder Guid. Deleted POIs go to a bin
''' folder, and conflicting POIs are settled by the ConflictMethod setting or by a dialog. Export
''' empties the database tables and rewrites the folders under iGODBFolderNode. Import and Export
''' run their work on MainExplorer's thread, and every opened document is closed in a Finally block.
''' </summary>
Public Class iGODBManager

    Private pMX As MainExplorer
    Private pPoiConverter As POIConverter
    ' The conflict dialog's answer given with "use this choice for all further conflicts" ticked;
    ' None until then. A manager is made for each import, so the next import asks again.
    Private pAlwaysAnswer As DialogResult = DialogResult.None

    Public Sub New(ByVal MX As MainExplorer)
        pPoiConverter = New POIConverter
        pMX = MX
    End Sub

#Region "Import"

    ''' <summary>
    ''' When called from another thread, Invoke runs _Import synchronously on MainExplorer's thread,
    ''' so tree nodes and the conflict dialog are only touched there.
    ''' </summary>
    Public Sub Import(ByVal iGODbFileName As String)

        If pMX.InvokeRequired Then
            pMX.Invoke(New DelegateImport(AddressOf _Import), iGODbFileName)
        Else
            _Import(iGODbFileName)
        End If

    End Sub

    Private Sub _Import(ByVal iGODbFileName As String)
        Dim pPOISCollection As POIFolders
        Dim pDoc As New iGODBDocument(iGODbFileName)

        If IsNothing(pDoc) Then
            Exit Sub
        End If

        ' The database is closed even when reading it fails.
        Try
            If IsNothing(pDoc.GetTree) Then
                Exit Sub
            End If

            pPOISCollection = pDoc.GetTree
            ' Only top-level folders are merged, and ImportFolder clears the subfolders of new
            ' folders, so nested folders are not kept.
            For Each IFolder As POIFolder In pPOISCollection
                ImportFolder(IFolder, pMX.iGODBFolderNode)
            Next
        Finally
            pDoc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The incoming folder is matched to a child of Parent by name. A matched folder has its POIs
    ''' merged into the existing folder object. An unmatched deleted folder only sends its POIs to
    ''' the bin. Any other folder gets a new node tagged with its ID and is registered in
    ''' TreeFolders.
    ''' </summary>
    Private Sub ImportFolder(ByVal Folder As POIFolder, ByVal Parent As TreeNode)
        Dim pNode As TreeNode
        Dim pExFolder As POIFolder
        Dim pDelFolder As POIFolder
        Dim pTreeFolders As Hashtable
        Dim pExisted As Boolean
        Dim i As Integer

        pNode = SearchSubfolder(Folder.Name, Parent)

        pTreeFolders = pMX.TreeFolders

        ' The folder stored under this fixed Guid is the bin. MergeFolders looks up the same key,
        ' and Export skips it.
        pDelFolder = pTreeFolders(New Guid("{00000000-0000-0000-0000-000000000001}"))

        If IsNothing(pNode) Then
            If Folder.DeletedFlag Then
                For Each IPoi As POI In Folder.POIs
                    AddToBin(pDelFolder, IPoi)
                Next
                Folder.POIs.Clear()
            Else
                ' The insertion index is the bin node's own index, so when the bin is a child of
                ' Parent the new folder lands just ahead of it.
                pNode = Parent.Nodes.Insert(pMX.iGODBRecBinNode.Index, Folder.Name)
                pNode.Name = Folder.Name
                pNode.Tag = Folder.ID
                pExisted = False
                For Each IPoi As POI In Folder.POIs
                    If IPoi.DeletedFlag Then
                        AddToBin(pDelFolder, IPoi)
                    End If
                Next
            End If
        Else
            pExisted = True
            pExFolder = pMX.TreeFolders.Item(pNode.Tag)
            MergeFolders(pExFolder, Folder)
        End If

        ' Deleted POIs are removed by index rather than inside For Each, because removing during
        ' enumeration would throw. i only advances when nothing was removed, so with flags
        ' [deleted, deleted, kept], index 0 is removed twice and then i becomes 1.
        i = 0
        While i < Folder.POIs.Count
            If Folder.POIs.Item(i).DeletedFlag Then
                Folder.POIs.RemoveAt(i)
            Else
                i = i + 1
            End If
        End While

        ' Only a folder that had no node and is not deleted is registered, and its subfolders are
        ' cleared first because only one level is imported.
        If Not pExisted And Not Folder.DeletedFlag Then
            Folder.Subfolders.Clear()
            pMX.TreeFolders.Add(Folder.ID, Folder)
        End If

    End Sub

    ''' <summary>
    ''' Returns the last child whose Name equals Name, or Nothing when no child matches or Parent
    ''' has no children.
    ''' </summary>
    Private Function SearchSubfolder(ByVal Name As String, ByVal Parent As TreeNode) As TreeNode
        Dim pNode As TreeNode

        pNode = Nothing

        For Each ItemNode As TreeNode In Parent.Nodes
            If ItemNode.Name = Name Then
                pNode = ItemNode
            End If
        Next

        Return pNode
    End Function

    ''' <summary>
    ''' Each incoming POI is looked up in Existing and then deleted, updated, copied or appended.
    ''' The answer to the conflict dialog can be reused through pAlwaysAnswer.
    ''' </summary>
    Private Sub MergeFolders(ByVal Existing As POIFolder, ByVal Merge As POIFolder)
        Dim pConflictDlg As ConflictDialog
        Dim pAnswer As DialogResult
        Dim pIndex As Integer
        Dim pDelFolder As POIFolder
        Dim pTreeFolders As Hashtable

        pTreeFolders = pMX.TreeFolders
        pDelFolder = pTreeFolders(New Guid("{00000000-0000-0000-0000-000000000001}"))

        ' A POI is matched by its DegMinSec-formatted value, so two points that format alike count
        ' as the same POI.
        ' Of several stored at that position, one equal to the incoming POI is taken, else the last.
        For Each CheckPoi As POI In Merge.POIs
            pIndex = -1
            For Each ExPoi As POI In Existing.POIs
                If ExPoi(CoordinateConverter.CoordinateFormat.DegMinSec) = CheckPoi(CoordinateConverter.CoordinateFormat.DegMinSec) Then
                    pIndex = Existing.POIs.IndexOf(ExPoi)
                    If ExPoi.Name = CheckPoi.Name And ExPoi.Description = CheckPoi.Description And ExPoi.i_Icon = CheckPoi.i_Icon Then Exit For
                End If
            Next

            'poi exists
            If pIndex >= 0 Then
                'poi is marked as deleted in igo
                If CheckPoi.DeletedFlag Then
                    ' This moves the POI into the bin directly, without AddToBin's duplicate
                    ' check.
                    Existing.POIs.Item(pIndex).SetDeleted()
                    pDelFolder.POIs.Add(Existing.POIs.Item(pIndex))
                    Existing.POIs.RemoveAt(pIndex)
                ElseIf Not CheckPoi.Name = Existing.POIs.Item(pIndex).Name Or Not CheckPoi.Description = Existing.POIs.Item(pIndex).Description Or Not CheckPoi.i_Icon = Existing.POIs.Item(pIndex).i_Icon Then
                    'an update is necessary
                    If My.Settings.ConflictMethod = "Merge" Then Existing.POIs.Add(CheckPoi) : Continue For
                    ' Past the "Merge" shortcut above, which appends the differing POI without
                    ' asking, a stored answer is reused. Otherwise the dialog is shown, and its
                    ' answer is kept only when the "always" box was ticked.
                    pAnswer = pAlwaysAnswer
                    If pAnswer = DialogResult.None Then
                        pConflictDlg = New ConflictDialog(Existing.POIs.Item(pIndex), CheckPoi, Existing.Name, pMX.CoordinateDisplayFormat, pMX)
                        pAnswer = pConflictDlg.ShowDialog(pMX)
                        If pConflictDlg.AlwaysCheckBox.Checked Then pAlwaysAnswer = pAnswer
                    End If
                    ' Yes replaces the stored POI in place and No keeps it. Any other result, such
                    ' as Cancel from closing the dialog, appends the incoming POI as a copy.
                    Select Case pAnswer
                        Case DialogResult.Yes
                            Existing.POIs.Item(pIndex) = CheckPoi ' == UPDATE
                        Case DialogResult.No
                            'Do nothing
                        Case Else
                            Existing.POIs.Add(CheckPoi) ' == ADD A COPY
                    End Select
                End If
            Else 'poi don't exist
                ' An unmatched POI that is flagged deleted is never added to the folder.
                If CheckPoi.DeletedFlag Then
                    AddToBin(pDelFolder, CheckPoi)
                Else
                    Existing.POIs.Add(CheckPoi)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A POI deleted in the database is added to the bin unless the bin holds it already (same
    ''' name and position), so importing the same database again does not fill the bin twice.
    ''' </summary>
    Private Sub AddToBin(ByVal Bin As POIFolder, ByVal DeletedPOI As POI)
        For Each BinPOI As POI In Bin.POIs
            If BinPOI.Name = DeletedPOI.Name And BinPOI(CoordinateConverter.CoordinateFormat.DegMinSec) = DeletedPOI(CoordinateConverter.CoordinateFormat.DegMinSec) Then Exit Sub
        Next
        Bin.POIs.Add(DeletedPOI)
    End Sub
#End Region

#Region "Export"

    ''' <summary>
    ''' This marshals to MainExplorer's thread the same way Import does.
    ''' </summary>
    Public Sub Export(ByVal iGODbFileName As String)

        If pMX.InvokeRequired Then
            pMX.Invoke(New DelegateExport(AddressOf _Export), iGODbFileName)
        Else
            _Export(iGODbFileName)
        End If

    End Sub

    Private Sub _Export(ByVal iGODbFileName As String)
        Dim pDoc As New iGODBDocument(iGODbFileName)
        Dim pFolderID As Guid
        Dim pFolderRowID As Integer
        Dim pPOIRowID As Integer
        Dim pPOIFolder As POIFolder
        Dim pTreeFolders As Hashtable

        If IsNothing(pDoc) Then
            Exit Sub
        End If

        ' The database is closed even when a delete or insert fails.
        Try
            'SIMPLE TRICK TO CLEANUP THE DATABASE
            pDoc.CleanupDB(iGODBDocument.DBTables.Folders)
            ' Both tables are emptied before writing, so the database holds only what the tree
            ' holds after the loop.
            pDoc.CleanupDB(iGODBDocument.DBTables.POIs)

            pFolderRowID = 1
            pPOIRowID = 1

            pTreeFolders = pMX.TreeFolders

            ' Folder rows follow the displayed node order, starting at 1. A node whose Guid is not
            ' in TreeFolders gets no row and does not advance the counter, and CType throws if a
            ' Tag is not a Guid.
            For Each INode As TreeNode In pMX.iGODBFolderNode.Nodes
                pFolderID = CType(INode.Tag, Guid)
                If Not pFolderID = New Guid("{00000000-0000-0000-0000-000000000001}") Then
                    If pTreeFolders.ContainsKey(pFolderID) Then
                        pPOIFolder = pTreeFolders.Item(pFolderID)
                        pDoc.SaveFolder(pPOIFolder, pFolderRowID)
                        For Each IPOI As POI In pPOIFolder.POIs
                            ' The POI's folder reference is pFolderRowID - 1, so POIs of the first
                            ' saved folder (row 1) get 0. POI rows run on across folders, so if
                            ' the first folder has 2 POIs, the second folder's POIs start at row
                            ' 3.
                            pDoc.SavePOI(IPOI, pFolderRowID - 1, pPOIRowID)
                            pPOIRowID += 1
                        Next
                        pFolderRowID += 1
                    End If
                End If
            Next

        Finally
            pDoc.Close()
        End Try

    End Sub
#End Region

#Region "Get Tree"

    ''' <summary>
    ''' This reads the database's tree without merging it into the explorer. If reading throws, the
    ''' document is still closed and the exception propagates.
    ''' </summary>
    Public Function GetTree(ByVal FileName As String) As POIFolders
        Dim pDoc As New iGODBDocument(FileName)
        Dim pPOIFolders As POIFolders

        Try
            pPOIFolders = pDoc.GetTree
        Finally
            pDoc.Close()
        End Try

        Return pPOIFolders
    End Function

#End Region

#Region "Get Tracks"
    ''' <summary>
    ''' Tracks are read the same way, with the document closed whether or not GetTracks throws.
    ''' </summary>
    Public Function GetTracks(ByVal FileName As String) As Tracks
        Dim pDoc As New iGODBDocument(FileName)
        Dim pTracks As Tracks

        Try
            pTracks = pDoc.GetTracks()
        Finally
            pDoc.Close()
        End Try

        Return pTracks
    End Function
#End Region

#Region "Delegate"

    ''' <summary>
    ''' These signatures match _Import and _Export so Invoke can pass the file name through.
    ''' </summary>
    Private Delegate Sub DelegateImport(ByVal iGODbFileName As String)
    Private Delegate Sub DelegateExport(ByVal iGODbFileName As String)

#End Region

End Class
