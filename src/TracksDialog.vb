''' <summary>
''' Lets the user pick tracks from a track database, read either from igo.db in the sync folder
''' while ActiveSync is connected or from a file chosen by path. LoadTracks fills pTracks through
''' iGODBManager.GetTracks and adds one list line per track in the same order, so the checked
''' indices that SelectedTracks returns are positions in pTracks. The Load event sets up the two
''' source options. After that, SetFile, the file option's change handler and the Browse button all
''' lead into LoadTracks, which clears the list first. OK and Cancel only set DialogResult and close
''' the form.
''' </summary>
Public Class TracksDialog

    ''' <summary>
    ''' Returns checked positions, not Track objects; use them as indices into pTracks, whose order
    ''' matches the list lines.
    ''' </summary>
    ReadOnly Property SelectedTracks() As ArrayList
        Get
            Dim alTracks As New ArrayList
            Dim idx As Integer
            For Each idx In TracksListbox.CheckedIndices
                alTracks.Add(idx)
            Next
            Return alTracks
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByVal MX As MainExplorer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pMX = MX
    End Sub

    Public pTracks As Tracks

    Private pMX As MainExplorer

    Private Sub LoadTracks(ByVal sDBFileName As String)

        ' The list is cleared before any check, so an empty name or a failed load leaves it empty
        ' while pTracks keeps its earlier value.
        TracksListbox.Items.Clear()
        If sDBFileName = "" Then Exit Sub

        Dim DB As iGODBManager
        Try
            DB = New iGODBManager(pMX)
        Catch ex As Exception
            Exit Sub
        End Try

        If IsNothing(DB) Then Exit Sub

        Try
            pTracks = DB.GetTracks(sDBFileName)
        Catch ex As Exception
            pMX.ShowError(pMX.RM.GetString("MainExplorer_iGODBLoadError"))
            Exit Sub
        End Try

        If pTracks.Count < 1 Then
            MsgBox(pMX.RM.GetString("MainExplorer_NoTracksToExport"), MsgBoxStyle.Information)
            Exit Sub
        End If

        If Me.chkFile.Checked Then DBFileName.Text = sDBFileName

        For Each trk As Track In pTracks
            TracksListbox.Items.Add(String.Format(pMX.RM.GetString("TracksDialog_ListItem"), trk.Name, trk.Points.Count, trk.MinTime.ToLocalTime, trk.MaxTime.ToLocalTime))
        Next

    End Sub

    Private Sub TracksDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If pMX.ActiveSync.IsConnected = False Then
            chkActiveSync.Enabled = False
            chkFile.Checked = True
            DBFileName.Enabled = True
            BrowseButton.Enabled = True
        Else
            chkActiveSync.Checked = True
            DBFileName.Enabled = False
            BrowseButton.Enabled = False
        End If

    End Sub

    Public Sub SetFile(Optional ByVal FileName As String = "")
        ' With no name and a live connection, the sync database is loaded directly. Otherwise,
        ' checking chkFile loads the typed name only if that changes its state and so raises
        ' CheckedChanged.
        If FileName = "" And pMX.ActiveSync.IsConnected Then
            chkActiveSync.Checked = True
            LoadTracks(pMX.iGOSyncDir & "igo.db")
        Else
            DBFileName.Text = FileName
            chkFile.Checked = True
        End If
    End Sub

    Private Sub chkActiveSync_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActiveSync.CheckedChanged
    End Sub

    Private Sub chkFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFile.CheckedChanged
        RadioCheckedChanged()
    End Sub

    Private Sub RadioCheckedChanged()
        DBFileName.Enabled = chkFile.Checked
        BrowseButton.Enabled = chkFile.Checked
        ' The sync database is used only while that option is enabled, which Load allows only when
        ' ActiveSync was connected. Otherwise the typed path is loaded, and an empty path just
        ' clears the list.
        If chkActiveSync.Enabled And chkActiveSync.Checked Then
            LoadTracks(pMX.iGOSyncDir & "igo.db")
        Else
            LoadTracks(DBFileName.Text)
        End If
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click

        Dim dlgOpen As New OpenFileDialog

        If pMX.LastOpenFilePath <> "" Then
            dlgOpen.InitialDirectory = pMX.LastOpenFilePath
        Else
            dlgOpen.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        dlgOpen.Filter = pMX.RM.GetString("MainExplorer_iGODBFileFilter")
        dlgOpen.Title = pMX.RM.GetString("MainExplorer_OpeniGODBFileDlgTitle")
        dlgOpen.CheckFileExists = True
        dlgOpen.DefaultExt = "db"

        If dlgOpen.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sFileName As String = dlgOpen.FileName
            If sFileName = "" Then Exit Sub

            pMX.LastOpenFilePath = IO.Path.GetDirectoryName(sFileName)

            ' SetFile loads through the change handler only when chkFile changes state, so this
            ' call makes sure a load happens even when the file option was already checked.
            SetFile(sFileName)

            LoadTracks(sFileName)

        End If

    End Sub
End Class
