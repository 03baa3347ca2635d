Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' Tests the Excel export into NPOI .xls workbooks and the dialog that maps POI fields to sheet
''' columns.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' Writes a workbook with an empty sheet "Empty" and a sheet "Places" whose header row names its
    ''' columns, above one row of values.
    ''' </summary>
    Private Function NewWorkbook() As String
        Dim Book As New HSSFWorkbook
        Book.CreateSheet("Empty")
        Dim Places As ISheet = Book.CreateSheet("Places")
        ' Fourteen values fill two rows of seven: a header row, then one data row.
        Dim Values() As Object = {"ID", "Title", "Notes", "Lon", "Lat", "Elevation", "Category", 1, "Castle", "old", 19.03, 47.49, 167, "Sights"}
        For I As Integer = 0 To Values.Length - 1
            Dim Cell As ICell = If(Places.GetRow(I \ 7), Places.CreateRow(I \ 7)).CreateCell(I Mod 7)
            ' Strings become text cells and the rest become numeric cells, so ID 1 and Elevation
            ' 167 are stored as doubles.
            If TypeOf Values(I) Is String Then Cell.SetCellValue(CStr(Values(I))) Else Cell.SetCellValue(CDbl(Values(I)))
        Next
        Dim FileName As String = TempFile("book.xls")
        Using F As FileStream = File.Create(FileName)
            Book.Write(F)
        End Using
        Return FileName
    End Function

    Private Function ReadSheet(ByVal FileName As String, ByVal Name As String) As ISheet
        Using F As FileStream = File.OpenRead(FileName)
            ' The file is read again from disk, so the check sees what the export wrote.
            Return New HSSFWorkbook(F).GetSheet(Name)
        End Using
    End Function

    Private Function OpenDialog(ByVal FileName As String, ByVal Sheet As String) As ExcelExportDlg
        Dim Dlg As New ExcelExportDlg(NewMainExplorer(), FileName)
        Dlg.Show()
        ' The sheet is chosen by name through the combo's FindString, which sets off the dialog's
        ' column hints.
        Dlg.Worksheets.SelectedIndex = Dlg.Worksheets.FindString(Sheet)
        Return Dlg
    End Function

    ''' <summary>The item each field's combo is on: Name, Description, Lon, Lat, Alt, Folder.</summary>
    Private Function Picks(ByVal Dlg As ExcelExportDlg) As Integer()
        Return {Dlg.NameColumn.SelectedIndex, Dlg.DescColumn.SelectedIndex, Dlg.LonColumn.SelectedIndex, Dlg.LatColumn.SelectedIndex, Dlg.AltColumn.SelectedIndex, Dlg.FolderColumn.SelectedIndex}
    End Function

    <Fact>
    Public Sub TreeExportsToANewSheetAndATextFileShowsTheOpenError()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Top As TreeNode = AddFolder(MX, "Top", Nothing, NewPOI("A", 19.5, 47.25, "first"))
        AddFolder(MX, "Sub", Top, NewPOI("B", -3.75, -10.5))
        Dim FileName As String = NewWorkbook()
        Answer("OK")
        ' The folder tree is flattened and written to a new POIs sheet. Its columns are Name,
        ' Description, Lon and so on, with Folder in column 5 holding each POI's subfolder name.
        Assert.True(CallPrivate(MX, "ExportToXLSFile", CallPrivate(MX, "ParseFolderForExport", Top), FileName))
        Dim Rows As ISheet = ReadSheet(FileName, "POIs")
        Assert.Equal("Name", Rows.GetRow(0).GetCell(0).StringCellValue)
        Assert.Equal("first", Rows.GetRow(1).GetCell(1).StringCellValue)
        Assert.Equal(-3.75, Rows.GetRow(2).GetCell(2).NumericCellValue)
        Assert.Equal("Sub", Rows.GetRow(2).GetCell(5).StringCellValue)

        ' Shown without ShowDialog, so that the answer goes to the error box and not to the dialog.
        Dim Dlg As New ExcelExportDlg(MX, Write("text.xls", "not a workbook"))
        Answer("OK")
        Dlg.Show()
        ' Exactly one box, the open error, was answered, and the dialog ends as cancelled.
        Assert.Single(Answered)
        Assert.Equal(DialogResult.Cancel, Dlg.DialogResult)
    End Sub

    <Fact>
    Public Sub HintsPickTheNamedColumnsAndEachColumnTakesOneFittingField()
        Dim FileName As String = NewWorkbook()
        Dim Dlg As ExcelExportDlg = OpenDialog(FileName, "Places")
        Assert.Equal("Title (Castle, ...)", Dlg.NameColumn.Text)
        ' Item 0 is no column, so column k is item k + 1: Title gives 2, up to Category at 7.
        Assert.Equal({2, 3, 4, 5, 6, 7}, Picks(Dlg))
        Assert.Equal("# Lon (19.03, ...)", Dlg.LonColumn.Text)

        ' A numeric column is refused for a text field; a column taken by another field leaves that one.
        Dlg.NameColumn.SelectedIndex = 1
        ' Item 1 is the numeric ID column, which a text field refuses, so the pick falls back to
        ' 0.
        Assert.Equal(0, Dlg.NameColumn.SelectedIndex)
        Dlg.NameColumn.SelectedIndex = 7
        ' Taking Category, item 7, for Name clears Folder, which had held it.
        Assert.Equal({7, 3, 4, 5, 6, 0}, Picks(Dlg))

        Dim Folder As New POIFolder
        Folder.POIs.Add(NewPOI("A", 19.5, 47.25, "first"))
        Dlg.AddFolder(Folder)
        Dlg.OK_Button.PerformClick()
        ' Row 2 is appended under the header and the existing row; Name is written to Category's
        ' column 6, and Description to Notes.
        Dim Row As IRow = ReadSheet(FileName, "Places").GetRow(2)
        Assert.Equal("A", Row.GetCell(6).StringCellValue)
        Assert.Equal("first", Row.GetCell(2).StringCellValue)
        Assert.Equal(19.5, Row.GetCell(3).NumericCellValue)
    End Sub

    <Fact>
    Public Sub NewSheetPacksTheMappedFieldsIntoTheFirstColumns()
        Dim Dlg As ExcelExportDlg = OpenDialog(NewWorkbook(), "Places")
        ' Unchecking the header row of a sheet, then taking a new sheet, lists the new columns once.
        Dlg.UseFirstRowAsColumnNames.Checked = False
        ' Unchecking the header and then choosing the empty sheet gives one new column per field,
        ' plus the none item.
        Dlg.Worksheets.SelectedIndex = 0
        Assert.Equal(7, Dlg.NameColumn.Items.Count)
        Assert.Equal({1, 2, 3, 4, 5, 6}, Picks(Dlg))
        Dlg.DescColumn.SelectedIndex = 0
        Assert.Equal({1, 0, 2, 3, 4, 5}, Picks(Dlg))
        Dlg.NameColumn.SelectedIndex = 3
        ' Name takes Lat's column 3, so Lat is cleared. The rest are repacked in their old order:
        ' Lon becomes 1, Name 2, Alt 3, Folder 4.
        Assert.Equal({2, 0, 1, 0, 3, 4}, Picks(Dlg))
        Dlg.Cancel_Button.PerformClick()
    End Sub

    <Fact>
    Public Sub WorkbookCheckShowsTheColumnsAndRowsOfAOneSheetWorkbook()
        ' The main window is built for its settings and language, and is not used otherwise.
        NewMainExplorer()
        Dim Book As New HSSFWorkbook
        Book.CreateSheet("Only").CreateRow(0).CreateCell(0).SetCellValue("Castle")
        Dim FileName As String = TempFile("one.xls")
        Using F As FileStream = File.Create(FileName)
            Book.Write(F)
        End Using
        ' The check shows two boxes in turn, and each is answered with OK.
        Answer("OK", "OK")
        Call New XLSDocument().Test(FileName)
        Assert.Equal(2, Answered.Count)
    End Sub

End Class
