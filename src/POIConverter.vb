''' <summary>
''' Parses a binary POI file record by record into a POI collection as soon as the document is
''' constructed, and GetTree wraps that collection in a one-folder list named after the file. Each
''' record starts with a type byte: types 2 and 3 carry integer coordinates and an optional name,
''' while types 0 and 1 are skipped. POIConverter copies poiconvert.exe into a working directory and
''' runs it to decode iGO.db into iGO.kml or to encode it back. WorkingDir is joined to file names
''' by plain concatenation, so it must end with a path separator.
''' </summary>
Public Class OV2Document

    Private pMX As MainExplorer
    Private pFileName As String   'Storage for the name of the file
    Private pPOIs As POIs         'Colleciton of POIs extracted during load

    Public Sub New(ByVal FileName As String, ByVal MX As MainExplorer)

        ' pPOIs must exist before LoadPOIs runs, and a malformed file makes the constructor itself
        ' throw.
        pFileName = FileName
        pMX = MX
        pPOIs = New POIs
        LoadPOIs()

    End Sub

    Private Sub LoadPOIs()

        ' LoadPOIs
        '
        ' Builds the collection of POIs for this document
        '
        Dim IDByte As Byte
        Dim RecordLen, Lon, Lat As Integer
        Dim BR As System.IO.BinaryReader
        Dim FS As New System.IO.FileStream(pFileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)

        Do While BR.BaseStream.Position < BR.BaseStream.Length

            IDByte = BR.ReadByte()
            Dim NewPOI As POI
            Dim NewName As String

            Select Case IDByte

                Case 0
                    '
                    'Non-useful record - ignore
                    '
                    RecordLen = BR.ReadInt32()

                    ' Here the length includes the type byte and the length field (1+4 = 5), so
                    ' RecordLen 12 skips 7 more bytes, and a value of 5 or less skips nothing.
                    If RecordLen > 5 Then
                        BR.ReadBytes(RecordLen - 5)
                    End If

                Case 1

                    ' A type 1 record has a fixed size: the 20 bytes after the type byte are read
                    ' and discarded.
                    BR.ReadBytes(20)

                Case 2

                    RecordLen = BR.ReadInt32()
                    Lon = BR.ReadInt32()
                    Lat = BR.ReadInt32()
                    ' RecordLen counts the whole record: type byte, length, Lon and Lat (1+4+4+4 =
                    ' 13), so RecordLen 20 leaves 7 name bytes.
                    If RecordLen > 13 Then
                        NewName = System.Text.Encoding.Default.GetString(BR.ReadBytes(RecordLen - 13))
                        ' The name is cut at the first null, so padding such as "Cafe" followed by
                        ' three nulls becomes "Cafe".
                        If NewName.IndexOf(ControlChars.NullChar) > -1 Then
                            NewName = NewName.Substring(0, NewName.IndexOf(ControlChars.NullChar))
                        End If
                    Else
                        ' Records without name bytes get a localized placeholder name from the
                        ' resource manager.
                        NewName = pMX.RM.GetString("AnonymousPOIName")
                    End If
                    NewPOI = New POI
                    ' Coordinates are stored in hundred-thousandths of a degree, so Lon 512345
                    ' becomes 5.12345.
                    NewPOI.Lon = Lon / 100000.0
                    NewPOI.Lat = Lat / 100000.0
                    NewPOI.Name = NewName
                    pPOIs.Add(NewPOI)

                Case 3

                    RecordLen = BR.ReadInt32()
                    Lon = BR.ReadInt32()
                    Lat = BR.ReadInt32()
                    ' Type 3 records are parsed exactly like type 2.
                    If RecordLen > 13 Then
                        NewName = System.Text.Encoding.Default.GetString(BR.ReadBytes(RecordLen - 13))
                        If NewName.IndexOf(ControlChars.NullChar) > -1 Then
                            NewName = NewName.Substring(0, NewName.IndexOf(ControlChars.NullChar))
                        End If
                    Else
                        NewName = pMX.RM.GetString("AnonymousPOIName")
                    End If
                    NewPOI = New POI
                    NewPOI.Lon = Lon / 100000.0
                    NewPOI.Lat = Lat / 100000.0
                    NewPOI.Name = NewName
                    pPOIs.Add(NewPOI)

                Case Else
                    Throw New iGOOV2Exception

            End Select

        Loop
        FS.Close()

    End Sub

    Public Function GetTree() As POIFolders
        '
        ' Creates a POIFolders list (with a single child) containing the POIs from this document
        '
        Dim NewFolder As New POIFolder
        ' "C:\Maps\Shops.ov2" gives the folder name "Shops".
        NewFolder.Name = IO.Path.GetFileNameWithoutExtension(pFileName)
        NewFolder.POIs = pPOIs
        Dim RootNode As New POIFolders
        RootNode.Add(NewFolder)
        Return RootNode

    End Function

End Class

Public Class POIConverter

    Public Sub New()

    End Sub

    Public Function Decode(ByVal WorkingDir As String) As String
        '
        ' Convert the iGO.db file to iGO.kml using the poiconvert file
        '
        Try
            ' The tool is copied from the application's Tools folder only when it is not already
            ' in WorkingDir.
            If Not IO.File.Exists(WorkingDir & "poiconvert.exe") Then
                IO.File.Copy(IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Tools\poiconvert.exe", WorkingDir & "poiconvert.exe", True)
            End If
            ' Any earlier output is removed before conversion, so the returned path refers to the
            ' file this run writes.
            IO.File.Delete(WorkingDir & "igo.kml")
        Catch ex As Exception
            Throw New POIConvertException
        End Try
        ' The "d" argument makes the tool decode, and "e" in Encode makes it encode; both block
        ' until the tool exits.
        Convert(WorkingDir, "d")
        Return WorkingDir & "iGO.kml"

    End Function

    Public Function Encode(ByVal WorkingDir As String) As String
        '
        ' Convert the iGO.kml file to iGO.db using the poiconvert file
        '
        Try
            If Not IO.File.Exists(WorkingDir & "poiconvert.exe") Then
                IO.File.Copy(IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Tools\poiconvert.exe", WorkingDir & "poiconvert.exe", True)
            End If
        Catch ex As Exception
            Throw New POIConvertException
        End Try
        Convert(WorkingDir, "e")
        Return WorkingDir & "iGO.db"

    End Function

    Private Sub Convert(ByVal WorkingDir As String, ByVal Arguments As String)

        ' The tool runs with a hidden window and WorkingDir as its current directory, so it finds
        ' iGO.db or iGO.kml there.
        Dim StartInfo As New ProcessStartInfo(WorkingDir & "poiconvert.exe", Arguments)
        StartInfo.WorkingDirectory = WorkingDir
        StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Try
            Using ConvertProcess As Process = Process.Start(StartInfo)
                ' Int32.MaxValue milliseconds is about 24.8 days, which in practice waits until
                ' the tool exits.
                ConvertProcess.WaitForExit(Int32.MaxValue)
                ' A nonzero exit code, like any failure to start the tool, is reported as
                ' POIConvertException.
                If ConvertProcess.ExitCode <> 0 Then
                    Throw New POIConvertException
                End If
            End Using
        Catch ex As Exception
            Throw New POIConvertException
        End Try

    End Sub

End Class
