Imports System.IO

''' <summary>Writes the input files that the tests import.</summary>
Public Module Files

    Public Function TempFile(ByVal Name As String) As String
        ' Every test writes into one shared igo-tests folder under the temp path, which is created
        ' if missing. Reusing a name overwrites the earlier file.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "igo-tests")
        Directory.CreateDirectory(Folder)
        Return Path.Combine(Folder, Name)
    End Function

    Public Function Write(ByVal Name As String, ByVal Text As String, Optional ByVal Enc As Text.Encoding = Nothing) As String
        Dim FileName As String = TempFile(Name)
        ' When no encoding is given, the text is written as UTF-8 without a byte order mark.
        File.WriteAllText(FileName, Text, If(Enc, New Text.UTF8Encoding(False)))
        Return FileName
    End Function

    ''' <summary>
    ''' Two folders hold three placemarks: one placemark has no altitude and one has no description.
    ''' </summary>
    Public Const TwoFolderKml As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" &
        "<kml xmlns=""http://earth.google.com/kml/2.1""><Document>" &
        "<Folder><name>Bridges</name>" &
        "<Placemark><name>Chain Bridge</name><description>Old</description><Point><coordinates>19.0437,47.4989,105</coordinates></Point></Placemark>" &
        "<Placemark><name>Elisabeth Bridge</name><Point><coordinates>19.0500,47.4900</coordinates></Point></Placemark></Folder>" &
        "<Folder><name>Hills</name>" &
        "<Placemark><name>Gellért Hill</name><description>View</description><Point><coordinates>19.0470,47.4860,235</coordinates></Point></Placemark></Folder>" &
        "</Document></kml>"

    ''' <summary>A POI as the tests build them.</summary>
    Public Function NewPOI(ByVal Name As String, ByVal Lon As Double, ByVal Lat As Double, Optional ByVal Description As String = "") As POI
        Dim P As New POI
        P.Name = Name
        P.Lon = Lon
        P.Lat = Lat
        P.Description = Description
        Return P
    End Function

    ''' <summary>Adds a folder with the given POIs under Parent (Nothing: top level) as the program loads one.</summary>
    Public Function AddFolder(ByVal MX As MainExplorer, ByVal Name As String, ByVal Parent As TreeNode, ByVal ParamArray POIs() As POI) As TreeNode
        Dim F As New POIFolder
        F.Name = Name
        For Each P As POI In POIs
            F.POIs.Add(P)
        Next
        ' The last argument is True only when the parent is the root node. The new node is then
        ' found by the folder's ID anywhere in the tree.
        MX.LoadFolder(F, Parent, Parent Is MX.iGODBFolderNode)
        Return FindNode(MX.TreeView.Nodes, F.ID)
    End Function

    ''' <summary>
    ''' Searches depth-first and returns the first node whose Guid tag matches, or Nothing when no
    ''' node does. It expects every node's tag to hold a Guid.
    ''' </summary>
    Public Function FindNode(ByVal Nodes As TreeNodeCollection, ByVal ID As Guid) As TreeNode
        For Each N As TreeNode In Nodes
            If CType(N.Tag, Guid) = ID Then Return N
            Dim Found As TreeNode = FindNode(N.Nodes, ID)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    Public Function FolderOf(ByVal MX As MainExplorer, ByVal Node As TreeNode) As POIFolder
        ' Folders are keyed by their node's Guid tag.
        Return MX.TreeFolders(Node.Tag)
    End Function

End Module
