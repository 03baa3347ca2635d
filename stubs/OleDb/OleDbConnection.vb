' Stand-in for System.Data.OleDb with the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0) on an
' Excel 97-2003 workbook (.xls), which Mono lacks: only the members that ExcelExportDlg and
' XLSDocument call, and only the statements they send (SELECT [TOP n] * FROM, CREATE TABLE,
' DROP TABLE, INSERT INTO ... VALUES (?, ...)). The file work is done by NPOI.
' These types stand in the program's root namespace (iGO_POI_Explorer), which Visual Basic searches
' before a file's "Imports System.Data.OleDb", so the program's lines bind to them unchanged.
' As with Jet: each sheet is a table "Name$" (quoted 'Name$' when the name holds other than
' letters, digits and "_"); a table is the sheet's used range; with HDR=YES (the default) its first
' row names the columns, blanks and HDR=NO giving F1, F2, ...; a column's type is the most common
' kind among its first 8 data cells (numbers win a tie, text if all are blank), and a cell of
' another kind reads as null. The workbook named by Data Source is read at Open and, if a
' statement changed it, written back at Close.
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Public NotInheritable Class OleDbSchemaGuid
    Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
End Class

Public Class OleDbConnection

    Private Const NAME_PATTERN As String = "(\[[^\]]*\]|[^\s\[\](),]+)"
    Private Const TYPE_GUESS_ROWS As Integer = 8

    Private pState As ConnectionState = ConnectionState.Closed
    Private pFileName As String
    Private pHeaders As Boolean
    Private pWorkbook As HSSFWorkbook
    Private pChanged As Boolean
    ''' <summary>
    ''' Column types declared by CREATE TABLE on this connection, by sheet name; they win over the
    ''' guess from the data, so numbers inserted below a new header row stay numbers.
    ''' </summary>
    Private pDeclared As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)

    Public Property ConnectionString As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    Public ReadOnly Property State() As ConnectionState
        Get
            Return pState
        End Get
    End Property

    ''' <summary>
    ''' Throws when the file is missing or not an Excel 97-2003 workbook.
    ''' </summary>
    Public Sub Open()
        Dim lBuilder As New Common.DbConnectionStringBuilder
        Dim lExtended As Object = ""
        lBuilder.ConnectionString = ConnectionString
        pFileName = CStr(lBuilder("Data Source"))
        lBuilder.TryGetValue("Extended Properties", lExtended)
        pHeaders = Not Regex.IsMatch(CStr(lExtended), "HDR\s*=\s*NO", RegexOptions.IgnoreCase)
        Using lStream As New FileStream(pFileName, FileMode.Open, FileAccess.Read)
            pWorkbook = New HSSFWorkbook(lStream)
        End Using
        pChanged = False
        pDeclared.Clear()
        pState = ConnectionState.Open
    End Sub

    Public Sub Close()
        If pState = ConnectionState.Open And pChanged Then
            Using lStream As New FileStream(pFileName, FileMode.Create, FileAccess.Write)
                pWorkbook.Write(lStream)
            End Using
        End If
        pWorkbook = Nothing
        pState = ConnectionState.Closed
    End Sub

    ''' <summary>
    ''' Only OleDbSchemaGuid.Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE.
    ''' </summary>
    Public Function GetOleDbSchemaTable(ByVal Schema As Guid, ByVal Restrictions As Object()) As DataTable
        If Schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException("Schema " & Schema.ToString)
        Dim lTable As DataTable = NewSchemaTable("TABLE_NAME", "TABLE_TYPE")
        For Each lName As String In TableNames()
            lTable.Rows.Add(Nothing, Nothing, lName, "TABLE")
        Next
        Return Restrict(lTable, Restrictions)
    End Function

    ''' <summary>
    ''' Only "Columns": TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION.
    ''' </summary>
    Public Function GetSchema(ByVal CollectionName As String, ByVal Restrictions As String()) As DataTable
        If String.Compare(CollectionName, "Columns", True) <> 0 Then Throw New NotSupportedException("Schema " & CollectionName)
        Dim lTable As DataTable = NewSchemaTable("TABLE_NAME", "COLUMN_NAME", "ORDINAL_POSITION")
        For Each lName As String In TableNames()
            For Each lColumn As DataColumn In ReadTable(lName, 0).Columns
                lTable.Rows.Add(Nothing, Nothing, lName, lColumn.ColumnName, lColumn.Ordinal + 1)
            Next
        Next
        Return Restrict(lTable, Restrictions)
    End Function

    ''' <summary>
    ''' Runs one statement: a SELECT gives a DataTable, any other the count of rows it wrote.
    ''' </summary>
    Friend Function Execute(ByVal Sql As String, ByVal Parameters As IList) As Object

        If pState <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
        Sql = Sql.Trim
        Dim lOptions As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Dim lMatch As Match = Regex.Match(Sql, "^SELECT\s+(TOP\s+(?<top>\d+)\s+)?\*\s+FROM\s+(?<t>" & NAME_PATTERN & ")$", lOptions)
        If lMatch.Success Then
            Return ReadTable(Unbracket(lMatch.Groups("t").Value), If(lMatch.Groups("top").Success, CInt(lMatch.Groups("top").Value), -1))
        End If

        ' Jet cannot delete a worksheet: dropping one clears it.
        lMatch = Regex.Match(Sql, "^DROP\s+TABLE\s+(?<t>" & NAME_PATTERN & ")$", lOptions)
        If lMatch.Success Then
            Dim lSheet As ISheet = FindSheet(Unbracket(lMatch.Groups("t").Value))
            For lIdx As Integer = lSheet.LastRowNum To lSheet.FirstRowNum Step -1
                If Not IsNothing(lSheet.GetRow(lIdx)) Then lSheet.RemoveRow(lSheet.GetRow(lIdx))
            Next
            pDeclared.Remove(lSheet.SheetName)
            pChanged = True
            Return 0
        End If

        ' A new sheet, or an existing empty one, gets the column names as its first row.
        lMatch = Regex.Match(Sql, "^CREATE\s+TABLE\s+(?<t>" & NAME_PATTERN & ")\s*\((?<c>.*)\)$", lOptions)
        If lMatch.Success Then
            Dim lName As String = Unbracket(lMatch.Groups("t").Value).Trim("'"c).TrimEnd("$"c)
            Dim lSheet As ISheet = pWorkbook.GetSheet(lName)
            If IsNothing(lSheet) Then
                lSheet = pWorkbook.CreateSheet(lName)
            ElseIf UsedRange(lSheet, 0, 0, 0, 0) Then
                Throw New InvalidOperationException("Table '" & lName & "' already exists.")
            End If
            Dim lDeclared As New DataTable
            Dim lRow As IRow = lSheet.CreateRow(0)
            For Each lColumn As Match In Regex.Matches(lMatch.Groups("c").Value, NAME_PATTERN & "\s+(?<type>\w+)(\s*\(\s*\d+\s*\))?\s*(,|$)", lOptions)
                lDeclared.Columns.Add(Unbracket(lColumn.Groups(1).Value), ColumnType(lColumn.Groups("type").Value))
                lRow.CreateCell(lDeclared.Columns.Count - 1).SetCellValue(Unbracket(lColumn.Groups(1).Value))
            Next
            pDeclared(lSheet.SheetName) = lDeclared
            pChanged = True
            Return 0
        End If

        ' The row goes below the table's last row; each value is converted to its column's type.
        lMatch = Regex.Match(Sql, "^INSERT\s+INTO\s+(?<t>" & NAME_PATTERN & ")\s*\((?<c>.*)\)\s*VALUES\s*\((?<v>[^()]*)\)$", lOptions)
        If lMatch.Success Then
            Dim lName As String = Unbracket(lMatch.Groups("t").Value)
            Dim lColumns As MatchCollection = Regex.Matches(lMatch.Groups("c").Value, NAME_PATTERN)
            Dim lValues() As String = lMatch.Groups("v").Value.Split(","c)
            If lColumns.Count <> lValues.Length Then Throw New InvalidOperationException("Number of query values and destination fields are not the same.")
            If Parameters.Count < lValues.Length Then Throw New InvalidOperationException("No value given for one or more required parameters.")
            Dim lFirstCol, lNextRow As Integer
            Dim lTable As DataTable = ReadTable(lName, 0, lFirstCol, lNextRow)
            Dim lRow As IRow = FindSheet(lName).CreateRow(lNextRow)
            For lIdx As Integer = 0 To lValues.Length - 1
                If lValues(lIdx).Trim <> "?" Then Throw New NotSupportedException("Only ? values: " & Sql)
                Dim lColumn As DataColumn = lTable.Columns(Unbracket(lColumns(lIdx).Value))
                If IsNothing(lColumn) Then Throw New InvalidOperationException("Unknown field name: '" & lColumns(lIdx).Value & "'.")
                Dim lValue As Object = Parameters(lIdx)
                If IsNothing(lValue) OrElse IsDBNull(lValue) Then Continue For
                Dim lCell As ICell = lRow.CreateCell(lFirstCol + lColumn.Ordinal)
                Select Case Type.GetTypeCode(lColumn.DataType)
                    Case TypeCode.Double
                        lCell.SetCellValue(CDbl(lValue))
                    Case TypeCode.Boolean
                        lCell.SetCellValue(CBool(lValue))
                    Case TypeCode.DateTime
                        lCell.SetCellValue(CDate(lValue))
                    Case Else
                        lCell.SetCellValue(CStr(lValue))
                End Select
            Next
            pChanged = True
            Return 1
        End If

        Throw New NotSupportedException("Statement not supported: " & Sql)

    End Function

    ''' <summary>
    ''' Reads a table (see the top of this file), at most MaxRows rows (-1: all). FirstCol and NextRow
    ''' give the sheet column of its first column and the sheet row below it.
    ''' </summary>
    Private Function ReadTable(ByVal Name As String, ByVal MaxRows As Integer, Optional ByRef FirstCol As Integer = 0, Optional ByRef NextRow As Integer = 0) As DataTable

        Dim lSheet As ISheet = FindSheet(Name)
        Dim lFirstRow, lLastRow, lLastCol As Integer
        NextRow = If(UsedRange(lSheet, lFirstRow, lLastRow, FirstCol, lLastCol), lLastRow + 1, 0)
        Dim lDataRow As Integer = lFirstRow + If(pHeaders, 1, 0)
        Dim lDeclared As DataTable = Nothing
        pDeclared.TryGetValue(lSheet.SheetName, lDeclared)

        Dim lTable As New DataTable(Name)
        For lCol As Integer = FirstCol To lLastCol
            Dim lName As String = "F" & (lCol - FirstCol + 1)
            If pHeaders AndAlso Not IsNothing(CellValue(lSheet, lFirstRow, lCol)) Then
                lName = CStr(CellValue(lSheet, lFirstRow, lCol)).Replace(".", "#")
            End If
            Dim lUnique As String = lName
            Dim lNo As Integer = 0
            While lTable.Columns.Contains(lUnique)
                lNo += 1
                lUnique = lName & lNo
            End While
            If Not IsNothing(lDeclared) AndAlso lDeclared.Columns.Contains(lUnique) Then
                lTable.Columns.Add(lUnique, lDeclared.Columns(lUnique).DataType)
            Else
                lTable.Columns.Add(lUnique, GuessType(lSheet, lDataRow, lLastRow, lCol))
            End If
        Next

        For lIdx As Integer = lDataRow To lLastRow
            If MaxRows >= 0 And lTable.Rows.Count >= MaxRows Then Exit For
            Dim lRow As DataRow = lTable.NewRow
            For Each lColumn As DataColumn In lTable.Columns
                Dim lValue As Object = CellValue(lSheet, lIdx, FirstCol + lColumn.Ordinal)
                If Not IsNothing(lValue) AndAlso lValue.GetType Is lColumn.DataType Then lRow(lColumn) = lValue
            Next
            lTable.Rows.Add(lRow)
        Next

        Return lTable

    End Function

    ''' <summary>
    ''' The sheet's used range: the rows and columns that hold cells. False for an empty sheet, which
    ''' Jet reads as the single cell A1.
    ''' </summary>
    Private Shared Function UsedRange(ByVal Sheet As ISheet, ByRef FirstRow As Integer, ByRef LastRow As Integer, ByRef FirstCol As Integer, ByRef LastCol As Integer) As Boolean
        FirstRow = -1
        LastRow = 0
        FirstCol = Integer.MaxValue
        LastCol = 0
        For lIdx As Integer = Sheet.FirstRowNum To Sheet.LastRowNum
            Dim lRow As IRow = Sheet.GetRow(lIdx)
            If IsNothing(lRow) OrElse lRow.LastCellNum <= 0 Then Continue For
            If FirstRow < 0 Then FirstRow = lIdx
            LastRow = lIdx
            FirstCol = Math.Min(FirstCol, lRow.FirstCellNum)
            LastCol = Math.Max(LastCol, lRow.LastCellNum - 1)
        Next
        If FirstRow >= 0 Then Return True
        FirstRow = 0
        FirstCol = 0
        Return False
    End Function

    ''' <summary>
    ''' A cell's value as Double, DateTime, Boolean or String (a formula gives its last result);
    ''' Nothing for a blank or missing cell or an error.
    ''' </summary>
    Private Shared Function CellValue(ByVal Sheet As ISheet, ByVal Row As Integer, ByVal Col As Integer) As Object
        Dim lCell As ICell = Nothing
        If Not IsNothing(Sheet.GetRow(Row)) Then lCell = Sheet.GetRow(Row).GetCell(Col)
        If IsNothing(lCell) Then Return Nothing
        Dim lType As CellType = lCell.CellType
        If lType = CellType.Formula Then lType = lCell.CachedFormulaResultType
        Select Case lType
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(lCell) Then Return lCell.DateCellValue
                Return lCell.NumericCellValue
            Case CellType.String
                Return lCell.StringCellValue
            Case CellType.Boolean
                Return lCell.BooleanCellValue
        End Select
        Return Nothing
    End Function

    Private Shared Function GuessType(ByVal Sheet As ISheet, ByVal FirstRow As Integer, ByVal LastRow As Integer, ByVal Col As Integer) As Type
        Dim lKinds() As Type = {GetType(Double), GetType(DateTime), GetType(Boolean), GetType(String)}
        Dim lCounts(lKinds.Length - 1) As Integer
        For lIdx As Integer = FirstRow To Math.Min(LastRow, FirstRow + TYPE_GUESS_ROWS - 1)
            Dim lValue As Object = CellValue(Sheet, lIdx, Col)
            If Not IsNothing(lValue) Then lCounts(Array.IndexOf(lKinds, lValue.GetType)) += 1
        Next
        Dim lBest As Integer = 0
        For lIdx As Integer = 1 To lKinds.Length - 1
            If lCounts(lIdx) > lCounts(lBest) Then lBest = lIdx
        Next
        If lCounts(lBest) = 0 Then Return GetType(String)
        Return lKinds(lBest)
    End Function

    Private Shared Function ColumnType(ByVal SqlType As String) As Type
        If Regex.IsMatch(SqlType, "^(n?(var)?char|text|memo|longtext|string)$", RegexOptions.IgnoreCase) Then Return GetType(String)
        If Regex.IsMatch(SqlType, "^(float|double|real|single|int|integer|long|short|smallint|byte|money|currency|decimal|numeric)$", RegexOptions.IgnoreCase) Then Return GetType(Double)
        If Regex.IsMatch(SqlType, "^(bit|yesno|logical|boolean)$", RegexOptions.IgnoreCase) Then Return GetType(Boolean)
        If Regex.IsMatch(SqlType, "^(datetime|date|time)$", RegexOptions.IgnoreCase) Then Return GetType(DateTime)
        Throw New InvalidOperationException("Syntax error in field definition: " & SqlType)
    End Function

    ''' <summary>
    ''' The sheets as tables, sorted by name as Jet lists them.
    ''' </summary>
    Private Function TableNames() As List(Of String)
        Dim lNames As New List(Of String)
        For lIdx As Integer = 0 To pWorkbook.NumberOfSheets - 1
            Dim lName As String = pWorkbook.GetSheetName(lIdx)
            If Regex.IsMatch(lName, "\W") Then lNames.Add("'" & lName & "$'") Else lNames.Add(lName & "$")
        Next
        lNames.Sort(StringComparer.OrdinalIgnoreCase)
        Return lNames
    End Function

    ''' <summary>
    ''' A table's sheet, by "Name$", "'Name$'" or "Name".
    ''' </summary>
    Private Function FindSheet(ByVal Name As String) As ISheet
        If pState <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
        Dim lSheet As ISheet = pWorkbook.GetSheet(Name.Trim("'"c).TrimEnd("$"c))
        If IsNothing(lSheet) Then Throw New InvalidOperationException("Could not find the table '" & Name & "'.")
        Return lSheet
    End Function

    Private Shared Function Unbracket(ByVal Name As String) As String
        If Name.StartsWith("[") Then Return Name.Substring(1, Name.Length - 2)
        Return Name
    End Function

    Private Shared Function NewSchemaTable(ByVal ParamArray Columns() As String) As DataTable
        Dim lTable As New DataTable
        lTable.Columns.Add("TABLE_CATALOG")
        lTable.Columns.Add("TABLE_SCHEMA")
        For Each lName As String In Columns
            lTable.Columns.Add(lName, If(lName = "ORDINAL_POSITION", GetType(Integer), GetType(String)))
        Next
        Return lTable
    End Function

    ''' <summary>
    ''' Keeps the rows whose first columns equal the restrictions given (Nothing matches anything,
    ''' case is ignored), as OLE DB schema rowsets do.
    ''' </summary>
    Private Shared Function Restrict(ByVal Table As DataTable, ByVal Restrictions As Object()) As DataTable
        If IsNothing(Restrictions) Then Return Table
        For Each lRow As DataRow In Table.Select()
            For lIdx As Integer = 0 To Math.Min(Restrictions.Length, Table.Columns.Count) - 1
                If Not IsNothing(Restrictions(lIdx)) AndAlso String.Compare(CStr(Restrictions(lIdx)), lRow(lIdx).ToString, True) <> 0 Then
                    Table.Rows.Remove(lRow)
                    Exit For
                End If
            Next
        Next
        Return Table
    End Function

End Class
