' Reads an Excel workbook through the Jet OLE DB provider and shows its contents in message boxes.
' Test opens the connection, lists tables from the provider's schema and fills a DataSet from the
' first one. It then shows the column names in one box and every row's column-value pairs in a
' second. SetExplorer stores the MainExplorer reference.
Imports System.Data.OleDb


Public Class XLSDocument
    Private pMX As MainExplorer


    Public Sub SetExplorer(ByVal MX As MainExplorer)
        pMX = MX
    End Sub


    Public Sub Test(ByVal FileName As String)

        ' HDR=NO makes the first row read as data, so columns get names assigned by the provider
        ' instead of headers taken from the first row.
        Dim myConnection As OleDbConnection = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=False;Extended Properties=""Excel 8.0;HDR=NO""", FileName))


        myConnection.Open()

        Dim dt As DataTable
        ' The fourth restriction filters on the table type "Table". If nothing matches,
        ' alSheetNames(0) below throws.
        dt = myConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "Table"})

        Dim alSheetNames As New ArrayList

        For Each dr As DataRow In dt.Rows
            alSheetNames.Add(CType(dr("TABLE_NAME"), String))
        Next

        'объявляем объекты System.Data.OleDb для чтения данных из файла
        Dim sQuery As String = String.Format("SELECT * FROM [{0}]", alSheetNames(0))
        ' The first listed table is read.
        Dim myCommand As OleDbCommand = New OleDbCommand(sQuery, myConnection)
        Dim myDataAdapter As OleDbDataAdapter = New OleDbDataAdapter(myCommand)

        'объявляем объекты System.Data для заполнения данными считанными из файла Excel 
        Dim ds As DataSet = New DataSet(CType(alSheetNames(0), String))
        'заполняем DataSet данными считанными из файла Excel
        myDataAdapter.Fill(ds)
        Dim tb As DataTable = ds.Tables(0)

        Dim sMessage As String
        sMessage = "Coloumns:" & vbNewLine
        For Each col As DataColumn In tb.Columns
            sMessage &= col.ColumnName & vbNewLine
        Next

        MsgBox(sMessage)

        sMessage = ""
        For Each row As DataRow In tb.Rows
            For Each col As DataColumn In tb.Columns
                sMessage = sMessage & col.ColumnName & ": " & row(col.ColumnName) & "; "
            Next
            sMessage &= vbNewLine
        Next

        MsgBox(sMessage)

        ' отключаем подключение к источнику данных
        myConnection.Close()

    End Sub
End Class
