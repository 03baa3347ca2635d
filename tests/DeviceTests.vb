Imports System.IO
Imports System.Data.SQLite

''' <summary>
''' The navigator's database, from a file and from the device (the stand-in's device folder): the
''' jobs of the File and Tools menus, the connection events, and the rules they rest on.
''' </summary>
Public Class DeviceTests

#Region "Databases and the device"

    ''' <summary>
    ''' Climbs four folders up from the test binaries' folder to reach the schema file kept under
    ''' stubs.
    ''' </summary>
    Private Shared ReadOnly Schema As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/OpenNETCF.Desktop.Communication/iGO.sql")

    ''' <summary>
    ''' Makes a navigator database from the stand-in's schema, with the folders and their POIs as
    ''' the program packs them, and a track "Walk" recorded at 2008-01-10 21:20:00 and 21:30:00 UTC.
    ''' </summary>
    Public Shared Function MakeDb(ByVal FileName As String, ByVal ParamArray Folders() As POIFolder) As String
        ' The parent folder may not exist yet, as with DeviceDb after NoDevice has removed the
        ' whole device folder.
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        ' The schema runs on an empty file only, so any earlier database under this name goes
        ' first.
        File.Delete(FileName)
        Using C As New SQLiteConnection("Data Source=" & FileName)
            C.Open()
            ' The whole schema file runs as one command text.
            Using Cmd As New SQLiteCommand(File.ReadAllText(Schema), C)
                Cmd.ExecuteNonQuery()
            End Using
            ' Row numbers the POI rows across all folders, so their IDs stay unique in
            ' WPOILABEL_V1.
            Dim Row As Integer = 1
            For i As Integer = 0 To Folders.Length - 1
                ' Folder rows get IDs from 1, while the POIs written below store the folder's
                ' index from 0 in i_idx_group: the folder with ID 1 holds the POIs with
                ' i_idx_group 0.
                Insert(C, "WPOIGLOUP_V1", i + 1, Nothing, Folders(i).Pack)
                For Each P As POI In Folders(i).POIs
                    ' This writes into the caller's POI objects, which is why TwoFolders builds
                    ' fresh ones on each call.
                    P.i_idx_group = i
                    Insert(C, "WPOILABEL_V1", Row, Nothing, P.Pack)
                    Row += 1
                Next
            Next
            Dim Hdr As New MemoryStream, Data As New MemoryStream
            Using W As New BinaryWriter(Hdr)
                ' The header is twenty zero bytes, the Int32 4 and the UTF-16 bytes of "Walk",
                ' which GetTracks reads back as the track's name.
                W.Write(New Byte(19) {}) : W.Write(4) : W.Write(Text.Encoding.Unicode.GetBytes("Walk"))
            End Using
            Using W As New BinaryWriter(Data)
                ' Each point is an Int32 stamp, then longitude and latitude scaled by 2^23; for
                ' example 47.5 × 8388608 = 398458880. The two stamps differ by 600, the ten
                ' minutes between the two times the track test asserts.
                W.Write(1200000000) : W.Write(CInt(19.04 * 2 ^ 23)) : W.Write(CInt(47.49 * 2 ^ 23))
                W.Write(1200000600) : W.Write(CInt(19.05 * 2 ^ 23)) : W.Write(CInt(47.5 * 2 ^ 23))
            End Using
            ' Only the track row carries a header blob; folder and POI rows store NULL there.
            Insert(C, "TRACKS_V1", 1, Hdr.ToArray, Data.ToArray)
        End Using
        Return FileName
    End Function

    Private Shared Sub Insert(ByVal C As SQLiteConnection, ByVal Table As String, ByVal ID As Integer, ByVal Hdr As Byte(), ByVal Data As Byte())
        ' Table is spliced into the SQL because table names can't be parameters; the callers here
        ' pass only the three table names used in MakeDb.
        Using Cmd As New SQLiteCommand("INSERT INTO " & Table & " (ID, F1, F2, HDR, DATA) VALUES (@ID, 0, 0, @HDR, @DATA)", C)
            Cmd.Parameters.AddWithValue("@ID", ID)
            ' Nothing becomes DBNull so the HDR column stores SQL NULL.
            Cmd.Parameters.AddWithValue("@HDR", If(Hdr, CObj(DBNull.Value)))
            Cmd.Parameters.AddWithValue("@DATA", Data)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Folder(ByVal Name As String, ByVal ParamArray POIs() As POI) As POIFolder
        Dim F As New POIFolder With {.Name = Name}
        F.POIs.AddRange(POIs)
        Return F
    End Function

    ''' <summary>
    ''' Returns the same POI so a deleted one can be built inline.
    ''' </summary>
    Private Shared Function Deleted(ByVal P As POI) As POI
        P.SetDeleted()
        Return P
    End Function

    ''' <summary>Two folders; the POI "Old Ferry" is flagged deleted.</summary>
    Private Shared Function TwoFolders() As POIFolder()
        ' Built anew on each call, since MakeDb changes the POIs it writes.
        Return {Folder("Bridges", NewPOI("Chain Bridge", 19.0437, 47.4989, "Old"), Deleted(NewPOI("Old Ferry", 19.06, 47.48))),
                Folder("Hills", NewPOI("Gellert Hill", 19.047, 47.486, "View"))}
    End Function

    Private Shared Function Tree(ByVal FileName As String) As POIFolders
        ' The manager is made with no explorer, which is enough for reading a file's tree.
        Return New iGODBManager(Nothing).GetTree(FileName)
    End Function

    Private Shared ReadOnly Device As String = TempFile("device")
    ''' <summary>
    ''' Forward slashes because RAPI.LocalPath maps the device path "\My Documents\iGO 2006\iGO.db"
    ''' below the device folder with slashes.
    ''' </summary>
    Private Shared ReadOnly DeviceDb As String = Path.Combine(Device, "My Documents/iGO 2006/iGO.db")

    ''' <summary>Removes the device folder: no device is connected.</summary>
    Private Shared Sub NoDevice()
        ' Without the folder, DevicePresent is false and the ActiveSync poll reports Disconnect
        ' within about a second.
        If Directory.Exists(Device) Then Directory.Delete(Device, True)
    End Sub

    ''' <summary>
    ''' Points the stand-in at the device folder and connects MX to it as MainExplorer_Shown does,
    ''' with fresh sync and backup folders.
    ''' </summary>
    Private Shared Function Connect(ByVal MX As MainExplorer) As MainExplorer
        ' DeviceRoot reads this variable on every check, so the new value counts at once.
        Environment.SetEnvironmentVariable("RAPI_DEVICE_ROOT", Device)
        If MX.ActiveSync IsNot Nothing Then MX.ActiveSync.Close()
        ' The device folder in the program's form: backslashes, with one at the end.
        MX.iGODBFolder = "\My Documents\iGO 2006\"
        MX.iGOSyncDir = Fresh("sync")
        MX.iGOBackupDir = Fresh("backup")
        MX.ActiveSync = New ActiveSyncConnection(MX)
        ' ActiveSync only raises Active or Disconnect when presence changes from what it saw when
        ' built, so the state the new connection starts in is handed to the handler by hand.
        CallPrivate(MX, "OnActiveSyncStateChange", MX.ActiveSync.State)
        Return MX
    End Function

    Private Shared Function Fresh(ByVal Name As String) As String
        Dim Dir As String = TempFile(Name)
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        Directory.CreateDirectory(Dir)
        ' Returned with a trailing slash, the form iGOSyncDir and iGOBackupDir take here.
        Return Dir & "/"
    End Function

    Private Shared Function BinOf(ByVal MX As MainExplorer) As POIFolder
        Return FolderOf(MX, MX.iGODBRecBinNode)
    End Function

    Private Shared Function Names(ByVal POIs As POIs) As String
        ' Lists the POIs in order as Name:Description, without the colon when the description is
        ' empty, for example "Chain Bridge:Old,Old Ferry".
        Return String.Join(",", POIs.Cast(Of POI).Select(Function(P) P.Name & If(P.Description = "", "", ":" & P.Description)))
    End Function

    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        ' Waits at most ten seconds; DoEvents lets the form handle its queued messages between
        ' checks, and the final Assert reports a timeout as a failure.
        Dim Until As Date = Now.AddSeconds(10)
        While Not Condition() And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.True(Condition())
    End Sub

#End Region

#Region "Modal windows"

    ''' <summary>Titles of the modal windows handled since the last OnModal.</summary>
    Private Seen As New List(Of String)
    ''' <summary>
    ''' Actions to run on the coming modal windows, one per window, in order.
    ''' </summary>
    Private Actions As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, also inside the message loop of a modal window
    ''' that the method under test shows, so it can act on that window while the CallPrivate call is
    ''' still blocked.
    ''' </summary>
    Private WithEvents ModalTimer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' The window acted on last; it may still be open on the next tick and must not take the next
    ''' action.
    ''' </summary>
    Private Handled As Form

    ''' <summary>Runs each action on the next modal window in turn (message box, dialog, file dialog).</summary>
    Private Sub OnModal(ByVal ParamArray Steps() As Action(Of Form))
        Seen.Clear()
        Actions = New Queue(Of Action(Of Form))(Steps)
        ModalTimer.Start()
    End Sub

    Private Sub ModalTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ModalTimer.Tick
        For Each F As Form In Application.OpenForms
            ' At most one new modal window is handled per tick.
            If F.Modal AndAlso F IsNot Handled AndAlso Actions.Count > 0 Then
                Handled = F
                Seen.Add(F.Text)
                Actions.Dequeue()(F)
                Exit For
            End If
        Next
        ' Once the queue is empty the timer stops; tests that queue actions which may never be
        ' used stop it themselves.
        If Actions.Count = 0 Then ModalTimer.Stop()
    End Sub

    ''' <summary>
    ''' Searches depth-first through all nested controls, not only direct children.
    ''' </summary>
    Private Shared Function All(Of T As Control)(ByVal Parent As Control) As List(Of T)
        Dim Found As New List(Of T)
        For Each C As Control In Parent.Controls
            If TypeOf C Is T Then Found.Add(C)
            Found.AddRange(All(Of T)(C))
        Next
        Return Found
    End Function

    Private Shared Function Click(ByVal Text As String) As Action(Of Form)
        ' Strips the ampersand of a mnemonic before comparing; First throws when no button bears
        ' the text.
        Return Sub(F) All(Of Button)(F).First(Function(B) B.Text.Replace("&", "") = Text).PerformClick()
    End Function

    ''' <summary>Types a full path into a file dialog's file name box and confirms it.</summary>
    Private Shared Function Choose(ByVal FileName As String) As Action(Of Form)
        Return Sub(F)
                   ' The file dialog must be a form in Application.OpenForms whose DropDown combo
                   ' box is the file name box.
                   All(Of ComboBox)(F).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                   ' Accepts either caption, so one helper serves both open and save dialogs.
                   All(Of Button)(F).First(Function(B) B.Text = "Open" Or B.Text = "Save").PerformClick()
               End Sub
    End Function

#End Region

#Region "Rules"

    <Fact>
    Public Sub FolderAndPOIBlobsKeepTheirFieldsAndTheDeletedFlag()
        Dim F As New POIFolder With {.Name = "AB", .i_Icon = 3}
        ' Bit 2 of i_flags marks a folder deleted.
        F.i_flags = F.i_flags Or 2
        Dim Blob() As Byte = F.Pack
        ' The packed blob is padded to a multiple of four bytes, and its first Int32 holds its own
        ' length.
        Assert.Equal(0, Blob.Length Mod 4)
        Assert.Equal(Blob.Length, BitConverter.ToInt32(Blob, 0))
        Dim F2 As New POIFolder
        F2.Unpack(Blob)
        Assert.Equal("AB", F2.Name)
        Assert.Equal(3S, F2.i_Icon)
        Assert.True(F2.DeletedFlag)
        Assert.False(New POIFolder().DeletedFlag)

        ' A negative latitude checks that the sign survives the round trip.
        Dim P As POI = Deleted(NewPOI("Chain Bridge", 19.0437, -47.4989, "Old"))
        P.i_Icon = 5
        Dim P2 As New POI
        P2.Unpack(P.Pack)
        Assert.Equal("Chain Bridge", P2.Name)
        Assert.Equal("Old", P2.Description)
        Assert.Equal(19.0437, P2.Lon, 6)
        Assert.Equal(-47.4989, P2.Lat, 6)
        Assert.Equal(5, P2.i_Icon)
        Assert.True(P2.DeletedFlag)
        ' A POI made without a description or the deleted flag unpacks with an empty description
        ' and no flag.
        Dim P3 As New POI
        P3.Unpack(NewPOI("X", 1, 2).Pack)
        Assert.Equal("X", P3.Name)
        Assert.Equal("", P3.Description)
        Assert.False(P3.DeletedFlag)
    End Sub

    <Fact>
    Public Sub TrackRowsGiveTheirNameAndTimedPoints()
        ' MakeDb writes exactly one track, so index 0 is "Walk".
        Dim T As Track = New iGODBManager(Nothing).GetTracks(MakeDb(TempFile("tracks.db")))(0)
        Assert.Equal("Walk", T.Name)
        Assert.Equal(2, T.Points.Count)
        ' Times come back as UTC, and TimeStr renders them with a trailing Z.
        Assert.Equal(New Date(2008, 1, 10, 21, 20, 0, DateTimeKind.Utc), T.Points(0).Time)
        Assert.Equal("2008-01-10T21:30:00Z", T.Points(1).TimeStr)
        Assert.Equal(19.05, T.Points(1).Lon, 6)
        Assert.Equal(47.49, T.Points(0).Lat, 6)
        ' MinTime and MaxTime are the earliest and latest point times.
        Assert.Equal(T.Points(0).Time, T.MinTime)
        Assert.Equal(T.Points(1).Time, T.MaxTime)
    End Sub

    <Fact>
    Public Sub AChangedPOIAsksAndEachAnswerDoesWhatItSays()
        Dim MX As MainExplorer = NewMainExplorer()
        ' Each description gets its own database file, so every import reads a file holding just
        ' that version of "Chain Bridge".
        Dim Chain As Func(Of String, String) = Function(Description) MakeDb(TempFile(Description & ".db"), Folder("Bridges", NewPOI("Chain Bridge", 19.0437, 47.4989, Description)))
        Dim Import As Action(Of String) = Sub(Description) CallPrivate(MX, "ImportIGoDB", Chain(Description), False, False)
        Import("Old")
        Dim Bridges As POIFolder = FolderOf(MX, MX.iGODBFolderNode.Nodes("Bridges"))

        ' Answering "Keep the stored POI" leaves the stored description in place.
        OnModal(Click("Keep the stored POI"))
        Import("Closed")
        Assert.Equal("POI conflict in folder Bridges", String.Join("|", Seen))
        Assert.Equal("Chain Bridge:Old", Names(Bridges.POIs))
        ' "Take the incoming POI" replaces the stored one in place.
        OnModal(Click("Take the incoming POI"))
        Import("Closed")
        Assert.Equal("Chain Bridge:Closed", Names(Bridges.POIs))
        ' "Keep both POIs" appends the incoming one after the stored one.
        OnModal(Click("Keep both POIs"))
        Import("Renovated")
        Assert.Equal("Chain Bridge:Closed,Chain Bridge:Renovated", Names(Bridges.POIs))

        ' Both are stored now, so neither asks again; with Merge a changed POI is kept as a copy.
        OnModal(Click("Keep the stored POI"), Click("Keep the stored POI"), Click("Keep the stored POI"))
        Import("Renovated")
        Import("Closed")
        Try
            ' Merge is set inside Try and reset to Ask in Finally, so a failure cannot leave it
            ' set for later tests.
            Global.iGO_POI_Explorer.My.Settings.ConflictMethod = "Merge"
            Import("Gone")
        Finally
            Global.iGO_POI_Explorer.My.Settings.ConflictMethod = "Ask"
        End Try
        Assert.Empty(Seen)
        ' The three queued actions were never used, so the timer is stopped by hand.
        ModalTimer.Stop()
        Assert.Equal("Chain Bridge:Closed,Chain Bridge:Renovated,Chain Bridge:Gone", Names(Bridges.POIs))
    End Sub

    <Fact>
    Public Sub AnAnswerTickedForAllIsGivenForTheOtherConflictsOfTheImport()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Bridges As Func(Of String, String) = Function(Description) MakeDb(TempFile("both-" & Description & ".db"), Folder("Bridges", NewPOI("Chain Bridge", 19.0437, 47.4989, Description), NewPOI("Elisabeth Bridge", 19.05, 47.49, Description)))
        CallPrivate(MX, "ImportIGoDB", Bridges("Old"), False, False)
        ' Ticking the box makes the first answer count for the rest of this import, so the queued
        ' "Keep the stored POI" is never used, and the single entry in Seen and Elisabeth
        ' Bridge:Closed prove it.
        OnModal(Sub(F)
                    CType(F, ConflictDialog).AlwaysCheckBox.Checked = True
                    Click("Take the incoming POI")(F)
                End Sub, Click("Keep the stored POI"))
        CallPrivate(MX, "ImportIGoDB", Bridges("Closed"), False, False)
        ModalTimer.Stop()
        Assert.Single(Seen)
        Assert.Equal("Chain Bridge:Closed,Elisabeth Bridge:Closed", Names(FolderOf(MX, MX.iGODBFolderNode.Nodes("Bridges")).POIs))
    End Sub

    <Fact>
    Public Sub DeletedFoldersAndPOIsGoToTheBinOnceAndAreNotWrittenBack()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Gone As POIFolder = Folder("Gone", NewPOI("Lost", 18, 47))
        ' Bit 2 flags the whole folder deleted, so its POI "Lost" goes to the bin while the folder
        ' gets no node of its own.
        Gone.i_flags = Gone.i_flags Or 2
        Dim Db As String = MakeDb(TempFile("bin.db"), TwoFolders()(0), Gone)
        CallPrivate(MX, "ImportIGoDB", Db, False, False)
        ' The second import of the same file must not add the deleted POIs to the bin again.
        CallPrivate(MX, "ImportIGoDB", Db, False, False)
        ' The bin node comes last, after the imported folders.
        Assert.Equal({"Bridges", MX.iGODBRecBinNode.Text}, MX.iGODBFolderNode.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray())
        Assert.Equal("Chain Bridge:Old", Names(FolderOf(MX, MX.iGODBFolderNode.Nodes("Bridges")).POIs))
        Assert.Equal("Old Ferry,Lost", Names(BinOf(MX).POIs))

        ' Call is needed to run a method on a new object as a statement; exporting writes back
        ' neither the bin nor the deleted folder.
        Call New iGODBManager(MX).Export(Db)
        Dim Written As POIFolders = Tree(Db)
        Assert.Equal("Bridges", Written.Item(0).Name)
        Assert.Equal(1, Written.Count)
        Assert.Equal("Chain Bridge:Old", Names(Written.Item(0).POIs))
    End Sub

#End Region

#Region "Jobs"

    <Fact>
    Public Sub ImportFromADatabaseFile()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        Connect(MX)
        ' The file dialog gets the database, then OK closes the message that follows.
        OnModal(Choose(MakeDb(TempFile("in.db"), TwoFolders())), Click("OK"))
        Assert.True(CallPrivate(MX, "ImportIGOFromFile", True))
        Assert.Equal("Chain Bridge:Old", Names(FolderOf(MX, MX.iGODBFolderNode.Nodes("Bridges")).POIs))
        Assert.Equal("Gellert Hill:View", Names(FolderOf(MX, MX.iGODBFolderNode.Nodes("Hills")).POIs))
        Assert.Equal("Old Ferry", Names(BinOf(MX).POIs))

        OnModal(Choose(Write("not.db", "This is not a database.")), Click("OK"))
        Assert.False(CallPrivate(MX, "ImportIGOFromFile", True))
        ' The file dialog is Seen(0), so the error window must be the second one.
        Assert.Equal(MX.RM.GetString("MainExplorer_ErrorDialogTitle"), Seen(1))
    End Sub

    <Fact>
    Public Sub ExportToADatabaseFile()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        Connect(MX)
        AddFolder(MX, "Trip", MX.iGODBFolderNode, NewPOI("Castle", 19.034, 47.496, "Hill"))
        Dim Db As String = MakeDb(TempFile("out.db"), TwoFolders())
        OnModal(Choose(Db), Click("OK"))
        ' Exporting replaces the file's folders with the tree's only folder "Trip", while the
        ' track row survives.
        Assert.True(CallPrivate(MX, "ExportiGOToFile", True))
        Assert.Equal(1, Tree(Db).Count)
        Assert.Equal("Trip", Tree(Db).Item(0).Name)
        Assert.Equal("Castle:Hill", Names(Tree(Db).Item(0).POIs))
        Assert.Equal(1, New iGODBManager(MX).GetTracks(Db).Count)
    End Sub

    <Fact>
    Public Sub ImportFromTheDevice()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        ' The database is in place before Connect, so the connection starts with the navigator
        ' found.
        MakeDb(DeviceDb, TwoFolders())
        Connect(MX)
        OnModal(Click("OK"))
        Assert.True(CallPrivate(MX, "ImportiGO", True))
        ' Only the closing message appears, with no file dialog.
        Assert.Equal(1, Seen.Count)
        Assert.Equal("Chain Bridge:Old", Names(FolderOf(MX, MX.iGODBFolderNode.Nodes("Bridges")).POIs))
        Assert.Equal("Old Ferry", Names(BinOf(MX).POIs))
    End Sub

    <Fact>
    Public Sub ExportToTheDeviceLeavesABackup()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        MakeDb(DeviceDb, TwoFolders())
        Connect(MX)
        AddFolder(MX, "Trip", MX.iGODBFolderNode, NewPOI("Castle", 19.034, 47.496, "Hill"))
        OnModal(Click("OK"))
        Assert.True(CallPrivate(MX, "ExportiGO", True))
        Assert.Equal("Castle:Hill", Names(Tree(DeviceDb).Item(0).POIs))
        Dim Backup As String = Directory.GetFiles(MX.iGOBackupDir).Single()
        ' The backup is named iGO, a 14-digit stamp and .db, and holds the database as it was
        ' before the export.
        Assert.Matches("iGO\.\d{14}\.db$", Backup)
        Assert.Equal("Bridges", Tree(Backup).Item(0).Name)
    End Sub

    <Fact>
    Public Sub BackupAndRestore()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        MakeDb(DeviceDb, TwoFolders())
        Connect(MX)
        OnModal(Click("OK"))
        CallPrivate(MX, "ManualBackup")
        Dim Backup As String = Directory.GetFiles(MX.iGOBackupDir).Single()
        ' A manual backup is a byte-for-byte copy of the device database.
        Assert.Equal(File.ReadAllBytes(DeviceDb), File.ReadAllBytes(Backup))

        ' The device database is replaced, so a restore shows up as a change in its bytes.
        MakeDb(DeviceDb, Folder("Other"))
        Dim Other() As Byte = File.ReadAllBytes(DeviceDb)
        Dim NotDb As String = Write("not.db", "This is not a database.")
        OnModal(Sub(F)
                    CType(F, RestoreDialog).RestoreTextBox.Text = NotDb
                    Click("OK")(F)
                End Sub, Click("OK"))
        CallPrivate(MX, "RestoreDB")
        ' Restoring from a file that is not a database ends in an error window, the second one
        ' after the restore dialog, and leaves the device database as it was.
        Assert.Equal(MX.RM.GetString("MainExplorer_ErrorDialogTitle"), Seen(1))
        Assert.Equal(Other, File.ReadAllBytes(DeviceDb))

        OnModal(Sub(F)
                    CType(F, RestoreDialog).RestoreListBox.SelectedIndex = 0
                    Click("OK")(F)
                End Sub, Click("Yes"), Click("OK"))
        CallPrivate(MX, "RestoreDB")
        Assert.Equal(File.ReadAllBytes(Backup), File.ReadAllBytes(DeviceDb))
    End Sub

    <Fact>
    Public Sub SaveTracksFromTheDeviceOrAFile()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        ' A database with no folders still holds the "Walk" track.
        MakeDb(DeviceDb)
        Connect(MX)
        Dim Gpx As String = TempFile("walk.gpx")
        For Each FromDevice As Boolean In {True, False}
            If Not FromDevice Then
                NoDevice()
                Connect(MX)
                ' With no device, SaveTracks reads the file named in the private field
                ' OfflineIGODBFileName, set here by reflection.
                MX.GetType().GetField("OfflineIGODBFileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(MX, MakeDb(TempFile("tracks.db")))
            End If
            ' Deleting the GPX file first makes the asserts read only what this pass wrote.
            File.Delete(Gpx)
            OnModal(Sub(F)
                        CType(F, TracksDialog).TracksListbox.SetItemChecked(0, True)
                        Click("OK")(F)
                    End Sub, Choose(Gpx), Click("OK"))
            CallPrivate(MX, "SaveTracks")
            Dim Saved As String = File.ReadAllText(Gpx)
            Assert.Contains("<name>Walk</name>", Saved)
            Assert.Contains("<time>2008-01-10T21:20:00Z</time>", Saved)
            Assert.Contains("<time>2008-01-10T21:30:00Z</time>", Saved)
        Next
    End Sub

    <Fact>
    Public Sub ConnectingWithAutoSyncImportsAndExports()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        Connect(MX)
        ' With no device the Import item is disabled.
        Assert.False(MX.ImportIGoToolStripMenuItem.Enabled)
        ' The device comes with its database at once: made aside, then moved in place.
        Dim Coming As String = TempFile("coming")
        NoDevice()
        If Directory.Exists(Coming) Then Directory.Delete(Coming, True)
        ' Made aside and moved in with one step, so the poll never finds the device folder without
        ' its database.
        MakeDb(Path.Combine(Coming, "My Documents/iGO 2006/iGO.db"), TwoFolders())
        Try
            ' AutoSync is on before the device appears, so the connection handler imports, backs
            ' up and exports by itself.
            Global.iGO_POI_Explorer.My.Settings.AutoSync = "1"
            Directory.Move(Coming, Device)
            WaitFor(Function() MX.iGODBFolderNode.Nodes.ContainsKey("Bridges") And MX.BackupToolStripMenuItem.Enabled)
        Finally
            Global.iGO_POI_Explorer.My.Settings.AutoSync = "0"
        End Try
        Assert.Equal(MX.RM.GetString("ActiveSync_iGOConnected"), MX.ActiveSyncStatusLabel.Text)
        Assert.True(MX.ImportIGoToolStripMenuItem.Enabled)
        ' The export wrote the tree back without the bin, after a backup.
        Assert.Equal("Chain Bridge:Old", Names(Tree(DeviceDb).Item(0).POIs))
        Assert.Single(Directory.GetFiles(MX.iGOBackupDir))

        NoDevice()
        ' The next poll reports Disconnect, which disables the Import item.
        WaitFor(Function() Not MX.ImportIGoToolStripMenuItem.Enabled)
        Assert.Equal(MX.RM.GetString("ActiveSync_Disconnected"), MX.ActiveSyncStatusLabel.Text)
    End Sub

    <Fact>
    Public Sub OptionsBrowseTheDeviceFoldersAndFindTheNavigatorInTheChosenOne()
        Dim MX As MainExplorer = NewMainExplorer()
        NoDevice()
        Directory.CreateDirectory(Path.Combine(Device, "My Documents"))
        MakeDb(Path.Combine(Device, "Storage Card/Maps/iGO.db"))
        Connect(MX)
        ' The database is not in the default folder "\My Documents\iGO 2006\", so the navigator is
        ' not found.
        Assert.Equal(ActiveSyncConnection.ConnectionStates.iGONotFound, MX.ActiveSync.State)

        Dim Browser As New DeviceFolderBrowserDialog(MX, MX.iGODBFolder)
        Browser.Show()
        Application.DoEvents()
        Dim Root As TreeNode = Browser.FolderTree.Nodes(0)
        ' Sorted because the order of folder entries from the file system is not fixed.
        Assert.Equal({"My Documents", "Storage Card"}, Root.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).OrderBy(Function(S) S).ToArray())
        ' Expanding the node is what fills in its subfolder "Maps".
        Root.Nodes("Storage Card").Expand()
        Dim Maps As TreeNode = Root.Nodes("Storage Card").Nodes("Maps")
        ' The folder holding iGO.db gets image 2, a plain folder image 0.
        Assert.Equal(2, Maps.ImageIndex)
        Assert.Equal(0, Root.Nodes("My Documents").ImageIndex)
        Browser.FolderTree.SelectedNode = Root.Nodes("My Documents")
        ' OK stays disabled until a folder with the database is selected.
        Assert.False(Browser.OK_Button.Enabled)
        Browser.FolderTree.SelectedNode = Maps
        Assert.True(Browser.OK_Button.Enabled)
        Browser.OK_Button.PerformClick()
        ' The chosen folder comes back in device form, with backslashes and one at the end.
        Assert.Equal("\Storage Card\Maps\", Browser.piGODBPath)

        Try
            OnModal(Sub(F)
                        CType(F, OptionsDialog).iGODBFolder.Text = Browser.piGODBPath
                        Click("OK")(F)
                    End Sub)
            CallPrivate(MX, "ShowOptionsDialog")
            ' Saving the new folder in the options finds the navigator at once, enabling Import.
            Assert.Equal(ActiveSyncConnection.ConnectionStates.iGOFound, MX.ActiveSync.State)
            Assert.True(MX.ImportIGoToolStripMenuItem.Enabled)
        Finally
            ' The default folder is put back in the explorer and in the saved settings, so later
            ' tests and runs start from it.
            MX.iGODBFolder = "\My Documents\iGO 2006\"
            Global.iGO_POI_Explorer.My.Settings.iGODBFolder = MX.iGODBFolder
            Global.iGO_POI_Explorer.My.Settings.Save()
        End Try
    End Sub

#End Region

End Class
