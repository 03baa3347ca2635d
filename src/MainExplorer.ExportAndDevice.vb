' Moves point-of-interest data between the explorer and outside files or a connected device, and
' keeps the connection status and menus up to date. File exports build a detached POIFolder tree
' from the tree view or list view selection, count its POIs, ask for a target, and pick a KML,
' GPX, CSV or Excel writer from the chosen filter entry. Device work reads and writes igo.db in
' iGOSyncDir through ActiveSync, backs it up first into iGOBackupDir, and rebuilds iGOManager for
' each import or export. Connection events may come from another thread, so the Marshal methods
' move them onto the form's thread before the status bar, auto sync or menus are touched.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports OpenNETCF.Desktop.Communication

Partial Public Class MainExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Source of every user-facing string, dialog filter and title in this class.
    ''' </summary>
    Friend RM As System.Resources.ResourceManager
    ''' <summary>
    ''' Replaced by a new instance before every import or export, and set to Nothing on disconnect,
    ''' so each operation starts from a fresh manager.
    ''' </summary>
    Friend iGOManager As iGODBManager
    ''' <summary>
    ''' Expanded fully after an import so that the loaded folders show at once.
    ''' </summary>
    Friend iGODBFolderNode As TreeNode
    ''' <summary>
    ''' Used as a plain prefix for "igo.db", so it must end with a path separator.
    ''' </summary>
    Friend iGOSyncDir As String
    ''' <summary>
    ''' Used as a plain prefix for backup file names, so it must end with a path separator too.
    ''' </summary>
    Friend iGOBackupDir As String
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ListView As System.Windows.Forms.ListView

