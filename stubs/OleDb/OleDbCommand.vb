' Stand-in for System.Data.OleDb's command, reader, data adapter and parameter list, for the Jet
' stand-in in OleDbConnection.vb (see there); in the program's root namespace for the same reason.

Public Class OleDbCommand

    Public Property CommandText As String
    Public Property Connection As OleDbConnection
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
        Me.CommandText = CommandText
        Me.Connection = Connection
    End Sub

    Public Function ExecuteReader() As OleDbDataReader
        Return New OleDbDataReader(CType(Connection.Execute(CommandText, Parameters), DataTable))
    End Function

    ''' <summary>
    ''' The number of rows written; -1 for a SELECT.
    ''' </summary>
    Public Function ExecuteNonQuery() As Integer
        Dim lResult As Object = Connection.Execute(CommandText, Parameters)
        If TypeOf lResult Is DataTable Then Return -1
        Return CInt(lResult)
    End Function

End Class

''' <summary>
''' OLE DB parameters are positional: the values stand for the "?" in order, and names play no part.
''' </summary>
Public Class OleDbParameterCollection
    Inherits List(Of Object)

    Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
        Add(Value)
    End Sub

End Class

Public Class OleDbDataReader

    Private pReader As DataTableReader

    Friend Sub New(ByVal Table As DataTable)
        pReader = Table.CreateDataReader
    End Sub

    Public ReadOnly Property HasRows() As Boolean
        Get
            Return pReader.HasRows
        End Get
    End Property

    Public Function Read() As Boolean
        Return pReader.Read
    End Function

    Default Public ReadOnly Property Item(ByVal Ordinal As Integer) As Object
        Get
            Return pReader(Ordinal)
        End Get
    End Property

    Public Sub Close()
        pReader.Close()
    End Sub

End Class

Public Class OleDbDataAdapter

    Private pSelectCommand As OleDbCommand

    Public Sub New(ByVal SelectCommand As OleDbCommand)
        pSelectCommand = SelectCommand
    End Sub

    ''' <summary>
    ''' Adds the rows read as the DataSet's table "Table"; returns their count.
    ''' </summary>
    Public Function Fill(ByVal DataSet As DataSet) As Integer
        Dim lTable As DataTable = CType(pSelectCommand.Connection.Execute(pSelectCommand.CommandText, pSelectCommand.Parameters), DataTable)
        lTable.TableName = "Table"
        DataSet.Tables.Add(lTable)
        Return lTable.Rows.Count
    End Function

End Class
