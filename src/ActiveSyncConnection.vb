' Wraps an OpenNETCF RAPI session with a device attached through ActiveSync, and copies a database
' file named iGO.db between the desktop and the device folder given by the MainExplorer. The
' constructor connects at once if a device is present. After that, RAPI and ActiveSync events
' drive SetState. The state becomes iGOFound only when the RAPIConnected handler finds iGO.db, and
' LoadDatabase and SaveDatabase refuse to run in any other state.
Imports OpenNETCF.Desktop.Communication

Public Class ActiveSyncConnection
    Private pMX As MainExplorer
    Private WithEvents pRAPI As RAPI
    Private WithEvents pActiveSync As ActiveSync
    Private pConnected As Boolean
    Private pState As ConnectionStates

    ''' <summary>
    ''' All state changes pass through here, so pState is already updated when StateChanged
    ''' listeners run.
    ''' </summary>
    Private Sub SetState(ByVal ConnectionState As ConnectionStates)
        pState = ConnectionState
        RaiseEvent StateChanged(ConnectionState)
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return pConnected
        End Get
    End Property
    Public ReadOnly Property State() As ConnectionStates
        Get
            Return pState
        End Get
    End Property
    Public Sub New(ByVal MX As MainExplorer)
        pMX = MX

        Try
            pRAPI = New RAPI
            pActiveSync = pRAPI.ActiveSync
            If (pRAPI.DevicePresent) Then
                pRAPI.Connect()
            Else
                SetState(ConnectionStates.NotConnected)
            End If
        Catch e As Exception
            ' Any failure creating or connecting RAPI is replaced by ActiveSyncException, and the
            ' inner exception is dropped.
            Throw New ActiveSyncException()
        End Try
    End Sub
    Public Sub Close()
        ' Errors are swallowed, so Close can be called without checking whether the device is
        ' still connected.
        Try
            pRAPI.Disconnect()
            pRAPI.Dispose()

        Catch e As Exception
            '' Do Nothing
        End Try
    End Sub
    Friend Sub OnConnected()
        ' No separator is added here, unlike FolderContainsiGODB, so iGODBFolder must end with a
        ' backslash, e.g. "\Storage\" gives "\Storage\iGO.db".
        If pRAPI.DeviceFileExists(pMX.iGODBFolder & "iGO.db") Then
            ' Connected is raised only when the database exists, so a linked device without iGO.db
            ' gives iGONotFound and no Connected event.
            pConnected = True
            SetState(ConnectionStates.iGOFound)
            RaiseEvent Connected()
        Else
            SetState(ConnectionStates.iGONotFound)
            pConnected = False
        End If

    End Sub
    Public Event Connected()
    Public Event Disconnected()
    Public Event StateChanged(ByVal NewState As ConnectionStates)

    Public Enum ConnectionStates
        NotConnected
        Disconnected
        Connecting
        Connected
        iGOFound
        iGONotFound
        Disconnecting
        ErrorState
        Inactive
        Terminated

    End Enum

    Private Sub RAPIConnected() Handles pRAPI.RAPIConnected
        OnConnected()
    End Sub
    Private Sub RAPIDisconnected() Handles pRAPI.RAPIDisconnected
        pConnected = False
        RaiseEvent Disconnected()
        SetState(ConnectionStates.Disconnected)
    End Sub

    '' ActiveSync eventts
    Private Sub ActiveSyncActive() Handles pActiveSync.Active
        ' Connecting RAPI leads to RAPIConnected, which runs OnConnected and replaces this state
        ' with iGOFound or iGONotFound.
        SetState(ConnectionStates.Connected)
        pRAPI.Connect()
    End Sub
   
    Private Sub ActiveSyncAnswer() Handles pActiveSync.Answer
        SetState(ConnectionStates.Connecting)
    End Sub
    Private Sub ActiveSyncDisconnect() Handles pActiveSync.Disconnect
        SetState(ConnectionStates.Disconnecting)
        ' The RAPI disconnect raises RAPIDisconnected, which clears pConnected and moves the state
        ' on to Disconnected.
        pRAPI.Disconnect()
    End Sub
    Private Sub ActiveSyncError() Handles pActiveSync.Error
        SetState(ConnectionStates.ErrorState)
    End Sub
    Private Sub ActiveSyncInactive() Handles pActiveSync.Inactive
        SetState(ConnectionStates.Inactive)
    End Sub
    Private Sub ActiveSyncListen() Handles pActiveSync.Listen
        SetState(ConnectionStates.Disconnected)
    End Sub

    Private Sub ActiveSyncTerminated() Handles pActiveSync.Terminated
        SetState(ConnectionStates.Terminated)
    End Sub

    '' Routine om de database naar lokale rekenaar te sturen..
    Public Sub LoadDatabase(ByVal LocalFileName As String)

        ' The state is checked first, and then the file is checked again on the device, since it
        ' may have been removed after the connection.
        If (pState <> ConnectionStates.iGOFound) Then Throw New iGONotFoundException


        If (pRAPI.DeviceFileExists(pMX.iGODBFolder & "iGO.db")) Then
            Try
                ' The True overwrite flag replaces an existing local file, and any copy failure
                ' becomes iGODbCopyException.
                pRAPI.CopyFileFromDevice(LocalFileName, pMX.iGODBFolder & "iGO.db", True)
            Catch em As Exception
                Throw New iGODbCopyException()
            End Try
        Else
            Throw New iGONotFoundException()
        End If
    End Sub
    Public Sub SaveDatabase(ByVal LocalFileName As String)

        If (pState <> ConnectionStates.iGOFound) Then Throw New iGONotFoundException
        If Not IO.File.Exists(LocalFileName) Then Throw New iGODbCopyException()
        ' The copy only replaces an existing device database and never creates a missing one.
        If (pRAPI.DeviceFileExists(pMX.iGODBFolder & "iGO.db")) Then
            Try
                pRAPI.CopyFileToDevice(LocalFileName, pMX.iGODBFolder & "iGO.db", True)
            Catch em As Exception
                Throw New iGODbCopyException()
            End Try
        Else
            Throw New iGONotFoundException()
        End If

    End Sub

    Public Function LoadSubFolders(ByVal ParentPath As String) As ArrayList
        Dim MyList As New ArrayList
        Dim MyFiles As FileList
        ' "*.*" is appended directly, so ParentPath needs a trailing backslash, e.g. "\Storage\"
        ' gives "\Storage\*.*". The list holds bare names, not full paths.
        MyFiles = pRAPI.EnumFiles(ParentPath & "*.*")
        ' A null enumeration yields an empty list rather than an error.
        If IsNothing(MyFiles) Then Return MyList
        Dim fi As FileInformation
        For Each fi In MyFiles
            If ((fi.FileAttributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory) Then
                MyList.Add(fi.FileName)
            End If
        Next
        Return MyList
    End Function

    Public Function FolderContainsiGODB(ByVal ParentPath As String) As Boolean
        ' This normalizes the trailing backslash, so "\Storage" and "\Storage\" both test
        ' "\Storage\iGO.db".
        If Not ParentPath.EndsWith("\") Then ParentPath &= "\"
        Return pRAPI.DeviceFileExists(ParentPath & "iGO.db")
    End Function


End Class
