' Exports chosen GPS tracks to a GPX file, asks whether to save the project before exit, and
' copies and pastes POI folders or selected POIs. A copy puts two formats in one clipboard entry:
' CSV text for other programs, and a GUID that keys the real object in the ClipboardObjects
' dictionary. A paste reads the GUID back and looks the object up in that dictionary. Folders are
' pasted under the selected tree node. Copied POIs are cloned into the folder behind the selected
' node.
Partial Public Class MainExplorer
    Inherits System.Windows.Forms.Form

    'Definitions
    Public Delegate Sub DelegateOnActiveSyncStateChange(ByVal Newstate As ActiveSyncConnection.ConnectionStates)

    'Variables



    'Methodes
    Private Sub SaveTracks()
        ' Stays empty when there is no device connection and no offline database name, so the
        ' dialog then gets an empty path.
        Dim sGPXFilePath As String = ""
        If ActiveSync.IsConnected() Then
            Try
                ' When a device is connected, the database is loaded from the sync directory. The
                ' dialog is still given an empty string below, so this path is only used for the
                ' load.
                sGPXFilePath = iGOSyncDir & "igo.db"
                SetStatus(RM.GetString("MainExplorer_LoadingTracks"))
                ActiveSync.LoadDatabase(sGPXFilePath)

            Catch ex As Exception
                ' A failed load ends the export before any dialog is shown.
                ShowError(RM.GetString("MainExplorer_ActiveSyncDBLoadError"))
                Exit Sub
            End Try
        ElseIf OfflineIGODBFileName <> "" Then
            sGPXFilePath = OfflineIGODBFileName
        End If
        SetStatus(RM.GetString("MainExplorer_DefaultStatus"))

        Dim dSelectLogs As New TracksDialog(Me)
        If ActiveSync.IsConnected() Then
            dSelectLogs.SetFile("")
        Else
            dSelectLogs.SetFile(sGPXFilePath)
        End If


        If dSelectLogs.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub


        If dSelectLogs.SelectedTracks.Count < 1 Then
            MsgBox(RM.GetString("MainExplorer_NoTracksSelected"), MsgBoxStyle.Information)
            Exit Sub
        End If

        SetStatus(RM.GetString("MainExplorer_SavingTracks"))


        ' Keeps the user's culture so it can be put back. The culture is restored on the cancel
        ' path and in the Finally block, which covers every exit after this point.
        Dim CultInfo As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Invariant culture stays in force while the GPX is built and saved, so culture-dependent
        ' formatting done there does not follow the user's locale.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture

        Dim gpxOutput As New GPXDocument()
        ' SelectedTracks holds indices into the dialog's pTracks list, not the tracks themselves.
        For Each iTrack As Integer In dSelectLogs.SelectedTracks
            gpxOutput.AddTrack(dSelectLogs.pTracks.Item(iTrack))
        Next


        Dim sdFileSave As New SaveFileDialog()

        sdFileSave.InitialDirectory = LastOpenFilePath
        sdFileSave.Filter = RM.GetString("MainExplorer_SaveTrackFilter")
        sdFileSave.Title = RM.GetString("MainExplorer_SaveTrackTitle")
        sdFileSave.DefaultExt = ".gpx"
        sdFileSave.OverwritePrompt = True

        ' Cancelling the save dialog must undo the culture switch here, because the Finally below
        ' is not reached on this path.
        If sdFileSave.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
            Threading.Thread.CurrentThread.CurrentCulture = CultInfo
            Exit Sub
        End If

        Try
            gpxOutput.Save(sdFileSave.FileName)
            MsgBox(String.Format(RM.GetString("MainExplorer_SaveTrackSucceed"), sdFileSave.FileName), MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(RM.GetString("MainExplorer_SaveTrackError"), MsgBoxStyle.Information)
        Finally
            SetStatus(RM.GetString("MainExplorer_DefaultStatus"))
            Threading.Thread.CurrentThread.CurrentCulture = CultInfo
        End Try


    End Sub

    ''' <summary>
    ''' Returns True to mean "cancel the exit". For example, Yes runs SaveProjectAs and then returns
    ''' False. No returns False without saving. An unchanged project skips the prompt and returns
    ''' False.
    ''' </summary>
    Private Function SaveProjectBeforeExit() As Boolean
        Dim MsgBoxResult As MsgBoxResult

        If ProjectChanged Then
            MsgBoxResult = MsgBox(RM.GetString("MainExplorer_SaveBeforeExit"), MsgBoxStyle.Exclamation Or vbYesNoCancel)

            If MsgBoxResult = vbCancel Then
                Return True
            ElseIf MsgBoxResult = vbYes Then
                SaveProjectAs()
            End If
        End If
        Return False
    End Function

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' The shared Copy item copies the tree folder when the tree has focus, otherwise the
        ' selected list items.
        CopyToClipBoard(TreeView.Focused)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        PasteFromClipboard()
    End Sub

    Private Sub CopyLVCxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyLVCxToolStripMenuItem.Click
        CopyToClipBoard(False)
    End Sub

    Private Sub PasteLVCxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteLVCxToolStripMenuItem.Click
        PasteFromClipboard()
    End Sub

    Private Sub CopyCxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyCxToolStripMenuItem.Click
        CopyToClipBoard(True)
    End Sub

    Private Sub PasteCxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteCxToolStripMenuItem.Click
        PasteFromClipboard()
    End Sub

#Region " Copy / Paste "
    ''' <summary>
    ''' CopyTree chooses the selected tree folder (True) or the selected list view items (False).
    ''' With no selection, nothing is copied and the menus are not refreshed.
    ''' </summary>
    Private Sub CopyToClipBoard(ByVal CopyTree As Boolean)
        Dim CSVOut As New CSVDocument(Me)
        Dim oClipBoardData As New System.Windows.Forms.DataObject()

        If CopyTree Then
            If IsNothing(Me.TreeView.SelectedNode) Then Exit Sub

            'Exporting the tree is easy
            Dim oCopyFolder As POIFolder = ParseFolderForExport(Me.TreeView.SelectedNode)
            CSVOut.AddFolder(oCopyFolder, False)

            ' Both formats go into the same DataObject, so outside programs see the CSV text while
            ' this window pastes by GUID.
            oClipBoardData.SetText(CSVOut.GetContent, TextDataFormat.UnicodeText)
            oClipBoardData.SetData("iGOPOIExplorer.CopyPasteFolderGUID", AddFolderToClipboard(oCopyFolder))

            My.Computer.Clipboard.SetDataObject(oClipBoardData)
        Else
            'Exporting the List view is a little more bit complicated
            'No need for complex parsing. Just create a folder called "" and add all POIs
            If ListView.SelectedIndices.Count = 0 Then Exit Sub

            ' The nameless folder exists only to produce CSV. The clipboard entry stores the bare
            ' POIs collection, which is why paste handles POIs separately from folders.
            Dim oCopyPOIs As New POIs
            For Each oItem As Windows.Forms.ListViewItem In Me.ListView.SelectedItems
                ' Each list item's Tag must hold a POI for this cast to succeed.
                oCopyPOIs.Add(CType(oItem.Tag, POI))
            Next
            Dim oCopyFolder As New POIFolder
            oCopyFolder.Name = ""
            oCopyFolder.POIs = oCopyPOIs
            CSVOut.AddFolder(oCopyFolder, False)

            oClipBoardData.SetText(CSVOut.GetContent, TextDataFormat.UnicodeText)
            oClipBoardData.SetData("iGOPOIExplorer.CopyPastePOIsGUID", AddPOIsToClipboard(oCopyPOIs))

            My.Computer.Clipboard.SetDataObject(oClipBoardData)
        End If

        ' Runs only after a copy has actually been placed on the clipboard.
        EnableMenuItems()
    End Sub

    ''' <summary>
    ''' Returns False in every case, so a plain text paste ends without adding anything.
    ''' </summary>
    Private Function PreCheckClipboardText() As Boolean
        If Not My.Computer.Clipboard.ContainsText Then Return False

        Return False
    End Function

    Private Sub PasteFromClipboard()
        Dim gGUID As Guid
        ' The folder format is checked first. Each copy sets only one of the two GUID formats.
        If My.Computer.Clipboard.ContainsData("iGOPOIExplorer.CopyPasteFolderGUID") Then

            gGUID = CType(My.Computer.Clipboard.GetData("iGOPOIExplorer.CopyPasteFolderGUID"), Guid)
            ' A GUID missing from ClipboardObjects gives Nothing, and the method then ends without
            ' changing the project.
            Dim FolderToAdd As POIFolder = CType(Me.GetObjectFromClipboard(gGUID), POIFolder)

            If Not IsNothing(FolderToAdd) Then
                Me.LoadFolder(FolderToAdd, Me.TreeView.SelectedNode, False)
                Me.ProjectChanged = True
                If Not IsNothing(Me.TreeView.SelectedNode) Then Me.TreeView.SelectedNode.Expand()

                Exit Sub
            End If
        ElseIf My.Computer.Clipboard.ContainsData("iGOPOIExplorer.CopyPastePOIsGUID") Then
            gGUID = CType(My.Computer.Clipboard.GetData("iGOPOIExplorer.CopyPastePOIsGUID"), Guid)
            Dim POIsToAdd As POIs = CType(GetObjectFromClipboard(gGUID), POIs)

            If Not IsNothing(POIsToAdd) Then

                ' Pasting POIs needs a selected tree node. Its Tag is the GUID key of the target
                ' folder in TreeFolders.
                If Not IsNothing(Me.TreeView.SelectedNode) Then
                    gGUID = CType(Me.TreeView.SelectedNode.Tag, Guid)
                    Dim TargetFolder As POIFolder = CType(TreeFolders.Item(gGUID), POIFolder)
                    For Each CopyPOI As POI In POIsToAdd
                        ' Each POI is added through Clone rather than as the stored instance. The
                        ' stored collection stays in ClipboardObjects, so the same copy can be
                        ' pasted more than once.
                        TargetFolder.POIs.Add(CopyPOI.Clone)
                    Next
                    Me.ProjectChanged = True
                    ' Reloads the list so the pasted POIs appear at once.
                    Me.LoadListView()
                End If

                Exit Sub
            End If
        Else
            'General pasting of text
            If Not PreCheckClipboardText() Then
                Exit Sub
            End If
        End If
    End Sub
#End Region

#Region " Clipboard Handling "
    Private Function AddFolderToClipboard(ByVal oFolder As POIFolder) As Guid
        ' A fresh GUID is made for every copy. Earlier entries are not cleared here, so the
        ' dictionary keeps them until RemoveObjectFromClipboard takes them out.
        Dim gGUID As Guid = Guid.NewGuid

        If Me.ClipboardObjects.ContainsKey(gGUID) Then Me.ClipboardObjects.Remove(gGUID)
        Me.ClipboardObjects.Add(gGUID, oFolder)

        Return gGUID
    End Function

    Private Function AddPOIsToClipboard(ByVal oPOIs As POIs) As Guid
        Dim gGUID As Guid = Guid.NewGuid

        If Me.ClipboardObjects.ContainsKey(gGUID) Then Me.ClipboardObjects.Remove(gGUID)
        Me.ClipboardObjects.Add(gGUID, oPOIs)

        Return gGUID
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown GUID, which the paste code treats as "nothing to paste".
    ''' </summary>
    Private Function GetObjectFromClipboard(ByVal gGUID As Guid) As Object
        If Me.ClipboardObjects.ContainsKey(gGUID) Then
            Return Me.ClipboardObjects.Item(gGUID)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Like GetObjectFromClipboard, but also deletes the entry, so a second call with the same GUID
    ''' returns Nothing.
    ''' </summary>
    Private Function RemoveObjectFromClipboard(ByVal gGUID As Guid) As Object
        If Me.ClipboardObjects.ContainsKey(gGUID) Then
            Dim retVal As Object = Me.ClipboardObjects.Item(gGUID)
            Me.ClipboardObjects.Remove(gGUID)
            Return retVal
        Else
            Return Nothing
        End If
    End Function
#End Region

End Class
