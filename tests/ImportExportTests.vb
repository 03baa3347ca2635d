Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

Public Class ImportExportTests

    ''' <summary>
    ''' Drops one file on Target through the private DragDropImportFiles and returns the folder of
    ''' Target's last child, taking the import to append its folder there; for a two-folder KML that
    ''' is the second folder.
    ''' </summary>
    Private Function Import(ByVal MX As MainExplorer, ByVal Target As TreeNode, ByVal FileName As String) As POIFolder
        CallPrivate(MX, "DragDropImportFiles", New String() {FileName}, Target)
        Return FolderOf(MX, Target.LastNode)
    End Function

    <Fact>
    Public Sub KmlFoldersImportIntoTheSelectedFolder()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Target As TreeNode = AddFolder(MX, "Trip", Nothing)
        Import(MX, Target, Write("two.kml", TwoFolderKml))
        ' The KML's two folders land directly under Target, not inside a folder named after the
        ' file.
        Assert.Equal(2, Target.Nodes.Count)
        Dim Bridges As POIFolder = FolderOf(MX, Target.Nodes(0))
        Assert.Equal("Bridges", Bridges.Name)
        Assert.Equal("Chain Bridge", Bridges.POIs(0).Name)
        Assert.Equal("Old", Bridges.POIs(0).Description)
        Assert.Equal(19.0437, Bridges.POIs(0).Lon, 6)
        Assert.Equal(47.4989, Bridges.POIs(0).Lat, 6)
        Assert.Equal(105, Bridges.POIs(0).Alt)
        Assert.Equal("Gellért Hill", FolderOf(MX, Target.Nodes(1)).POIs(0).Name)
        Dim Built As New KMLDocument
        ' The subfolder is reached by a slash-separated path that starts with the root folder's
        ' name.
        Built.AddFolder(New POIFolder With {.Name = "Sub"}, Built.AddRootFolder("Trip"), False)
        Assert.NotNull(Built.GetFolder("Trip/Sub"))

        ' KML 2.2, a folder without a name, and a comment in a placemark, exported and read back.
        Dim Kml22 As String = TwoFolderKml.Replace("http://earth.google.com/kml/2.1", "http://www.opengis.net/kml/2.2").Replace("<name>Hills</name>", "").Replace("<Placemark><name>Gell", "<Placemark><!-- note --><name>Gell")
        Dim Target22 As TreeNode = AddFolder(MX, "Trip 2.2", Nothing)
        Import(MX, Target22, Write("two22.kml", Kml22))
        ' With its name removed, the second folder takes the localized AnonymousFolderName text.
        Assert.Equal(MX.RM.GetString("AnonymousFolderName"), Target22.Nodes(1).Text)
        Dim Kml As String = TempFile("out22.kml")
        ' ParseFolderForExport builds a POIFolder from the node and its children, which
        ' ExportToKMLFile writes, returning True.
        Assert.True(CallPrivate(MX, "ExportToKMLFile", CallPrivate(MX, "ParseFolderForExport", Target22), Kml))
        Dim Back As TreeNode = AddFolder(MX, "Back", Nothing)
        Import(MX, Back, Kml)
        Dim All As New List(Of POI)
        Collect(MX, Back, All)
        ' The placemark that held the comment keeps its latitude through export and re-import.
        Assert.Equal(47.486, All.Find(Function(P) P.Name = "Gellért Hill").Lat, 6)
    End Sub

    <Fact>
    Public Sub KmzGpxOv2AndUnmarkedTextImport()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Target As TreeNode = AddFolder(MX, "Trip", Nothing)

        Dim Kmz As String = TempFile("two.kmz")
        Using Zip As New ZipOutputStream(File.Create(Kmz))
            Zip.PutNextEntry(New ZipEntry("doc.kml"))
            ' Encoding U+FEFF in UTF-8 puts a three-byte byte-order mark before the KML, so the
            ' entry starts with a mark the import has to get past.
            Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(ChrW(&HFEFF) & TwoFolderKml)
            Zip.Write(Bytes, 0, Bytes.Length)
        End Using
        Assert.Equal("Gellért Hill", Import(MX, Target, Kmz).POIs(0).Name)

        Dim Gpx As POIFolder = Import(MX, Target, Write("w.gpx", "<?xml version=""1.0""?><gpx version=""1.0""><wpt lat=""47.5"" lon=""19.04""><ele>120</ele><name>Parliament</name><desc>River side</desc></wpt></gpx>"))
        ' A GPX file becomes one folder named after the file without its extension.
        Assert.Equal("w", Gpx.Name)
        Assert.Equal("Parliament", Gpx.POIs(0).Name)
        Assert.Equal("River side", Gpx.POIs(0).Description)
        Assert.Equal(19.04, Gpx.POIs(0).Lon, 6)
        Assert.Equal(120, Gpx.POIs(0).Alt)

        Dim Ov2 As String = TempFile("t.ov2")
        Using W As New BinaryWriter(File.Create(Ov2))
            ' One record: type byte 2, then its total length 19 (1 type byte, three 4-byte
            ' integers and the 6 bytes of the null-terminated name), then longitude and latitude
            ' as integers in hundred-thousandths, so 1904000 reads as 19.04 and 4750000 as 47.5.
            W.Write(CByte(2)) : W.Write(13 + 6) : W.Write(1904000) : W.Write(4750000) : W.Write(Text.Encoding.ASCII.GetBytes("Opera" & vbNullChar))
        End Using
        Dim Tom As POIFolder = Import(MX, Target, Ov2)
        Assert.Equal("Opera", Tom.POIs(0).Name)
        Assert.Equal(19.04, Tom.POIs(0).Lon, 6)
        Assert.Equal(47.5, Tom.POIs(0).Lat, 6)

        ' A text file without a byte-order mark, in UTF-16, is read through UniTextReader.
        Dim Wide As POIFolder = Import(MX, Target, Write("wide.kml", TwoFolderKml.Replace("UTF-8", "UTF-16"), New Text.UnicodeEncoding(False, False)))
        Assert.Equal("Gellért Hill", Wide.POIs(0).Name)
        ' The same with a letter beyond Latin-1, and a file in the ANSI code page ending in an accent.
        Wide = Import(MX, Target, Write("wide2.kml", TwoFolderKml.Replace("UTF-8", "UTF-16").Replace("Gellért", "Gellért ő"), New Text.UnicodeEncoding(False, False)))
        Assert.Equal("Gellért ő Hill", Wide.POIs(0).Name)
        Assert.Single(Import(MX, Target, Write("ansi.csv", "19.04,47.5,Café" & vbLf, Text.Encoding.GetEncoding(28591))).POIs)

        ' An archive whose KML is empty is refused.
        Using Zip As New ZipOutputStream(File.Create(Kmz))
            Zip.PutNextEntry(New ZipEntry("doc.kml"))
        End Using
        ' The preset OK answers the refusal message; Answered holding one entry shows one message
        ' was shown.
        Answer("OK")
        CallPrivate(MX, "DragDropImportFiles", New String() {Kmz}, Target)
        Assert.Single(Answered)
    End Sub

    <Fact>
    Public Sub CsvReadsBothFieldOrdersAndFolderMarkers()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Target As TreeNode = AddFolder(MX, "Trip", Nothing)
        ' Traced: the # comment is skipped; 19.04,47.5,Bridge,Old one is read as lon, lat, name,
        ' description; Hill,19.05,47.49 puts the name first; Bad,x,47 is dropped since x is no
        ' number; the Folder marker opens a subfolder More that takes 1.5,2.5,Far.
        Dim Csv As POIFolder = Import(MX, Target, Write("p.csv", "# comment" & vbCrLf & "19.04,47.5,Bridge,Old one" & vbCrLf & "Hill,19.05,47.49" & vbCrLf &
                                                              "Bad,x,47" & vbCrLf & "# Folder: More" & vbCrLf & "1.5,2.5,Far" & vbCrLf))
        Assert.Equal(2, Csv.POIs.Count)
        Assert.Equal("Bridge", Csv.POIs(0).Name)
        Assert.Equal("Old one", Csv.POIs(0).Description)
        Assert.Equal("Hill", Csv.POIs(1).Name)
        Assert.Equal(19.05, Csv.POIs(1).Lon, 6)
        ' The marker's subfolder is the first child of the imported folder.
        Dim More As POIFolder = FolderOf(MX, Target.LastNode.Nodes(0))
        Assert.Equal("More", More.Name)
        Assert.Equal(2.5, More.POIs(0).Lat, 6)
    End Sub

    <Fact>
    Public Sub FileTypeChecksFollowExtensionAndContent()
        Dim MX As MainExplorer = NewMainExplorer()
        ' Arguments are the expected type, the file name and the text read from it; the extension
        ' and the content must both agree with the type.
        Assert.True(CallPrivate(MX, "CheckFileType", "KML", "a.kml", "<?xml?><kml>"))
        Assert.False(CallPrivate(MX, "CheckFileType", "KML", "a.kml", "<gpx>"))
        Assert.False(CallPrivate(MX, "CheckFileType", "GPX", "a.kml", "<gpx>"))
        ' A CSV passes with an upper-case extension and no content given.
        Assert.True(CallPrivate(MX, "CheckFileType", "CSV", "a.CSV", Nothing))

        ' A file whose content is not what its extension says is refused, and nothing is added.
        Dim Target As TreeNode = AddFolder(MX, "Trip", Nothing)
        Answer("OK")
        CallPrivate(MX, "DragDropImportFiles", New String() {Write("fake.gpx", "<kml><Placemark/></kml>")}, Target)
        Assert.Single(Answered)
        Assert.Equal(0, Target.Nodes.Count)
    End Sub

    <Fact>
    Public Sub TreeExportsToKmlGpxAndCsvAndReadsBack()
        Dim MX As MainExplorer = NewMainExplorer()
        ' Commas in the name and description check that the CSV export keeps them inside their
        ' fields.
        Dim Top As TreeNode = AddFolder(MX, "Top", Nothing, NewPOI("A, north", 19.5, 47.25, "first, old"))
        ' Negative coordinates in a subfolder check signs and nesting in each format.
        AddFolder(MX, "Sub", Top, NewPOI("B", -3.75, -10.5))
        Dim Tree As POIFolder = CallPrivate(MX, "ParseFolderForExport", Top)
        For Each Ext As String In New String() {"kml", "gpx", "csv"}
            Dim FileName As String = TempFile("out." & Ext)
            ' The export method name is built from the extension, as ExportToKMLFile,
            ' ExportToGPXFile or ExportToCSVFile.
            Assert.True(CallPrivate(MX, "ExportTo" & Ext.ToUpper & "File", Tree, FileName))
            Dim Back As TreeNode = AddFolder(MX, Ext, Nothing)
            Import(MX, Back, FileName)
            Dim All As New List(Of POI)
            ' Collecting across all subfolders lets formats that keep or flatten folders be
            ' checked alike.
            Collect(MX, Back, All)
            Assert.Equal(2, All.Count)
            Dim B As POI = All.Find(Function(P) P.Name = "B")
            Assert.Equal(-3.75, B.Lon, 6)
            Assert.Equal(-10.5, B.Lat, 6)
            Assert.Equal("first, old", All.Find(Function(P) P.Name = "A, north").Description)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first: adds the node's own POIs, then recurses into each child in tree order.
    ''' </summary>
    Private Sub Collect(ByVal MX As MainExplorer, ByVal Node As TreeNode, ByVal All As List(Of POI))
        For Each P As POI In FolderOf(MX, Node).POIs
            All.Add(P)
        Next
        For Each N As TreeNode In Node.Nodes
            Collect(MX, N, All)
        Next
    End Sub

End Class
