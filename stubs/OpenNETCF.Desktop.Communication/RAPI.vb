' Stand-in for OpenNETCF.Desktop.Communication (RAPI over ActiveSync), which no registry serves,
' and for the device behind it. The device is a folder on this machine, named by the environment
' variable RAPI_DEVICE_ROOT: a device path such as "\My Documents\iGO 2006\iGO.db" maps below it.
' The device is present while that folder exists; ActiveSync watches it and reports its coming
' (Active) and going (Disconnect). Only the members that the program calls are here.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Implements IDisposable

        Public Event RAPIConnected()
        Public Event RAPIDisconnected()

        Private pActiveSync As New ActiveSync(Me)
        Private pConnected As Boolean

        Public ReadOnly Property ActiveSync() As ActiveSync
            Get
                Return pActiveSync
            End Get
        End Property

        Friend Shared Function DeviceRoot() As String
            Return Environment.GetEnvironmentVariable("RAPI_DEVICE_ROOT")
        End Function

        Public ReadOnly Property DevicePresent() As Boolean
            Get
                Return Not String.IsNullOrEmpty(DeviceRoot()) AndAlso Directory.Exists(DeviceRoot())
            End Get
        End Property

        Public Sub Connect()
            If Not DevicePresent Then Throw New IOException("No device connected")
            pConnected = True
            RaiseEvent RAPIConnected()
        End Sub

        Public Sub Disconnect()
            If Not pConnected Then Exit Sub
            pConnected = False
            RaiseEvent RAPIDisconnected()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            pActiveSync.Dispose()
        End Sub

        ''' <summary>Maps a device path ("\Folder\File") to its place below the device folder.</summary>
        Private Function LocalPath(ByVal DevicePath As String) As String
            If Not pConnected Then Throw New IOException("Not connected to the device")
            Return Path.Combine(DeviceRoot(), DevicePath.Replace("\", "/").TrimStart("/"c))
        End Function

        Public Function DeviceFileExists(ByVal RemoteFileName As String) As Boolean
            Return File.Exists(LocalPath(RemoteFileName))
        End Function

        Public Sub CopyFileFromDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(LocalPath(RemoteFileName), LocalFileName, Overwrite)
        End Sub

        Public Sub CopyFileToDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(LocalFileName, LocalPath(RemoteFileName), Overwrite)
        End Sub

        ''' <summary>Lists the files and folders that match a device path pattern such as "\Storage Card\*.*".</summary>
        Public Function EnumFiles(ByVal FileName As String) As FileList
            Dim Folder As String = LocalPath(FileName.Substring(0, FileName.LastIndexOf("\") + 1))
            Dim Pattern As String = FileName.Substring(FileName.LastIndexOf("\") + 1)
            If Not Directory.Exists(Folder) Then Return Nothing
            Dim Result As New FileList
            For Each Entry As String In Directory.GetFileSystemEntries(Folder, Pattern)
                Result.Add(New FileInformation(Path.GetFileName(Entry), File.GetAttributes(Entry)))
            Next
            Return Result
        End Function

    End Class

    ''' <summary>
    ''' Watches the device folder once a second and reports a device that comes (Active) or goes
    ''' (Disconnect), on a timer thread as ActiveSync does.
    ''' </summary>
    Public Class ActiveSync
        Implements IDisposable

        Public Event Active()
        Public Event Answer()
        Public Event Disconnect()
        Public Event [Error]()
        Public Event Inactive()
        Public Event Listen()
        Public Event Terminated()

        Private pRAPI As RAPI
        Private pPresent As Boolean
        Private pTimer As Threading.Timer

        Friend Sub New(ByVal Owner As RAPI)
            pRAPI = Owner
            pPresent = Owner.DevicePresent
            pTimer = New Threading.Timer(AddressOf Poll, Nothing, 1000, 1000)
        End Sub

        Private Sub Poll(ByVal State As Object)
            Dim Present As Boolean = pRAPI.DevicePresent
            If Present = pPresent Then Exit Sub
            pPresent = Present
            If Present Then
                RaiseEvent Active()
            Else
                RaiseEvent Disconnect()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            pTimer.Dispose()
        End Sub

    End Class

    Public Class FileList
        Inherits List(Of FileInformation)
    End Class

    Public Class FileInformation
        Public ReadOnly FileName As String
        Public ReadOnly FileAttributes As Integer

        Public Sub New(ByVal Name As String, ByVal Attributes As FileAttributes)
            FileName = Name
            FileAttributes = Attributes
        End Sub
    End Class

End Namespace
