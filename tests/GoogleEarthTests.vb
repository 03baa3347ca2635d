Imports System.Reflection

Public Class GoogleEarthTests

    ''' <summary>
    ''' Reads the private TempFiles list by reflection and returns its last entry, so it must follow
    ''' a click that wrote a temp file; an empty list makes the index -1 and throws.
    ''' </summary>
    Private Function LastTempFile(ByVal MX As MainExplorer) As String
        Dim TempFiles As ArrayList = GetType(MainExplorer).GetField("TempFiles", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(MX)
        Return TempFiles(TempFiles.Count - 1)
    End Function

    <Fact>
    Public Sub SelectedPOIsAreHandedOnAsKml()
        Dim MX As MainExplorer = NewMainExplorer()
        Dim Folder As TreeNode = AddFolder(MX, "Sights", Nothing, NewPOI("A", 19.5, 47.25), NewPOI("B", 1, 2), NewPOI("C", 3, 4))
        ' The third POI gets icon 2 so the last assertion can show the icon survives the KML
        ' hand-off.
        FolderOf(MX, Folder).POIs(2).i_Icon = 2
        MX.TreeView.SelectedNode = Folder
        ' With no Google Earth path the item stays disabled even though a folder is selected.
        MX.GooglePath = Nothing
        CallPrivate(MX, "EnableMenuItems")
        Assert.False(MX.OpenInGoogleEarthCxToolStripMenuItem.Enabled)

        MX.GooglePath = "/bin/true"
        ' Only A is selected, so the written KML holds one folder with A and no subfolders.
        MX.ListView.Items(0).Selected = True
        CallPrivate(MX, "EnableMenuItems")
        Assert.True(MX.OpenInGoogleEarthCxToolStripMenuItem.Enabled)
        MX.OpenInGoogleEarthCxToolStripMenuItem.PerformClick()
        Dim One As New KMLDocument("one", IO.File.ReadAllText(LastTempFile(MX)))
        Assert.Equal("A", One.GetTree()(0).POIs(0).Name)
        Assert.Empty(One.GetTree()(0).Subfolders)

        CallPrivate(MX, "ListViewSelectAll")
        MX.OpenInGoogleEarthCxToolStripMenuItem.PerformClick()
        Dim Three As POIFolder = New KMLDocument("three", IO.File.ReadAllText(LastTempFile(MX))).GetTree()(0)
        Assert.Equal("Sights", Three.Name)
        Assert.Equal(3, Three.POIs.Count)
        Assert.Equal(2, Three.POIs(2).i_Icon)
    End Sub

End Class
