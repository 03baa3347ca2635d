''' <summary>
''' Reads and writes points of interest as comma-separated text, one point per line. The second
''' constructor parses given content into a tree whose first folder is named after the file; each "#
''' Folder: " line opens a new folder placed directly under that first folder, and the points that
''' follow land in it. For export, the first constructor starts empty, AddExportHeader resets the
''' buffer to a header comment, AddFolder appends a folder with all its subfolders, and Save or
''' GetContent hand out the buffer. Reading and writing both switch the thread to the invariant
''' culture so coordinates use a dot as decimal sign.
''' </summary>
Public Class CSVDocument
    Private pMX As MainExplorer
    Private dbPOIFolders As New POIFolders
    Private currentFolder As POIFolder = Nothing 'Pointer to active folder
    Private dbFileName As String
    Private pContent As String
    Private Const CSV_FIELD As String = "(?<=^|,)(\s*""(?<q>[^""]*)""\s*(?=,|$)|[^,]*)"

    Public Sub New(ByVal MX As MainExplorer)
        ' Starts an empty document for export; no folder is created here.
        dbFileName = MainExplorer.RM.GetString("AnonymousFolderName")
        pContent = ""
        pMX = MX
    End Sub

    Public Sub New(ByVal FileName As String, ByVal Content As String, ByVal MX As MainExplorer)
        pMX = MX

        dbFileName = FileName
        ' The root folder exists before parsing, so points ahead of any folder marker go into it,
        ' and LoadFromCsv hangs every marked folder under it as Item(0).
        currentFolder = New POIFolder()
        currentFolder.Name = FileName
        dbPOIFolders.Add(currentFolder)
        LoadFromCsv(Content)
    End Sub

    Public Function GetTree() As POIFolders
        Return dbPOIFolders
    End Function

    Private Sub LoadFromCsv(ByVal Text As String)
        Dim LineBreak As String
        Dim cP As POI

        Dim OldFmt As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' The invariant culture makes IsNumeric and the conversions below read a dot as decimal
        ' sign, so 8.5 is accepted even where the user's culture writes 8,5; the old culture is
        ' put back after the loop.
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture

        ' Lines count as ending in CR LF if that pair occurs anywhere in the text; otherwise the
        ' reversed pair is used as separator.
        If Text.IndexOf(Chr(13) & Chr(10)) > -1 Then
            LineBreak = Chr(13) & Chr(10)
        Else
            LineBreak = Chr(10) & Chr(13)
        End If

        If IsNothing(currentFolder) Then
            currentFolder = New POIFolder
            currentFolder.Name = dbFileName
            dbPOIFolders.Add(currentFolder)
        End If

        Dim Line As String
        Dim subArr() As String
        For Each Line In Text.Split(LineBreak)
            ' Lines starting with # are comments, except a "# Folder: " marker; other lines with
            ' fewer than three fields, such as blank ones, are skipped.
            If Not Line.Trim.StartsWith("#") Then
                ' A field in double quotes, as AddFolder writes a name or description holding a
                ' comma, is read whole and without its quotes.
                Dim subFields As New ArrayList
                For Each subField As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(Line, CSV_FIELD)
                    subFields.Add(If(subField.Groups("q").Success, subField.Groups("q").Value, subField.Value))
                Next
                subArr = subFields.ToArray(GetType(String))
                If subArr.Length >= 3 Then
                    cP = New POI
                    cP.Origin = POI.OriginType.CSV
                    ' Both column orders are accepted: 8.5,47.3,Cafe reads as Lon 8.5, Lat 47.3,
                    ' Name Cafe, and Cafe,8.5,47.3 gives the same point. A line whose coordinates
                    ' are not both numeric is dropped by Continue For.
                    If IsNumeric(subArr(0)) Then
                        cP.Lon = subArr(0)
                        If IsNumeric(subArr(1)) Then
                            cP.Lat = subArr(1)
                            cP.Name = subArr(2).Trim
                        Else
                            Continue For
                        End If
                    Else
                        cP.Name = subArr(0).Trim
                        If IsNumeric(subArr(1)) Then
                            cP.Lon = subArr(1)
                            If IsNumeric(subArr(2)) Then
                                cP.Lat = subArr(2)
                            Else
                                Continue For
                            End If
                        Else
                            Continue For
                        End If
                    End If
                    ' A fourth field is the description; any fields after it are ignored.
                    If subArr.Length > 3 Then cP.Description = subArr(3).Trim
                    currentFolder.POIs.Add(cP)
                End If
            ElseIf Line.TrimStart.StartsWith("# Folder: ") Then
                currentFolder = New POIFolder
                ' The name is everything after the marker, so "# Folder: Fuel" gives Fuel. The
                ' folder becomes a direct child of the first folder, so nesting is not rebuilt on
                ' reading.
                currentFolder.Name = Line.Substring(Line.IndexOf("# Folder: ") + 10)
                dbPOIFolders.Item(0).Subfolders.Add(currentFolder)
            End If

        Next
        System.Threading.Thread.CurrentThread.CurrentCulture = OldFmt
    End Sub

    Public Sub AddExportHeader()
        ' Replaces rather than appends to any earlier content, so it has to come before AddFolder.
        pContent = "# Created by iGO POI Explorer" & Chr(13) & Chr(10) & _
                          "# Format: Lon, Lat, Name, Description" & Chr(13) & Chr(10) & _
                          "#" & Chr(13) & Chr(10)

    End Sub

    Public Sub AddFolder(ByVal Folder As POIFolder, ByVal AddFolderInfo As Boolean)
        ' The marker is written only when requested and only for folders with points; subfolders
        ' follow their parent flat, each with its own marker.
        If AddFolderInfo And Folder.POIs.Count > 0 Then pContent = pContent & "# Folder: " & Folder.Name & Chr(13) & Chr(10)
        Dim pCurPOI As POI
        Dim subFolder As POIFolder
        Dim cName As String
        Dim cDesc As String
        Dim OldFmt As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        For Each pCurPOI In Folder.POIs
            cName = pCurPOI.Name
            cDesc = pCurPOI.Description
            ' Quoting happens only for a comma, matching what CSV_FIELD strips on reading: the
            ' name Cafe, Bar is written inside double quotes.
            If cName.Contains(",") Then cName = Chr(34) & cName & Chr(34)
            If cDesc.Contains(",") Then cDesc = Chr(34) & cDesc & Chr(34)
            ' Line breaks inside descriptions become spaces, so each point stays on one line. A
            ' lone CR or LF is a line break too.
            cDesc = cDesc.Replace(Chr(13) & Chr(10), " ").Replace(Chr(13), " ").Replace(Chr(10), " ")
            ' A blank description gives a three-field line, e.g. 8.5,47.3,Cafe.
            If cDesc.Trim <> "" Then
                pContent &= String.Format("{0},{1},{2},{3}" & Chr(13) & Chr(10), _
                                                             pCurPOI.Lon, _
                                                             pCurPOI.Lat, _
                                                             cName, _
                                                             cDesc)
            Else
                pContent &= String.Format("{0},{1},{2}" & Chr(13) & Chr(10), _
                                                             pCurPOI.Lon, _
                                                             pCurPOI.Lat, _
                                                             cName)
            End If
        Next

        ' The culture is restored before recursing; each recursive call switches it again for its
        ' own points.
        System.Threading.Thread.CurrentThread.CurrentCulture = OldFmt

        For Each subFolder In Folder.Subfolders
            AddFolder(subFolder, AddFolderInfo)
        Next
    End Sub

    Public Sub Save(ByVal FileName As String)
        ' StreamWriter with a path replaces any existing file and writes the buffer exactly as
        ' built.
        Dim NewWriter As New IO.StreamWriter(FileName)
        Try
            NewWriter.Write(pContent)
        Finally
            NewWriter.Close()
        End Try
    End Sub

    Public Function GetContent() As String
        Return pContent
    End Function

End Class
