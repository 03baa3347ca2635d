' Reads and writes POI folders, POIs and tracks in a SQLite database through one connection opened
' by the constructor. Folder and POI rows keep their fields in a packed byte blob in the DATA
' column, which POIFolder and POI unpack on read and pack on write. GetTree loads folders first
' and then places each POI into a folder by its group index. Writing is done by clearing a table
' with CleanupDB and inserting each record again through SaveFolder or SavePOI.
Imports System.Data.SQLite
Imports System.IO

Imports System.Text.Encoding
Imports System.Text

Public Class iGODBDocument

    ''' <summary>
    ''' Shared by every query; Nothing when opening failed.
    ''' </summary>
    Private oConn As SQLiteConnection

    Public Enum DBTables
        POIs
        Folders
    End Enum


    Sub New(ByVal FileName As String)
        ' OpenDB swallows its own errors, so a failed open shows up here as a missing or not-open
        ' connection.
        OpenDB(FileName)

        If IsNothing(oConn) Then
            Throw New ApplicationException("Cannot open iGO.db")
        Else
            If Not oConn.State = ConnectionState.Open Then
                Throw New ApplicationException("Cannot open iGO.db")
            End If
        End If
    End Sub


    Public Sub Close()
        If IsNothing(oConn) Then Exit Sub
        ' Closing a missing or already closed connection does nothing, and errors during close are
        ' ignored.
        If Not oConn.State = ConnectionState.Open Then Exit Sub

        Try
            oConn.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub OpenDB(ByVal FileName As String)
        Dim cs As SQLiteConnectionStringBuilder

        Try
            cs = New SQLiteConnectionStringBuilder
            cs.DataSource = FileName
            cs.UseUTF16Encoding = True

            oConn = New SQLiteConnection
            oConn.ConnectionString = cs.ConnectionString
            oConn.Open()
        Catch ex As Exception
            ' On any failure the field is reset so the constructor's check throws.
            oConn = Nothing
        End Try
    End Sub

    Public Function GetTree() As POIFolders
        Dim oTree As POIFolders

        ' Folders must exist before POIs are read, because LoadPOIs places each POI by its
        ' position in this list.
        oTree = LoadGroups()

        LoadPOIs(oTree)

        Return oTree
    End Function

    Public Function LoadGroups() As POIFolders
        Dim cmd As SQLiteCommand
        Dim dr As SQLiteDataReader
        Dim oFolders As New POIFolders

        cmd = New SQLiteCommand("SELECT * FROM WPOIGLOUP_V1", oConn)
        dr = cmd.ExecuteReader
        If Not IsNothing(dr) Then
            If dr.HasRows Then
                While dr.Read
                    Dim oFolder As New POIFolder
                    ' The folder's own fields come from the packed DATA blob; the row ID is kept
                    ' so it can be written back.
                    oFolder.Unpack(DirectCast(dr("DATA"), Byte()))
                    oFolder.i_idx_db = CInt(dr("ID"))

                    oFolders.Add(oFolder)
                End While
            End If
            ' The reader and command are let go at once, so the connection holds no open statement.
            dr.Close()
        End If
        cmd.Dispose()

        Return oFolders
    End Function


    ''' <summary>
    ''' The group index is a position in Folders, not a database ID. With three folders, a POI with
    ''' group 5 or -1 lands in folder 0; with no folders at all, the POI is dropped.
    ''' </summary>
    Private Sub AddPOIToFolder(ByVal oPOI As POI, ByRef Folders As POIFolders)
        If Folders.Count = 0 Then Exit Sub

        If oPOI.i_idx_group < 0 Or oPOI.i_idx_group > Folders.Count - 1 Then
            'Add this POI to folder #0
            Folders.Item(0).POIs.Add(oPOI)
        Else
            Folders.Item(oPOI.i_idx_group).POIs.Add(oPOI)
        End If
    End Sub

    Public Sub LoadPOIs(ByRef Folders As POIFolders)
        Dim cmd As SQLiteCommand
        Dim dr As SQLiteDataReader

        cmd = New SQLiteCommand("SELECT * FROM WPOILABEL_V1", oConn)
        dr = cmd.ExecuteReader
        If Not IsNothing(dr) Then
            If dr.HasRows Then
                While dr.Read
                    Dim oP As New POI

                    oP.Origin = POI.OriginType.iGO
                    oP.Unpack(DirectCast(dr("DATA"), Byte()))
                    oP.i_idx_db = CInt(dr("ID"))

                    AddPOIToFolder(oP, Folders)
                End While
            End If
            dr.Close()
        End If
        cmd.Dispose()

    End Sub


    ''' <summary>
    ''' Any value other than POIs selects the folder table. A failed delete is rethrown as
    ''' iGODBDeleteException without the original error.
    ''' </summary>
    Public Sub CleanupDB(ByVal Table As DBTables)
        Dim cmd As SQLiteCommand
        Dim sTable As String
        Select Case Table
            Case DBTables.POIs
                sTable = "WPOILABEL_V1"
            Case Else
                sTable = "WPOIGLOUP_V1"
        End Select
        cmd = New SQLiteCommand("DELETE FROM " & sTable, oConn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If Not IsNothing(ex) Then
                Throw New iGODBDeleteException
            End If
        End Try
    End Sub

    Public Sub InsertRecord(ByVal Table As DBTables, ByVal ID As Integer, ByVal Key1 As Integer, ByVal Key2 As Integer, ByVal Data As Byte())
        Dim cmd As SQLiteCommand
        Dim sTable As String
        Dim oParam As SQLiteParameter

        Select Case Table
            Case DBTables.POIs
                sTable = "WPOILABEL_V1"
            Case Else
                sTable = "WPOIGLOUP_V1"
        End Select

        cmd = New SQLiteCommand(oConn)

        ' The integer keys go straight into the SQL text, while HDR and DATA are bound as
        ' parameters. HDR is always sent as null and DATA as the full blob.
        cmd.CommandText = String.Format("INSERT INTO {0} (ID, F1, F2, HDR, DATA) values ({1},{2},{3},@HDR,@DATA)", sTable, ID, Key1, Key2)
        oParam = New SQLiteParameter(DbType.Binary)
        oParam.ParameterName = "@HDR"
        oParam.Size = 0
        oParam.Value = Nothing
        cmd.Parameters.Add(oParam)

        oParam = New SQLiteParameter(DbType.Binary)
        oParam.ParameterName = "@DATA"
        oParam.Size = Data.Length
        oParam.Value = Data
        cmd.Parameters.Add(oParam)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If Not IsNothing(ex) Then
                Throw New iGODBInsertException
            End If
        End Try
    End Sub

    Public Sub SaveFolder(ByVal Folder As POIFolder, ByVal idx As Integer)
        ' The index is stored on the folder before packing, so the packed data and the ID column
        ' carry the same value; F1 is always 0 and F2 is the update time.
        Folder.i_idx_db = idx
        Dim data As Byte() = Folder.Pack
        InsertRecord(DBTables.Folders, Folder.i_idx_db, 0, Folder.i_updatetime, data)
    End Sub

    Public Sub SavePOI(ByVal oPOI As POI, ByVal idx_Folder As Integer, ByVal idx As Integer)
        ' The index and folder are set before Pack. The folder index is also written to F1, with
        ' the timestamp in F2.
        oPOI.i_idx_db = idx
        oPOI.i_idx_group = idx_Folder
        Dim data As Byte() = oPOI.Pack
        InsertRecord(DBTables.POIs, oPOI.i_idx_db, oPOI.i_idx_group, oPOI.i_timestamp, data)
    End Sub

    Public Function GetTracks() As Tracks
        Dim trk As Tracks
        Dim cmd As SQLiteCommand
        Dim dr As SQLiteDataReader

        'Data definitions for Track
        '20 bytes: - undefined
        '4 bytes - name length in bytes
        'x bytes - name
        'xx bytes - points data
        Dim TT As Track
        Dim TrackHDR As Byte()
        Dim NameLen As Integer
        Dim br As BinaryReader
        Dim mStream As MemoryStream

        trk = New Tracks
        cmd = New SQLiteCommand("SELECT * FROM TRACKS_V1", oConn)
        dr = cmd.ExecuteReader
        If Not IsNothing(dr) Then
            If dr.HasRows Then
                While dr.Read
                    TT = New Track
                    ' The track name is read from the HDR column and the points from DATA.
                    TrackHDR = DirectCast(dr("HDR"), Byte())
                    mStream = New MemoryStream(TrackHDR)
                    br = New BinaryReader(mStream)
                    br.ReadBytes(20)
                    NameLen = br.ReadInt32()
                    ' The length counts UTF-16 characters, so it is doubled to get bytes: a length
                    ' of 5 reads 10 bytes.
                    TT.Name = Unicode.GetString(br.ReadBytes(NameLen * 2))

                    TT.LoadTrack(DirectCast(dr("DATA"), Byte()))

                    trk.Add(TT)
                End While
            End If
            dr.Close()
        End If
        cmd.Dispose()

        GetTracks = trk
    End Function
End Class
