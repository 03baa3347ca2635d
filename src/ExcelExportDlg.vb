' Exports a tree of POI folders into an Excel workbook through the Jet OLE DB provider, either
' into a new worksheet or into one already in the file. On load the dialog opens the workbook,
' lists its worksheets with their column counts, and fills the combo boxes in ColumnsPanel
' (NameColumn, DescColumn, LonColumn, LatColumn, AltColumn, FolderColumn) with the chosen sheet's
' columns, so each POI field can be mapped to one worksheet column. ColumnSelect keeps that
' mapping free of duplicates and, for new sheets, packed into consecutive positions. OK then runs
' Save, which creates the sheet when needed and inserts one row per POI by walking the folder
' tree. The caller constructs the dialog with a file name and must call AddFolder before OK,
' because Save reads pPOIFolder; all methods share the single connection pConn.
Imports System.Data.OleDb

Public Class ExcelExportDlg

    Private pMX As MainExplorer
    ''' <summary>
    ''' Path of the workbook, substituted into both connection string templates.
    ''' </summary>
    Private pFileName As String
    ''' <summary>
    ''' pXLSTables holds the listed worksheet names with their trailing "$"; entry i belongs to
    ''' Worksheets item i+1, because item 0 is the "new worksheet" entry. pXLSColumns holds the
    ''' current sheet's usable column names in the order their combo items appear, after the "do not
    ''' export" item.
    ''' </summary>
    Private pXLSTables, pXLSColumns As ArrayList
    ''' <summary>
    ''' Worksheet name to reported column count; a count of 0 marks a sheet treated as empty, which
    ''' is then handled like a new worksheet.
    ''' </summary>
    Private pXLSTableColumns As Hashtable
    Private pPOIFolder As POIFolder

    ''' <summary>
    ''' Stays False until Load has filled the lists, so header checkbox changes fired before then do
    ''' not reopen the connection.
    ''' </summary>
    Private pInitialized As Boolean = False
    ''' <summary>
    ''' Set while ColumnSelect changes combo indexes itself, so the SelectedIndexChanged events
    ''' those changes raise return at once instead of recursing.
    ''' </summary>
    Private pSkipColumnCheck As Boolean = False

    ''' <summary>
    ''' HDR=YES makes Jet use the sheet's first row as column names; HDR=NO makes it name the
    ''' columns F1, F2 and so on.
    ''' </summary>
    Private Const CONN_STR_HDR As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=False;Extended Properties=""Excel 8.0;HDR=YES"""
    Private Const CONN_STR_NOHDR As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=False;Extended Properties=""Excel 8.0;HDR=NO"""

    ''' <summary>
    ''' Column names used for a new or empty sheet; each entry pairs by index with the letter in
    ''' DEFAULT_COLUMNTITLES shown to the user.
    ''' </summary>
    Private DEFAULT_COLUMNS() As String = {"F1", "F2", "F3", "F4", "F5", "F6"}
    Private DEFAULT_COLUMNTITLES() As String = {"A", "B", "C", "D", "E", "F"}

    Private pConn As OleDbConnection

    ''' <summary>
    ''' Each combo's item 0 is "do not export", so the sum of selected indexes stays 0 when nothing
    ''' is mapped and the dialog refuses to close.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim lintCnt As Integer = 0

        For Each lCombo As ComboBox In ColumnsPanel.Controls
            lintCnt += lCombo.SelectedIndex
        Next

        If lintCnt = 0 Then
            MsgBox(pMX.RM.GetString("ExcelExportDlg_NoColumnsSelected"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

        ' Save runs while the connection is still open; CloseDB must come after it, because Save
        ' exits without writing when pConn is closed.
        Save()

        CloseDB()

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        CloseDB()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Used when the workbook cannot be opened: shows the localized error for ErrLabel and closes
    ''' the dialog with Cancel.
    ''' </summary>
    Private Sub ShowErrorAndCancel(ByVal ErrLabel As String)
        pMX.ShowError(pMX.RM.GetString(ErrLabel))
        CloseDB()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public Sub New(ByVal MX As MainExplorer, ByVal FileName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pFileName = FileName
        pMX = MX

    End Sub

    Public Sub AddFolder(ByVal Folder As POIFolder)
        pPOIFolder = Folder
    End Sub


    ''' <summary>
    ''' Chooses the HDR=YES or HDR=NO template and inserts pFileName as the data source.
    ''' </summary>
    Private Function GetConnStr(ByVal Headers As Boolean) As String

        If Headers Then
            Return String.Format(CONN_STR_HDR, pFileName)
        Else
            Return String.Format(CONN_STR_NOHDR, pFileName)
        End If

    End Function

    Private Sub ExcelExportDlg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when no connection was ever created or it is already closed, so every close
    ''' path can call it.
    ''' </summary>
    Public Sub CloseDB()
        If Not IsNothing(pConn) Then
            If pConn.State = ConnectionState.Open Then
                pConn.Close()
            End If
        End If
    End Sub


    Private Sub ExcelExportDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        FileNameLabel.Text = pFileName

        ' The header setting the checkbox holds at load time decides which column names Jet
        ' reports for every sheet read later.
        pConn = New OleDbConnection(GetConnStr(UseFirstRowAsColumnNames.Checked))

        Try
            pConn.Open()
        Catch ex As Exception
            ShowErrorAndCancel("ExcelExportDlg_XLSOpenError")
            Exit Sub
        End Try

        ' The combos are reset to their single "do not export" item before any worksheet is
        ' listed.
        InitColumnLists()
        Worksheets.Items.Clear()
        Worksheets.Items.Add(pMX.RM.GetString("ExcelExportDlg_NewWorksheet"))

        pXLSTables = New ArrayList
        pXLSTableColumns = New Hashtable

        ' The restriction array keeps only schema rows whose TABLE_TYPE is "Table".
        Dim lTables As DataTable = pConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "Table"})
        Dim lName, lInfoText As String
        Dim lColumns As DataTable
        Dim lDataReader As OleDbDataReader

        For Each lRow As DataRow In lTables.Rows

            lName = CStr(lRow("TABLE_NAME"))

            ' Only names ending in "$" are listed; names containing an apostrophe are skipped, so
            ' they never reach pXLSTables.
            If lName.EndsWith("$") Then

                If lName.Contains("'") Then Continue For

                pXLSTables.Add(lName)
                ' The column count is taken from the schema; with a count of 1 the sheet is probed
                ' below to tell a real single column from an empty sheet.
                lColumns = pConn.GetSchema("Columns", New String() {Nothing, Nothing, lName, Nothing})
                pXLSTableColumns.Add(lName, lColumns.Rows.Count)

                lInfoText = " " & System.String.Format(pMX.RM.GetString("ExcelExportDlg_ColumnsDefined"), lColumns.Rows.Count)

                If lColumns.Rows.Count = 1 Then

                    ' Reads up to 100 rows and stops at the first non-null value in column 0; when
                    ' none is found, or there are no rows, the sheet is recorded with 0 columns
                    ' and labelled empty.
                    Dim lCommand As New OleDbCommand("SELECT TOP 100 * FROM [" & lName & "]", pConn)
                    lDataReader = lCommand.ExecuteReader
                    If lDataReader.HasRows Then
                        Dim lNotNull As Boolean = False
                        Do While lDataReader.Read And Not lNotNull
                            lNotNull = Not IsDBNull(lDataReader.Item(0))
                        Loop

                        If Not lNotNull Then
                            pXLSTableColumns(lName) = 0
                            lInfoText = " " & pMX.RM.GetString("ExcelExportDlg_EmptyWorksheet")
                        End If

                    Else
                        pXLSTableColumns(lName) = 0
                        lInfoText = " " & pMX.RM.GetString("ExcelExportDlg_EmptyWorksheet")
                    End If

                    lDataReader.Close()

                End If

                ' Shows the sheet name without its trailing "$", followed by the column-count or
                ' empty-sheet text.
                Worksheets.Items.Add(lName.Substring(0, lName.Length - 1) & lInfoText)

            End If

        Next

        ' Selecting item 0 raises SelectedIndexChanged, which runs ReloadColumns for the
        ' new-worksheet case before pInitialized is set.
        Worksheets.SelectedIndex = 0

        pInitialized = True

    End Sub

    ''' <summary>
    ''' Every combo starts with only the "do not export" item at index 0; AddColumn then appends
    ''' worksheet columns so that column i appears as item i+1.
    ''' </summary>
    Private Sub InitColumnLists()

        For Each lCombo As ComboBox In ColumnsPanel.Controls
            lCombo.Items.Clear()
            lCombo.Items.Add(pMX.RM.GetString("ExcelExportDlg_DoNotExportItem"))
            lCombo.SelectedIndex = 0
        Next

    End Sub

    Private Sub AddColumn(ByVal ColumnName As String)

        For Each lCombo As ComboBox In ColumnsPanel.Controls
            lCombo.Items.Add(ColumnName)
        Next

    End Sub

    Private Sub Worksheets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Worksheets.SelectedIndexChanged
        ReloadColumns()
    End Sub

    ''' <summary>
    ''' Rebuilds pXLSColumns and all combo lists for the selected worksheet; item 0 and any sheet
    ''' recorded with 0 columns get the default F1 to F6 columns instead of real ones.
    ''' </summary>
    Private Sub ReloadColumns()

        pXLSColumns = New ArrayList
        InitColumnLists()

        NumericWarning.Visible = False

        Dim lNewTable As Boolean = Worksheets.SelectedIndex = 0

        If Worksheets.SelectedIndex > 0 Then
            If pXLSTableColumns.ContainsKey(pXLSTables(Worksheets.SelectedIndex - 1)) Then
                lNewTable = pXLSTableColumns(pXLSTables(Worksheets.SelectedIndex - 1)) = 0
            End If
        End If

        ' For a new or empty sheet the export always writes a header row, so the checkbox is
        ' locked.
        UseFirstRowAsColumnNames.Enabled = Not lNewTable

        If lNewTable Then
            'lesen keine Spalten, nimm DEFAULTS

            UseFirstRowAsColumnNames.Checked = True

            Dim lColumnName As String
            Dim lColumnTitle As String

            For lIdx As Integer = 0 To DEFAULT_COLUMNS.Length - 1

                lColumnName = DEFAULT_COLUMNS(lIdx)
                pXLSColumns.Add(lColumnName)

                lColumnTitle = System.String.Format(pMX.RM.GetString("ExcelExportDlg_ColumnTitle"), DEFAULT_COLUMNTITLES(lIdx))

                AddColumn(lColumnTitle)

            Next

        Else
            'lesen Spalten

            Dim lQuery As String = String.Format("SELECT TOP 100 * FROM [{0}]", pXLSTables(Worksheets.SelectedIndex - 1))
            Dim lXLSCommand As New OleDbCommand
            lXLSCommand.Connection = pConn
            lXLSCommand.CommandText = lQuery

            Dim lDataAdapter As New OleDbDataAdapter(lXLSCommand)
            Dim lDataSet As New DataSet(pXLSTables(Worksheets.SelectedIndex - 1))
            lDataAdapter.Fill(lDataSet)
            Dim lDataTable As DataTable = lDataSet.Tables(0)

            Dim lColumnName As String
            Dim lColumnTitle As String

            For Each lColumn As DataColumn In lDataTable.Columns

                ' Only String and Double columns can be mapped; columns of any other type get no
                ' combo item and no pXLSColumns entry.
                If lColumn.DataType.Name <> "String" And Not lColumn.DataType.Name = "Double" Then Continue For

                pXLSColumns.Add(lColumn.ColumnName)
                lColumnName = lColumn.ColumnName

                'example values

                Dim lExamples As String = ""

                ' Collects non-blank trimmed values joined by ", " and stops after the first value
                ' that takes the text past 128 characters, so the title shows a short sample.
                For Each lRow As DataRow In lDataTable.Rows

                    If Not IsNothing(lRow.Item(lColumn.ColumnName)) Then
                        Dim lText As String = lRow.Item(lColumn.ColumnName).ToString.Trim
                        If lText.Length > 0 Then
                            lExamples &= lText & ", "
                        End If
                    End If

                    If lExamples.Length > 128 Then Exit For

                Next

                lColumnTitle = String.Format("{0} ({1}...)", lColumnName, lExamples)
                ' Numeric columns get a "# " prefix, which ColumnSelect reads to keep them out of
                ' the text fields, and the numeric warning is shown.
                If lColumn.DataType.Name <> "String" Then
                    lColumnTitle = "# " & lColumnTitle
                    NumericWarning.Visible = True
                End If

                AddColumn(lColumnTitle)

            Next

        End If

        ' Preselects the first columns in order: Name takes column 1, Desc column 2 and so on, up
        ' to as many columns as exist; for existing sheets CheckColumnHints then resets and
        ' replaces these choices.
        If pXLSColumns.Count > 0 Then NameColumn.SelectedIndex = 1
        If pXLSColumns.Count > 1 Then DescColumn.SelectedIndex = 2
        If pXLSColumns.Count > 2 Then LonColumn.SelectedIndex = 3
        If pXLSColumns.Count > 3 Then LatColumn.SelectedIndex = 4
        If pXLSColumns.Count > 4 Then AltColumn.SelectedIndex = 5
        If pXLSColumns.Count > 5 Then FolderColumn.SelectedIndex = 6

        If Not lNewTable Then CheckColumnHints()

    End Sub

    Private Sub UseFirstRowAsColumnNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseFirstRowAsColumnNames.CheckedChanged

        If Not pInitialized Then Exit Sub

        ' The HDR setting changes which column names Jet reports, so the lists are rebuilt on the
        ' new connection. When ReloadColumns itself checks the locked box, it is filling the lists.
        ReOpen(UseFirstRowAsColumnNames.Checked)

        If UseFirstRowAsColumnNames.Enabled Then ReloadColumns()

    End Sub

    ''' <summary>
    ''' Reuses the same connection object, closing it first when it is open, so every method keeps
    ''' working with pConn after the header setting changes.
    ''' </summary>
    Private Sub ReOpen(ByVal Headers As Boolean)

        If Not IsNothing(pConn) Then
            If pConn.State = ConnectionState.Open Then
                pConn.Close()
            End If
        Else
            pConn = New OleDbConnection
        End If

        pConn.ConnectionString = GetConnStr(Headers)
        pConn.Open()

    End Sub

    Private Sub NameColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    Private Sub DescColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    Private Sub LonColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    Private Sub LatColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    Private Sub AltColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AltColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    Private Sub FolderColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderColumn.SelectedIndexChanged
        ColumnSelect(sender)
    End Sub

    ''' <summary>
    ''' Applies the rules that follow each mapping change; setting SelectedIndex here raises further
    ''' events, which pSkipColumnCheck turns into no-ops.
    ''' </summary>
    Private Sub ColumnSelect(ByVal Selector As ComboBox)

        If pSkipColumnCheck Then Exit Sub

        pSkipColumnCheck = True

        Selector.ForeColor = Control.DefaultForeColor

        ' A numeric column ("# " prefix, not "# #") chosen for Name, Desc or Folder is refused:
        ' the combo turns dark red and falls back to "do not export".
        If Selector.SelectedItem.ToString.StartsWith("# ") And Not Selector.SelectedItem.ToString.StartsWith("# #") Then

            If Selector.Name.StartsWith("Name") Or Selector.Name.StartsWith("Desc") Or Selector.Name.StartsWith("Folder") Then
                Selector.ForeColor = Color.DarkRed
                Selector.SelectedIndex = 0
            End If
        End If


        Dim lIdx As Integer
        Dim lCombo As ComboBox
        ' A worksheet column may feed only one field: any other combo already on the same item is
        ' reset to 0 and marked dark red.
        For Each lCombo In ColumnsPanel.Controls
            If lCombo.Name <> Selector.Name And lCombo.SelectedIndex <> 0 Then
                If lCombo.SelectedIndex = Selector.SelectedIndex Then
                    lCombo.SelectedIndex = 0
                    lCombo.ForeColor = Color.DarkRed
                End If
            End If
        Next

        Dim lNewTable As Boolean = Worksheets.SelectedIndex = 0

        If Worksheets.SelectedIndex > 0 Then
            If pXLSTableColumns.ContainsKey(pXLSTables(Worksheets.SelectedIndex - 1)) Then
                lNewTable = pXLSTableColumns(pXLSTables(Worksheets.SelectedIndex - 1)) = 0
            End If
        End If

        ' For a new sheet the mapped combos are packed onto items 1, 2, 3 in worksheet column
        ' order. Example: Lon on item 1 and Name on item 3 are collected as Lon then Name, and
        ' Name is moved to item 2.
        If lNewTable Then

            Dim lColumns As New ArrayList

            For lIdx = 0 To pXLSColumns.Count - 1
                Dim lColumnName As String = FindColumnWithIndex(lIdx)
                If Not IsNothing(lColumnName) Then
                    lColumns.Add(ColumnsPanel.Controls(lColumnName))
                End If
            Next

            lIdx = 1
            For Each lCombo In lColumns
                If lCombo.SelectedIndex <> lIdx Then
                    lCombo.ForeColor = Color.DarkRed
                    lCombo.SelectedIndex = lIdx
                End If
                lIdx += 1
            Next

        End If

        pSkipColumnCheck = False

    End Sub

    ''' <summary>
    ''' Writes the export; does nothing when the connection is missing or closed. The thread culture
    ''' is set to invariant during the export and put back at the end.
    ''' </summary>
    Private Sub Save()

        If IsNothing(pConn) Then Exit Sub
        If pConn.State <> ConnectionState.Open Then Exit Sub

        pMX.SetStatus(pMX.RM.GetString("MainExplorer_Exporting"))

        Dim lCurCulture As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture

        Dim lNewTable As Boolean = Worksheets.SelectedIndex = 0
        Dim lColumns As ArrayList

        Dim lTableName As String
        If Not lNewTable Then
            lTableName = pXLSTables(Worksheets.SelectedIndex - 1)
            ' An existing sheet recorded as empty is dropped and then created again under the same
            ' name with the chosen columns.
            If pXLSTableColumns(lTableName) = 0 Then
                Dim lQuery As String = "DROP TABLE [" & lTableName & "]"
                Dim lCommand As New OleDbCommand(lQuery, pConn)
                lCommand.ExecuteNonQuery()

                lNewTable = True
            End If
        Else
            lTableName = ""
        End If


        If lNewTable Then

            ' New sheets always get a header row, so the connection is reopened with HDR=YES
            ' before CREATE TABLE.
            If Not UseFirstRowAsColumnNames.Checked Then UseFirstRowAsColumnNames.Checked = True
            ReOpen(True)

            If lTableName = "" Then
                lTableName = pMX.RM.GetString("ExcelExportDlg_NewWorkSheetName")
                Dim lIdx As Integer = 0
                ' Picks an unused name by adding a suffix. Example: if the base name "X" is
                ' listed, "X_1" is tried next, then "X_2", until neither the name nor the name
                ' plus "$" is in pXLSTables.
                While pXLSTables.IndexOf(lTableName & "$") > -1 Or pXLSTables.IndexOf(lTableName) > -1
                    lIdx += 1
                    lTableName = pMX.RM.GetString("ExcelExportDlg_NewWorkSheetName") & "_" & lIdx
                End While
            End If

            'create table
            Dim lColumnName, lColumnTitle, lColumnType As String
            Dim lQuery As String = "CREATE TABLE [" & lTableName & "] ("
            lColumns = New ArrayList

            ' lColumns gets one entry per worksheet position, holding the name of the combo mapped
            ' there or Nothing; SavePOIToXLS reads it by the same index.
            For lIdx As Integer = 0 To pXLSColumns.Count - 1

                lColumnName = FindColumnWithIndex(lIdx)
                lColumns.Add(lColumnName)

                If Not IsNothing(lColumnName) Then
                    Select Case lColumnName
                        Case "NameColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_NameColumnTitle")
                            lColumnType = "char(255)"
                        Case "DescColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_DescColumnTitle")
                            lColumnType = "char(255)"
                        Case "LonColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_LonColumnTitle")
                            lColumnType = "float"
                        Case "LatColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_LatColumnTitle")
                            lColumnType = "float"
                        Case "AltColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_AltColumnTitle")
                            lColumnType = "float"
                        Case "FolderColumn"
                            lColumnTitle = pMX.RM.GetString("ExcelExportDlg_FolderColumnTitle")
                            lColumnType = "char(255)"
                        Case Else
                            lColumnTitle = ""
                            lColumnType = ""
                    End Select
                Else
                    lColumnTitle = ""
                    lColumnType = ""
                End If

                ' Only mapped positions become columns; text fields become char(255) and
                ' coordinates float, named with the localized column titles.
                If lColumnTitle <> "" Then
                    lQuery &= String.Format("[{0}] {1},", lColumnTitle, lColumnType)
                End If
            Next

            ' Drops the trailing comma; the statement then ends with ")".
            If lQuery.EndsWith(",") Then lQuery = lQuery.Substring(0, lQuery.Length - 1)
            lQuery &= ")"

            Dim lCommand As New OleDbCommand
            lCommand.Connection = pConn
            lCommand.CommandText = lQuery.Trim
            lCommand.ExecuteNonQuery()

        Else
            ' Writing into an existing sheet keeps its columns, so only the combo-to-position map
            ' is built.
            Dim lColumnName As String
            lColumns = New ArrayList

            For lIdx As Integer = 0 To pXLSColumns.Count - 1

                lColumnName = FindColumnWithIndex(lIdx)
                lColumns.Add(lColumnName)

            Next
        End If

        SaveFolderToXLS(lTableName, lColumns, pPOIFolder)

        System.Threading.Thread.CurrentThread.CurrentCulture = lCurCulture

    End Sub

    ''' <summary>
    ''' Walks the tree depth first: the POIs of this folder come first, then each subfolder in turn,
    ''' and each POI records the name of the folder that directly contains it.
    ''' </summary>
    Private Sub SaveFolderToXLS(ByVal Table As String, ByVal ColumnMap As ArrayList, ByVal Folder As POIFolder)

        For Each lPOI As POI In Folder.POIs
            SavePOIToXLS(Table, ColumnMap, lPOI, Folder.Name)
        Next

        For Each lFolder As POIFolder In Folder.Subfolders
            SaveFolderToXLS(Table, ColumnMap, lFolder)
        Next


    End Sub

    ''' <summary>
    ''' Builds one INSERT with a "?" placeholder per mapped column; OleDb binds these by position,
    ''' so lParams must be filled in the same order as the column list.
    ''' </summary>
    Private Sub SavePOIToXLS(ByVal Table As String, ByVal ColumnMap As ArrayList, ByVal oPOI As POI, ByVal FolderName As String)


        Dim lQuery As String = "INSERT INTO [" & Table & "] ("

        Dim lStrValue As String, lDblValue As Double
        Dim lCmd As OleDbCommand
        Dim lColumnTitle As String

        Dim lValues As String = "("
        Dim lParams As New ArrayList

        For lIdx As Integer = 0 To pXLSColumns.Count - 1
            lStrValue = Nothing
            lDblValue = 0
            lColumnTitle = ColumnMap(lIdx)

            If Not IsNothing(lColumnTitle) Then
                Select Case lColumnTitle
                    Case "NameColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_NameColumnTitle")
                        lStrValue = oPOI.Name
                    Case "DescColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_DescColumnTitle")
                        ' Line breaks in the description are replaced by spaces so the value stays
                        ' on one line in the cell.
                        lStrValue = oPOI.Description.Replace(vbCrLf, " ")
                    Case "LonColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_LonColumnTitle")
                        lDblValue = oPOI.Lon
                    Case "LatColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_LatColumnTitle")
                        lDblValue = oPOI.Lat
                    Case "AltColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_AltColumnTitle")
                        lDblValue = oPOI.Alt
                    Case "FolderColumn"
                        lColumnTitle = pMX.RM.GetString("ExcelExportDlg_FolderColumnTitle")
                        lStrValue = FolderName
                End Select

                ' When writing into an existing sheet that has columns, the real worksheet column
                ' name at this position replaces the localized title.
                If (Not Worksheets.SelectedIndex = 0 Or Not UseFirstRowAsColumnNames.Checked) AndAlso Not pXLSTableColumns(pXLSTables(Worksheets.SelectedIndex - 1)) = 0 Then
                    lColumnTitle = pXLSColumns(lIdx)
                End If

                ' String fields bind their text; numeric fields leave lStrValue as Nothing and
                ' bind the Double instead.
                If Not IsNothing(lStrValue) Then
                    lQuery &= "[" & lColumnTitle & "],"
                    lValues &= "?,"
                    lParams.Add(lStrValue)
                Else
                    lQuery &= "[" & lColumnTitle & "],"
                    lValues &= "?,"
                    lParams.Add(lDblValue)
                End If

            End If

        Next

        If lQuery.EndsWith(",") Then lQuery = lQuery.Substring(0, lQuery.Length - 1)
        If lValues.EndsWith(",") Then lValues = lValues.Substring(0, lValues.Length - 1)

        lQuery &= ") VALUES " & lValues & ")"


        lCmd = New OleDbCommand(lQuery, pConn)
        For Each lParam As Object In lParams
            lCmd.Parameters.AddWithValue("?", lParam)
        Next
        lCmd.ExecuteNonQuery()

    End Sub


    ''' <summary>
    ''' Returns the name of the first combo whose selected item is ColumnIndex + 1, or Nothing when
    ''' no field maps to that column. Example: with LonColumn on item 3, FindColumnWithIndex(2)
    ''' returns "LonColumn".
    ''' </summary>
    Private Function FindColumnWithIndex(ByVal ColumnIndex As Integer) As String
        For Each lCombo As ComboBox In ColumnsPanel.Controls
            If lCombo.SelectedIndex = ColumnIndex + 1 Then
                Return lCombo.Name
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Automatically maps columns of an existing sheet by name using each field's localized hint
    ''' list, after first resetting the combo to "do not export".
    ''' </summary>
    Private Sub CheckColumnHints()

        Dim lColumnName, lHint As String

        For Each lCombo As ComboBox In ColumnsPanel.Controls

            lColumnName = lCombo.Name

            If lColumnName = "NameColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_NameColumnHint")
            ElseIf lColumnName = "DescColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_DescColumnHint")
            ElseIf lColumnName = "LonColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_LonColumnHint")
            ElseIf lColumnName = "LatColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_LatColumnHint")
            ElseIf lColumnName = "AltColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_AltColumnHint")
            ElseIf lColumnName = "FolderColumn" Then
                lHint = pMX.RM.GetString("ExcelExportDlg_FolderColumnHint")
            Else
                lHint = ""
            End If

            lCombo.SelectedIndex = 0

            If lHint <> "" Then

                ' Hints are separated by "|". ">x<" needs an exact, case-insensitive name;
                ' otherwise a name containing the hint matches, ">x" matches names starting with x
                ' and "x<" names ending with x.
                If lHint.Split("|"c).Length > 0 Then

                    For Each lSingleHint As String In lHint.Split("|"c)

                        If lSingleHint.Trim = "" Then Continue For

                        ' Every matching column overwrites the previous choice, so the last match
                        ' over all hints and columns is the one kept.
                        For Each lXColumn As String In pXLSColumns

                            If lSingleHint.StartsWith(">") And lSingleHint.EndsWith("<") Then
                                If lXColumn.ToLower = lSingleHint.Substring(1, lSingleHint.Length - 2).ToLower Then
                                    lCombo.SelectedIndex = pXLSColumns.IndexOf(lXColumn) + 1
                                End If

                            Else

                                If lXColumn.ToLower.Contains(lSingleHint.ToLower) Then
                                    lCombo.SelectedIndex = pXLSColumns.IndexOf(lXColumn) + 1
                                Else

                                    If lSingleHint.StartsWith(">") Then
                                        If lXColumn.ToLower.StartsWith(lSingleHint.ToLower.Substring(1, lSingleHint.Length - 1)) Then
                                            lCombo.SelectedIndex = pXLSColumns.IndexOf(lXColumn) + 1
                                        End If
                                    End If

                                    If lSingleHint.EndsWith("<") Then
                                        If lXColumn.ToLower.EndsWith(lSingleHint.ToLower.Substring(0, lSingleHint.Length - 1)) Then
                                            lCombo.SelectedIndex = pXLSColumns.IndexOf(lXColumn) + 1
                                        End If
                                    End If

                                End If

                            End If

                        Next

                    Next

                End If

            End If

        Next


    End Sub


End Class
