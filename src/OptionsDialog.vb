''' <summary>
''' Options dialog that loads the language, auto-sync, conflict-method and database-folder settings
''' into its controls on Load, records a language code when the language selection changes, and
''' writes everything back through SaveChanges only when OK is pressed. Languages is filled on Load
''' and read by the selection handler; NewLanguageCode carries the chosen code from that handler to
''' SaveChanges. The MainExplorer passed to the constructor supplies the default database folder and
''' the ActiveSync state, and receives the new folder on save.
''' </summary>
Public Class OptionsDialog
    Dim pMX As MainExplorer
    Dim Languages() As String
    Dim NewLanguageCode As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Settings are written before the dialog closes.
        SaveChanges()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel skips SaveChanges, so no setting is changed.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByVal MX As MainExplorer)
        InitializeComponent()
        pMX = MX
    End Sub

    Private Sub OptionsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set up the options dialog
        ' Languages
        If IsNothing(My.Settings("AvailableLanguages")) = False Then
            ' The setting holds alternating code and display-name entries, e.g.
            ' "en|English|de|Deutsch" gives codes at even indexes and names at odd ones.
            Languages = My.Settings("AvailableLanguages").ToString.Split("|"c)
            ' Six entries give three pairs, so names are read from indexes 1, 3 and 5.
            Dim LanguagesLimit As Integer = CInt(Languages.Length / 2)
            For i As Integer = 0 To LanguagesLimit - 1
                LanguageComboBox.Items.Add(Languages(i * 2 + 1))
                If IsNothing(My.Settings("Language")) = False Then
                    ' Case-insensitive match, so a stored "EN" still selects the "en" entry.
                    If My.Settings("Language").ToString.ToLower = Languages(i * 2).ToLower Then
                        LanguageComboBox.SelectedItem = Languages(i * 2 + 1)
                    End If
                End If
            Next
        Else
            LanguageComboBox.Items.Add("Default")
        End If
        If IsNothing(My.Settings("AutoSync")) = False Then
            ' Only the string "1" checks the box; any other stored value leaves it unchecked.
            AutoSyncCheckBox.Checked = My.Settings("AutoSync").ToString = "1"
        End If
        If IsNothing(My.Settings("ConflictMethod")) = False Then
            ' Any value other than "ask", in any case, selects Merge.
            Select Case My.Settings("ConflictMethod").ToString.ToLower
                Case "ask"
                    ConflictAskRadioButton.Checked = True
                Case Else
                    ConflictMergeRadioButton.Checked = True
            End Select
        End If
        If IsNothing(My.Settings("iGODBFolder")) = False Then
            iGODBFolder.Text = CStr(My.Settings("iGODBFolder"))
        Else
            ' With no saved folder, the MainExplorer's current folder is shown.
            iGODBFolder.Text = pMX.iGODBFolder
        End If
        ' Browsing needs the device, so it is allowed only in these three connection states.
        BrowseDBFolderButton.Enabled = (pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.Connected Or _
                                        pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.iGOFound Or _
                                        pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.iGONotFound)
    End Sub

    Private Sub LanguageComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        ' Check which language code this goes to
        Dim LanguageIndex As Integer = LanguageComboBox.SelectedIndex
        ' Without the AvailableLanguages setting the combo holds only "Default", which maps to no
        ' code.
        If Not IsNothing(Languages) AndAlso Languages.Length >= LanguageIndex * 2 Then
            ' The display index maps to the code before its name, e.g. index 1 reads Languages(2).
            NewLanguageCode = Languages(LanguageIndex * 2).ToLower
        End If
    End Sub

    Private Sub SaveChanges()
        ' Changed a language, so save it
        If IsNothing(NewLanguageCode) = False Then
            ' Compared lowercased so a case-only difference is not rewritten.
            If LCase(CStr(My.Settings("Language"))) <> NewLanguageCode Then
                My.Settings("Language") = NewLanguageCode
            End If
        End If

        ' Did they change the auto sync?
        If AutoSyncCheckBox.Checked = True Then
            My.Settings("AutoSync") = "1"
        Else
            My.Settings("AutoSync") = "0"
        End If

        ' Did they change the conflict method?
        If ConflictAskRadioButton.Checked Then
            ' Stored capitalised; Load compares lowercased, so both forms round-trip.
            My.Settings.ConflictMethod = "Ask"
        End If
        If ConflictMergeRadioButton.Checked Then
            My.Settings.ConflictMethod = "Merge"
        End If

        ' Did they change the iGO Database folder?
        If pMX.iGODBFolder <> iGODBFolder.Text Then
            pMX.iGODBFolder = iGODBFolder.Text
            My.Settings("iGODBFolder") = iGODBFolder.Text
        End If

        ' Save everything
        My.Settings.Save()
    End Sub

    Private Sub BrowseDBFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseDBFolderButton.Click
        Dim dfdb As New DeviceFolderBrowserDialog(pMX, iGODBFolder.Text)
        If dfdb.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The typed path is replaced only when the browser returns OK.
            iGODBFolder.Text = dfdb.piGODBPath
        End If
        ' Forms shown with ShowDialog are not disposed on close, so this is done here.
        dfdb.Dispose()
    End Sub
End Class
