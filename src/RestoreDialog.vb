' Lets the user pick a backup database to restore, either from a list of files found in the main
' explorer's backup directory or from a path typed in or browsed to. On load, matching files are
' gathered into Files, sorted newest first and added to the list box in that same order, so a list
' index points straight at a Files entry. Focus, click and text events switch the radio buttons to
' whichever input is being used, and EnableOK enables OK only when that input is usable. OK stores
' the chosen full path in FileName and closes with DialogResult.OK.
Imports System.IO
Public Class RestoreDialog

    Private pMX As MainExplorer
    ''' <summary>
    ''' Holds FileInfo objects in the same order as the RestoreListBox items, which OK relies on
    ''' when it indexes by SelectedIndex.
    ''' </summary>
    Private Files As New ArrayList
    ''' <summary>
    ''' Stays Nothing unless OK runs, so callers should read it only after a DialogResult of OK.
    ''' </summary>
    Public FileName As Object = Nothing

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Call OK()
    End Sub
    Private Sub OK()
        If RestoreAuto.Checked Then
            ' The list box index is used directly on Files because both were filled in the same
            ' sorted order.
            FileName = (CType(Files.Item(RestoreListBox.SelectedIndex), FileInfo).FullName)
        Else
            FileName = RestoreTextBox.Text
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByVal MX As MainExplorer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pMX = MX

    End Sub

    Private Sub RestoreDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without a backup directory the list stays empty, and only a manual path can enable OK.
        If Not Directory.Exists(pMX.iGOBackupDir) Then
            Exit Sub
        End If

        Dim dir As New DirectoryInfo(pMX.iGOBackupDir)
        For Each f As FileInfo In dir.GetFiles
            ' The "igo" prefix is matched ignoring case, but the extension comparison is
            ' case-sensitive, so a file ending in ".DB" is skipped.
            If f.Name.ToLower.StartsWith("igo") And (f.Extension = ".db") Then
                Files.Add(f)
            End If
        Next
        ' Sorting must come before the list box is filled so that the indices of the two lists
        ' line up.
        Files.Sort(New FileComparer)
        For Each f As FileInfo In Files
            RestoreListBox.Items.Add(f.LastWriteTime & vbTab & f.Name)
        Next

    End Sub

    Private Sub EnableOK()
        If RestoreAuto.Checked Then
            OK_Button.Enabled = RestoreListBox.SelectedIndices.Count > 0
        Else
            ' A manual path enables OK only if it names a file that exists at the moment of the
            ' check.
            OK_Button.Enabled = File.Exists(RestoreTextBox.Text)
        End If
    End Sub

    Private Sub RestoreAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreAuto.CheckedChanged
        Call EnableOK()
    End Sub

    Private Sub RestoreListBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreListBox.Click
        If Not RestoreAuto.Checked Then
            RestoreAuto.Checked = True
        End If
    End Sub

    Private Sub RestoreListBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreListBox.DoubleClick
        If Not RestoreAuto.Checked Then
            RestoreAuto.Checked = True
        End If
        If RestoreListBox.SelectedIndex >= 0 Then
            OK()
        End If
    End Sub

    Private Sub RestoreListBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreListBox.GotFocus
        If Not RestoreAuto.Checked Then
            RestoreAuto.Checked = True
        End If
    End Sub

    Private Sub RestoreListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreListBox.SelectedIndexChanged
        If Not RestoreAuto.Checked Then
            RestoreAuto.Checked = True
        End If
        ' Runs after any mode switch, so OK reflects the current selection.
        Call EnableOK()
    End Sub

    Private Sub RestoreManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreManual.CheckedChanged
        Call EnableOK()
    End Sub

    Private Sub RestoreTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreTextBox.GotFocus
        If Not RestoreManual.Checked Then
            RestoreManual.Checked = True
        End If
    End Sub

    Private Sub RestoreTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreTextBox.TextChanged
        If Not RestoreManual.Checked Then
            RestoreManual.Checked = True
        End If
        ' Runs on each keystroke, so OK turns on only once the text names an existing file.
        Call EnableOK()
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click


        Dim OFD As New OpenFileDialog

        ' The filter and title text come from the main explorer's resources.
        OFD.Filter = pMX.RM.GetString("RestoreDialog_Filter")
        OFD.Title = pMX.RM.GetString("RestoreDialog_Title")
        OFD.InitialDirectory = pMX.iGOBackupDir
        OFD.DefaultExt = "db"
        OFD.CheckFileExists = True

        If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Not OFD.FileName = "" Then
                RestoreTextBox.Text = OFD.FileName
                RestoreManual.Checked = True
            End If
        End If


    End Sub

    'Sorts the files by last write time, newest first.
    Private Class FileComparer : Implements IComparer
        ''' <summary>
        ''' Reverses the usual order so the newest file comes first: if x was written at 10:00 UTC
        ''' and y at 11:00 UTC, the result is 1 and y sorts ahead of x.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            If CType(x, FileInfo).LastWriteTimeUtc = CType(y, FileInfo).LastWriteTimeUtc Then
                Return 0
            End If
            If CType(x, FileInfo).LastWriteTimeUtc < CType(y, FileInfo).LastWriteTimeUtc Then
                Return 1
            End If
            Return -1
        End Function
    End Class


End Class