#Region "Import"

    ''' <summary>
    ''' Returns True when the user cancels or picks no file. Only a failed import returns False, and
    ''' only a successful one records the file in OfflineIGODBFileName.
    ''' </summary>
    Private Function ImportIGOFromFile(ByVal Manual As Boolean) As Boolean

        Dim OpenFileDlg As OpenFileDialog = New OpenFileDialog

        ' The folder used last for opening or exporting is reused; otherwise the dialog starts in
        ' My Documents.
        If LastOpenFilePath <> "" Then
            OpenFileDlg.InitialDirectory = LastOpenFilePath
        Else
            OpenFileDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        OpenFileDlg.Filter = RM.GetString("MainExplorer_iGODBFileFilter")
        OpenFileDlg.Title = RM.GetString("MainExplorer_OpeniGODBFileDlgTitle")
        OpenFileDlg.DefaultExt = "db"
        OpenFileDlg.CheckFileExists = True

        Dim DialogResult As DialogResult = OpenFileDlg.ShowDialog(Me)

        If DialogResult <> Windows.Forms.DialogResult.OK Then Return True

        If OpenFileDlg.FileName = "" Then Return True


        ' Remembered before the import, so the folder is kept even if the import fails.
        LastOpenFilePath = Path.GetDirectoryName(OpenFileDlg.FileName)

        ' Il faut avoir le front d'importer le fichier, pour être sûr que ça passe
        Dim DBFileName As String = OpenFileDlg.FileName
        Dim ImportSuccess As Boolean

        ' A False result and a thrown exception are reported the same way: an error message, then
        ' the status bar reset.
        Try
            SetStatus(RM.GetString("MainExplorer_ImportingiGO"))
            ImportSuccess = ImportIGoDB(DBFileName, Manual, False)

            If ImportSuccess = False Then
                ShowError(RM.GetString("MainExplorer_iGODBLoadError"))
                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
                Return False
            End If
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_iGODBLoadError"))
            SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
            Return False
        End Try

        ' ExportiGOToFile uses this as its default target, so saving writes back to the file that
        ' was opened.
        OfflineIGODBFileName = DBFileName

        Return ImportSuccess

    End Function

    ''' <summary>
    ''' Manual chooses between a message box and a status line. ActiveSync chooses the message
    ''' without the file name, because a device import has no user-chosen path.
    ''' </summary>
    Private Function ImportIGoDB(ByVal DBFileName As String, ByVal Manual As Boolean, ByVal ActiveSync As Boolean) As Boolean

        ' A constructor failure returns False before any state changes.
        Try
            'Setting up the iGO database manager
            iGOManager = New iGODBManager(Me)
        Catch
            Return False
        End Try


        If IsNothing(iGOManager) = False Then
            'Import database
            iGOManager.Import(DBFileName)

            ' Any import marks the project as changed, whatever it loaded.
            ProjectChanged = True


            'Updating The tree
            iGODBFolderNode.ExpandAll()
            'Updating the current listview
            LoadListView()

            If Manual Then

                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
                If ActiveSync Then
                    MsgBox(RM.GetString("MainExplorer_ImportSucceed"), MsgBoxStyle.Information)
                Else
                    MsgBox(String.Format(RM.GetString("MainExplorer_ImportFileSucceed"), DBFileName), MsgBoxStyle.Information)
                End If

            Else
                SetStatus(RM.GetString("MainExplorer_AutoImportSucceed"))
            End If

            EnableMenuItems()
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Export"

    ''' <summary>
    ''' Copies the name and ID of the folder behind a tree node, then recurses into the child nodes
    ''' in tree order, then adds the stored folder's POIs. A node whose Guid tag is not in
    ''' TreeFolders yields Nothing.
    ''' </summary>
    Private Function ParseFolderForExport(ByVal tNode As TreeNode) As POIFolder

        Dim FolderID As Guid
        Dim DBFolder As POIFolder
        Dim xFolder As POIFolder = Nothing
        Dim xsubFolder As POIFolder
        Dim subNode As TreeNode
        Dim POI As POI

        FolderID = CType(tNode.Tag, Guid)

        If TreeFolders.ContainsKey(FolderID) Then
            DBFolder = CType(TreeFolders(FolderID), POIFolder)

            xFolder = New POIFolder
            xFolder.Name = DBFolder.Name
            xFolder.ID = DBFolder.ID

            ' Folders first
            For Each subNode In tNode.Nodes
                ' Subfolders follow the tree nodes, not DBFolder, so the export mirrors what the
                ' tree shows.
                xsubFolder = ParseFolderForExport(subNode)
                xFolder.Subfolders.Add(xsubFolder)
            Next

            ' Then POIs
            For Each POI In DBFolder.POIs
                xFolder.POIs.Add(POI)
            Next

        End If

        Return xFolder

    End Function

    ''' <summary>
    ''' Sums the single-folder overload over a collection; Nothing counts as 0.
    ''' </summary>
    Private Function CountPOIsInTree(ByVal oFolders As POIFolders) As Integer
        Dim count As Integer = 0

        If IsNothing(oFolders) = False Then
            For Each oFolder As POIFolder In oFolders
                count += CountPOIsInTree(oFolder)
            Next
            Return count
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Counts the folder's own POIs plus those of every descendant. For example, a folder with 2
    ''' POIs and one subfolder with 3 gives 5.
    ''' </summary>
    Private Function CountPOIsInTree(ByVal oFolder As POIFolder) As Integer
        Dim count As Integer = 0

        If IsNothing(oFolder) = False Then
            count = oFolder.POIs.Count
            For Each oSubFolder As POIFolder In oFolder.Subfolders
                count += CountPOIsInTree(oSubFolder)
            Next
            Return count
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Exports whatever the focused control selects. A focused tree view exports the selected
    ''' folder and all its subfolders. Otherwise the selected list items go into one flat folder.
    ''' </summary>
    Private Sub ExportFile()


        Dim Success As Boolean
        Dim FileName As String
        Dim NumberOfPOIs As Integer
        Dim xFolder As POIFolder
        Dim POI As POI
        Dim ExportType As String
        'On regarde d'ou est appelée la fonction
        If TreeView.Focused Then
            'Exportation depuis le treeview

            'Verification du node selectionné 
            If IsNothing(TreeView.SelectedNode) Then
                Return
            Else
                'Exportations des pois dans la table vers le fichier souhait

                xFolder = ParseFolderForExport(TreeView.SelectedNode)
            End If

        Else

            ' An empty list selection stops before any dialog appears.
            If ListView.SelectedIndices.Count = 0 Then Return

            xFolder = New POIFolder

            ' The flat folder takes the current tree folder's name, or the fixed name "iGO POI"
            ' when no tree node is selected.
            If Not IsNothing(TreeView.SelectedNode) Then
                xFolder.Name = CType(TreeFolders(TreeView.SelectedNode.Tag), POIFolder).Name
            Else
                xFolder.Name = "iGO POI"
            End If

            For Each item As ListViewItem In ListView.SelectedItems

                POI = CType(item.Tag, POI)
                xFolder.POIs.Add(POI)

            Next

        End If

        ' Counting the whole tree stops a tree export whose folders are all empty, not just one
        ' with an empty top folder.
        NumberOfPOIs = CountPOIsInTree(xFolder)

        If NumberOfPOIs = 0 Then
            MsgBox(RM.GetString("MainExplorer_NoPOIsToExport"), MsgBoxStyle.Information)
            Return
        End If

        ' The dialog is kept in a field so that ExportPOIFileDialog_FileOK can check the choice
        ' before the dialog closes.
        ExportPOIFileDialog = New SaveFileDialog

        If LastOpenFilePath <> "" Then
            ExportPOIFileDialog.InitialDirectory = LastOpenFilePath
        Else
            ExportPOIFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        ExportPOIFileDialog.Filter = RM.GetString("MainExplorer_ExportFileFilter")
        ExportPOIFileDialog.Title = RM.GetString("MainExplorer_ExportFileDlgTitle")
        ' The FileOk handler makes its own overwrite check, because Excel export needs an existing
        ' file.
        ExportPOIFileDialog.OverwritePrompt = False

        Dim DialogResult As DialogResult = ExportPOIFileDialog.ShowDialog(Me)

        If DialogResult <> Windows.Forms.DialogResult.OK Then Return

        FileName = ExportPOIFileDialog.FileName

        If FileName = "" Then Return

        LastOpenFilePath = Path.GetDirectoryName(FileName)

        Dim filt As String = RM.GetString("MainExplorer_ExportFileFilter")
        Dim sl() As String = filt.Split("|"c)

        ' A filter string alternates label and pattern and FilterIndex starts at 1, so entry n's
        ' pattern sits at index 2n-1. With "KML|*.kml|GPX|*.gpx" and FilterIndex 2, index 3 gives
        ' "*.gpx".
        ExportType = sl(ExportPOIFileDialog.FilterIndex * 2 - 1)

        Try

            ' The four tests are independent substring checks on the pattern. Because ".xls" also
            ' matches ".xlsx", an .xlsx pattern goes to the Excel writer.
            If ExportType.ToLower.IndexOf(".kml") > -1 Then
                Success = ExportToKMLFile(xFolder, FileName)
            End If

            If ExportType.ToLower.IndexOf(".gpx") > -1 Then
                Success = ExportToGPXFile(xFolder, FileName)
            End If

            If ExportType.ToLower.IndexOf(".csv") > -1 Then
                Success = ExportToCSVFile(xFolder, FileName)
            End If

            If ExportType.ToLower.IndexOf(".xls") > -1 Then
                Success = ExportToXLSFile(xFolder, FileName)
            End If

        Catch e As Exception
            MsgBox(String.Format(RM.GetString("MainExplorer_POIExportError"), FileName), MsgBoxStyle.Critical)
            Success = False
        End Try

        SetStatus(RM.GetString("MainExplorer_DefaultStatus"))

        If Success Then
            MsgBox(String.Format(RM.GetString("MainExplorer_POIExportSucceed"), FileName), MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Runs while the save dialog is still open. Setting e.Cancel keeps it open so the user can
    ''' choose again.
    ''' </summary>
    Private Sub ExportPOIFileDialog_FileOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ExportPOIFileDialog.FileOk

        If ExportPOIFileDialog.FileName = "" Then Exit Sub

        Dim filt As String = RM.GetString("MainExplorer_ExportFileFilter")
        Dim sl() As String = filt.Split("|"c)

        Dim ExportType As String = sl(ExportPOIFileDialog.FilterIndex * 2 - 1)

        Dim MBoxResult As MsgBoxResult

        ' The Excel writer works on a workbook that already exists, so a missing file is refused
        ' rather than created.
        If ExportType.ToLower.Contains(".xls") Then
            If Not IO.File.Exists(ExportPOIFileDialog.FileName) Then
                MsgBox(RM.GetString(("MainExplorer_POIExportXlsFileMustExist")), MsgBoxStyle.Information)
                e.Cancel = True
            End If
        Else
            ' Other formats are overwritten only after the user confirms; answering No keeps the
            ' dialog open.
            If IO.File.Exists(ExportPOIFileDialog.FileName) Then
                MBoxResult = MsgBox(String.Format(RM.GetString(("MainExplorer_POIExportAskForOverwrite")), ExportPOIFileDialog.FileName), MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If MBoxResult = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

#Region "KML"

    ''' <summary>
    ''' Writes the whole folder tree in one pass and saves it. Write errors propagate to
    ''' ExportFile's Catch, so this returns True only after a completed save.
    ''' </summary>
    Private Function ExportToKMLFile(ByVal oFolder As POIFolder, ByVal FileName As String) As Boolean

        Dim oKMLDocument As New KMLDocument

        SetStatus(RM.GetString("MainExplorer_Exporting"))
        oKMLDocument.AddFolder(oFolder, Nothing, False)
        oKMLDocument.Save(FileName)

        Return True

    End Function

#End Region

#Region "GPX"

    ''' <summary>
    ''' Same pattern as the KML export: add the tree, save, return True; failures surface as
    ''' exceptions.
    ''' </summary>
    Private Function ExportToGPXFile(ByVal oFolder As POIFolder, ByVal FileName As String) As Boolean

        Dim oGPXdocument As New GPXDocument

        SetStatus(RM.GetString("MainExplorer_Exporting"))
        oGPXdocument.AddFolder(oFolder)
        oGPXdocument.Save(FileName)

        Return True
    End Function

#End Region

#Region "CSV"

    ''' <summary>
    ''' The header row is added before the folder rows. The True flag is passed through to
    ''' CSVDocument.AddFolder.
    ''' </summary>
    Private Function ExportToCSVFile(ByVal oFolder As POIFolder, ByVal FileName As String) As Boolean

        Dim oCSVdocument As New CSVDocument(Me)

        SetStatus(RM.GetString("MainExplorer_Exporting"))
        oCSVdocument.AddExportHeader()
        oCSVdocument.AddFolder(oFolder, True)
        oCSVdocument.Save(FileName)

        Return True

    End Function

#End Region

#Region "XLS"

    ''' <summary>
    ''' Hands the target file and folder tree to a modal Excel dialog that does the writing. Cancel
    ''' closes its database and returns False.
    ''' </summary>
    Private Function ExportToXLSFile(ByVal oFolder As POIFolder, ByVal FileName As String) As Boolean

        Dim xlsExport As New ExcelExportDlg(Me, FileName)

        Try
            xlsExport.AddFolder(oFolder)

            xlsExport.ShowDialog(Me)

            If xlsExport.DialogResult = Windows.Forms.DialogResult.Cancel Then
                xlsExport.CloseDB()
                Return False
            End If

            ' On success the dialog reference is just dropped; CloseDB is called only on cancel or
            ' error.
            xlsExport = Nothing

            Return True

        Catch ex As Exception
            MsgBox(String.Format(RM.GetString("MainExplorer_POIExportError"), FileName) + ex.Message, MsgBoxStyle.Critical)
            xlsExport.CloseDB()
        End Try

    End Function

#End Region

#End Region

#Region "ActiveSync"

    ''' <summary>
    ''' Copies the database to iGOBackupDir under a name stamped with the current time down to the
    ''' second. With Report False it stays silent on success, so callers can chain it.
    ''' </summary>
    Private Function BackupiGO(ByVal iGODbFileName As String, ByVal Report As Boolean) As Boolean

        Dim CurrentDate As Date = Now
        ' Month, day, hour, minute and second are padded to two digits by {n:00}, so month 3
        ' becomes "03" and names sort by time.
        Dim BackupFileName As String = String.Format("{0}iGO.{1}{2:00}{3:00}{4:00}{5:00}{6:00}.db", iGOBackupDir, CurrentDate.Year, CurrentDate.Month, CurrentDate.Day, CurrentDate.Hour, CurrentDate.Minute, CurrentDate.Second)
        Try
            ' File.Copy is called without overwrite, so a second backup in the same second throws
            ' and is reported as a backup error.
            File.Copy(iGODbFileName, BackupFileName)
            If Report Then
                MsgBox(String.Format(RM.GetString("MainExplorer_BackupSucceed"), BackupFileName), MsgBoxStyle.Information)
                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
            End If

        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_BackupError"))
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Device export in strict order: load, backup, export into the file, save to the device. Any
    ''' failing step returns False before the later steps run.
    ''' </summary>
    Private Function ExportiGO(ByVal Manual As Boolean) As Boolean

        Dim iGODbFileName As String = iGOSyncDir & "igo.db"

        SetStatus(RM.GetString("MainExplorer_ExportingiGO"))

        Try
            ' A load failure stops everything before the backup or any change to the file.
            ActiveSync.LoadDatabase(iGODbFileName)
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_ActiveSyncDBLoadError"))
            Return False
        End Try

        ' Backup igo.db
        If Not BackupiGO(iGODbFileName, False) Then
            Return False
        End If

        Try
            'Setting up the iGO database manager
            iGOManager = New iGODBManager(Me)
        Catch
            Return False
        End Try

        If IsNothing(iGOManager) = False Then

            Try
                'Export database
                iGOManager.Export(iGODbFileName)
            Catch ex As Exception
                EnableMenuItems()
                ShowError(RM.GetString("MainExplorer_ExportError"))
                Return False
            End Try

            Try
                ' The file at iGODbFileName has already been changed by Export at this point. This
                ' step hands it to ActiveSync.SaveDatabase.
                ActiveSync.SaveDatabase(iGODbFileName)
            Catch ex As Exception
                EnableMenuItems()
                ShowError(RM.GetString("MainExplorer_ActiveSyncDBSaveError"))
                Return False
            End Try

            If Manual Then
                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
                MsgBox(RM.GetString("MainExplorer_ExportSucceed"), MsgBoxStyle.Information)
            Else
                SetStatus(RM.GetString("MainExplorer_AutoExportSucceed"))
            End If

            EnableMenuItems()
            Return True

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Saves the in-memory data into an existing .db file the user picks, by default the file
    ''' imported last.
    ''' </summary>
    Private Function ExportiGOToFile(ByVal Manual As Boolean) As Boolean

        Dim SaveFileDlg As SaveFileDialog = New SaveFileDialog

        If OfflineIGODBFileName <> "" Then
            SaveFileDlg.InitialDirectory = Path.GetDirectoryName(OfflineIGODBFileName)
            SaveFileDlg.FileName = OfflineIGODBFileName
        Else
            SaveFileDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        SaveFileDlg.Filter = RM.GetString("MainExplorer_iGODBFileFilter")
        SaveFileDlg.Title = RM.GetString("MainExplorer_ExportiGODBFileDlgTitle")
        SaveFileDlg.DefaultExt = "db"
        ' With CheckFileExists set, only existing files can be chosen, because Export writes into
        ' a database that is already there.
        SaveFileDlg.CheckFileExists = True
        SaveFileDlg.OverwritePrompt = False
        SaveFileDlg.CreatePrompt = False

        Dim DialogResult As DialogResult = SaveFileDlg.ShowDialog(Me)

        If DialogResult <> Windows.Forms.DialogResult.OK Then Return False

        If SaveFileDlg.FileName = "" Then Return False

        LastOpenFilePath = Path.GetDirectoryName(SaveFileDlg.FileName)

        Dim iGODbFileName As String = SaveFileDlg.FileName

        SetStatus(RM.GetString("MainExplorer_ExportingiGO"))

        Try
            iGOManager = New iGODBManager(Me)
        Catch
            Return False
        End Try

        If IsNothing(iGOManager) = False Then


            Try
                'Export database
                iGOManager.Export(iGODbFileName)
                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
                MsgBox(String.Format(RM.GetString("MainExplorer_ExportFileSucceed"), iGODbFileName), MsgBoxStyle.Information)
            Catch ex As Exception
                EnableMenuItems()
                SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
                ShowError(RM.GetString("MainExplorer_ExportError"))
                Return False
            End Try
        End If

        EnableMenuItems()
        Return True

    End Function

    ''' <summary>
    ''' Export runs only when the import succeeded, so a failed read never leads to writing back
    ''' over the device data.
    ''' </summary>
    Private Sub AutoSync()

        If ImportiGO(False) Then
            ExportiGO(False)
        End If

    End Sub


#End Region

    Private Sub ShowOptionsDialog()

        Dim Options As New OptionsDialog(Me)
        Options.ShowDialog(Me)
        ' A database folder chosen while no navigator was found is looked at at once.
        If Not IsNothing(ActiveSync) AndAlso ActiveSync.State = ActiveSyncConnection.ConnectionStates.iGONotFound Then ActiveSync.OnConnected()

    End Sub

#Region "ActiveSync connection events management"

    ''' <summary>
    ''' Connection events may come from a worker thread. Invoke runs the handler on the form's
    ''' thread and waits for it, so controls are only touched from that thread.
    ''' </summary>
    Private Sub MarshalOnActiveSyncStateChange(ByVal NewState As ActiveSyncConnection.ConnectionStates)

        If Me.InvokeRequired Then
            Dim d As New DelegateOnActiveSyncStateChange(AddressOf OnActiveSyncStateChange)
            Me.Invoke(d, New Object() {NewState})
        Else
            OnActiveSyncStateChange(NewState)
        End If

    End Sub


    ''' <summary>
    ''' Maps each connection state to a status text and an image list index. Disconnecting shows the
    ''' same text as Disconnected, and states with no case get empty text and image 0.
    ''' </summary>
    Private Sub OnActiveSyncStateChange(ByVal Newstate As ActiveSyncConnection.ConnectionStates)

        Dim ActiveSyncImage As Image
        Dim ActiveSyncText As String

        Select Case Newstate

            Case ActiveSyncConnection.ConnectionStates.NotConnected
                ActiveSyncText = RM.GetString("ActiveSync_NotConnected")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case ActiveSyncConnection.ConnectionStates.Connected
                ActiveSyncText = RM.GetString("ActiveSync_Connected")
                ActiveSyncImage = ActiveSyncImageList.Images(1)
            Case ActiveSyncConnection.ConnectionStates.Connecting
                ActiveSyncText = RM.GetString("ActiveSync_Connecting")
                ActiveSyncImage = ActiveSyncImageList.Images(3)
            Case ActiveSyncConnection.ConnectionStates.Disconnected
                ActiveSyncText = RM.GetString("ActiveSync_Disconnected")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case ActiveSyncConnection.ConnectionStates.Disconnecting
                ActiveSyncText = RM.GetString("ActiveSync_Disconnected")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case ActiveSyncConnection.ConnectionStates.ErrorState
                ActiveSyncText = RM.GetString("ActiveSync_Error")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case ActiveSyncConnection.ConnectionStates.iGOFound
                ActiveSyncText = RM.GetString("ActiveSync_iGOConnected")
                ActiveSyncImage = ActiveSyncImageList.Images(2)
            Case ActiveSyncConnection.ConnectionStates.iGONotFound
                ActiveSyncText = RM.GetString("ActiveSync_iGONotFound")
                ActiveSyncImage = ActiveSyncImageList.Images(1)
            Case ActiveSyncConnection.ConnectionStates.Inactive
                ActiveSyncText = RM.GetString("ActiveSync_Inactive")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case ActiveSyncConnection.ConnectionStates.Terminated
                ActiveSyncText = RM.GetString("ActiveSync_Terminated")
                ActiveSyncImage = ActiveSyncImageList.Images(0)
            Case Else
                ActiveSyncText = ""
                ActiveSyncImage = ActiveSyncImageList.Images(0)
        End Select

        SetActiveSyncStatus(ActiveSyncText)
        ActiveSyncStatusLabel.Image = ActiveSyncImage

    End Sub


    ''' <summary>
    ''' Same thread marshalling as the state handler, for the connected event.
    ''' </summary>
    Private Sub MarshalOnActiveSyncConnected()

        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf OnActiveSyncConnected))
        Else
            OnActiveSyncConnected()
        End If

    End Sub

    Private Sub OnActiveSyncConnected()

        ' Auto sync runs only when the AutoSync setting's text is exactly "1". Menus are enabled
        ' afterwards either way.
        If My.Settings("AutoSync").ToString = "1" Then AutoSync()
        EnableMenuItems()


    End Sub

    Private Sub MarshalOnActiveSyncDisconnected()

        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf OnActiveSyncDisconnected))
        Else
            OnActiveSyncDisconnected()
        End If

    End Sub

    ''' <summary>
    ''' Dropping the manager after disconnect stops later code from using a manager built for the
    ''' lost device.
    ''' </summary>
    Private Sub OnActiveSyncDisconnected()

        iGOManager = Nothing
        EnableMenuItems()

    End Sub

#End Region

    ''' <summary>
    ''' LoadDatabase is given the sync-folder path first, and the file at that path is then backed
    ''' up with a success report. A load failure ends the method before any backup.
    ''' </summary>
    Private Sub ManualBackup()

        Dim iGODbFileName As String = iGOSyncDir & "igo.db"
        SetStatus(RM.GetString("MainExplorer_BackingUpiGO"))

        Try
            ActiveSync.LoadDatabase(iGODbFileName)
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_ActiveSyncDBLoadError"))
            Return
        End Try

        BackupiGO(iGODbFileName, True)

    End Sub

    ''' <summary>
    ''' Checks the chosen file before anything is written: it must exist and open as an iGO database
    ''' with a non-empty tree. Then the user confirms, and the file is passed to
    ''' ActiveSync.SaveDatabase.
    ''' </summary>
    Private Sub RestoreDB()

        Dim RestoreDlg As New RestoreDialog(Me)
        If RestoreDlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        If Not IO.File.Exists(RestoreDlg.FileName) Then Exit Sub

        Dim iGOFile As iGODBDocument = Nothing
        Try
            iGOFile = New iGODBDocument(RestoreDlg.FileName)
            ' An empty tree counts as invalid, just like a file that fails to open.
            If iGOFile.GetTree.Count = 0 Then
                ShowError(RM.GetString("MainExplorer_RestoreDBInvalid"))
                Exit Sub
            Else
                iGOFile.Close()
            End If
        Catch ex As Exception
            ShowError(RM.GetString("MainExplorer_RestoreDBInvalid"))
            Exit Sub
        Finally
            ' A refused file is closed too; Close does nothing on a closed one.
            If Not IsNothing(iGOFile) Then iGOFile.Close()
        End Try

        ' Confirmation comes only after validation, so the user is never asked about a file that
        ' would be refused.
        Dim answer As Integer = MsgBox(RM.GetString("MainExplorer_RestoreDBConfirm"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
        If answer <> MsgBoxResult.Yes Then Exit Sub

        SetStatus(RM.GetString("MainExplorer_RestoringiGO"))

        Try
            ActiveSync.SaveDatabase(RestoreDlg.FileName)
        Catch ex As Exception
            EnableMenuItems()
            ShowError(RM.GetString("MainExplorer_RestoreDBFailed"))
            Exit Sub
        End Try

        MsgBox(RM.GetString("MainExplorer_RestoreDBSucceed"), MsgBoxStyle.Information)
        SetStatus(RM.GetString("MainExplorer_DefaultStatus"))

    End Sub

#Region "Others"

    ''' <summary>
    ''' With one item selected, the dialog starts on that item's icon. With several, it keeps its
    ''' own starting value. The chosen index is applied to every selected item.
    ''' </summary>
    Private Sub SetIcon()

        If ListView.SelectedIndices.Count < 1 Then Exit Sub

        Dim IconSelectionForm As New IconSelectionDialog(Me)
        If ListView.SelectedIndices.Count = 1 Then
            ' Tag is typed Object, so i_Icon is resolved at run time and needs a tag that exposes
            ' that member.
            IconSelectionForm.IconIndex = ListView.SelectedItems(0).Tag.i_Icon
        End If
        If IconSelectionForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            For Each item As ListViewItem In ListView.SelectedItems
                item.Tag.i_Icon = IconSelectionForm.IconIndex
            Next

            ' The list is refreshed so the new icons show.
            RefreshListView()

        End If

    End Sub

#End Region


End Class
