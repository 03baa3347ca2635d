' Wraps a GPX 1.0 XML document for reading waypoints into POI objects and writing POI folders and
' tracks into it. A new document is built by InitGPX with the gpx root and its namespace
' attributes, while the two-argument constructor parses given text and keeps the first gpx element
' as the root. Every reader and writer works through the shared xRoot field, so one of the
' constructors must have set it first. LoadPOIs and AddFolder switch the thread culture to
' invariant while they run and put the old culture back afterwards, so numbers are read and
' written with a dot separator.
Imports System.Xml

Imports System.Globalization

Public Class GPXDocument
    Inherits XmlDocument

    ''' <summary>
    ''' Name given to the single folder GetTree returns; only the parsing constructor sets it.
    ''' </summary>
    Dim dbFileName As String

    ''' <summary>
    ''' Root gpx element that all reads and appends go through.
    ''' </summary>
    Dim xRoot As XmlElement
    Dim xNSMgr As XmlNamespaceManager

    ''' <summary>
    ''' Builds an empty GPX document, with declaration and root, ready for AddFolder or AddTrack.
    ''' </summary>
    Sub New()
        InitGPX()
    End Sub

    Sub New(ByVal FileName As String, ByVal XML As String)
        Dim xN As XmlNodeList

        ' Any parse failure becomes iGOGPXException, so callers see one exception type for bad
        ' text.
        Try
            LoadXml(XML)
        Catch ex As Exception
            Throw New iGOGPXException
        End Try

        ' The search covers the whole document, so a gpx element anywhere is accepted and the
        ' first one found becomes the root; no gpx element at all is treated as not GPX.
        xN = GetElementsByTagName("gpx")

        If xN.Count < 1 Then
            Throw New iGOGPXException
        End If

        dbFileName = FileName
        xRoot = DirectCast(xN(0), XmlElement)
    End Sub

    Private Sub InitGPX()
        xNSMgr = New XmlNamespaceManager(NameTable)
        xNSMgr.AddNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance")

        xRoot = CreateElement("gpx")
        ' The default namespace is written as a plain attribute named xmlns, so the element itself
        ' has no namespace and later lookups by bare tag names such as wpt still match.
        Dim Attr As XmlAttribute = CreateAttribute("xmlns")
        Attr.Value = "http://www.topografix.com/GPX/1/0"
        xRoot.Attributes.Append(Attr)
        AppendChild(xRoot)

        Attr = CreateAttribute("version")
        Attr.Value = "1.0"
        xRoot.Attributes.Append(Attr)
        AppendChild(xRoot)

        Attr = CreateAttribute("creator")
        Attr.Value = "iGO POI Explorer"
        xRoot.Attributes.Append(Attr)
        AppendChild(xRoot)

        Attr = CreateAttribute("xmlns:xsi")
        Attr.Value = "http://www.w3.org/2001/XMLSchema-instance"
        xRoot.Attributes.Append(Attr)
        AppendChild(xRoot)

        ' Created with the xsi prefix and namespace so it is written as xsi:schemaLocation,
        ' matching the xmlns:xsi declaration above.
        Attr = CreateAttribute("xsi", "schemaLocation", "http://www.w3.org/2001/XMLSchema-instance")
        Attr.Value = "http://www.topografix.com/GPX/1/0 http://www.topografix.com/GPX/1/0/gpx.xsd"
        xRoot.Attributes.Append(Attr)
        AppendChild(xRoot)

        ' The declaration has to come before the root, so it is inserted rather than appended.
        InsertBefore(CreateXmlDeclaration("1.0", "utf-8", "no"), xRoot)
    End Sub

    ''' <summary>
    ''' Returns a one-folder tree named after the file, holding every waypoint found by LoadPOIs.
    ''' </summary>
    Public Function GetTree() As POIFolders
        Dim Folders As New POIFolders
        Dim Folder As New POIFolder

        Folder.Name = dbFileName
        Folder.POIs = LoadPOIs()

        Folders.Add(Folder)

        Return Folders
    End Function

    Public Function LoadPOIs() As POIs
        Dim pois As New POIs
        Dim CoordConv As New CoordinateConverter(0)
        Dim poi As POI
        Dim TmpCulture As CultureInfo

        TmpCulture = Threading.Thread.CurrentThread.CurrentCulture

        'settin current culture to an invariant will help the CoordinateConverter
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        ' GetElementsByTagName searches all descendants of the root, so waypoints nested deeper
        ' than direct children are read too.
        For Each xe As XmlElement In xRoot.GetElementsByTagName("wpt")
            poi = New POI
            poi.Origin = POI.OriginType.GPX

            Dim attr As XmlAttribute
            Dim dTmp As Double

            For Each attr In xe.Attributes
                If attr.Name = "lon" Then
                    dTmp = CoordConv.Parse(attr.Value, CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon)
                    ' Double.MinValue marks a value the converter could not parse; the POI then
                    ' keeps its default coordinate.
                    If Not dTmp = Double.MinValue Then poi.Lon = dTmp
                End If
                If attr.Name = "lat" Then
                    dTmp = CoordConv.Parse(attr.Value, CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lat)
                    If Not dTmp = Double.MinValue Then poi.Lat = dTmp
                End If
            Next

            If xe.GetElementsByTagName("ele").Count > 0 Then
                Dim xn As XmlElement

                xn = DirectCast(xe.GetElementsByTagName("ele")(0), XmlElement)
                ' Only the first ele element counts. CDbl then CInt rounds to the nearest whole
                ' number, with ties going to the even one, so under the invariant culture "12.7"
                ' gives 13 and "12.5" gives 12.
                If IsNumeric(xn.InnerText) Then
                    poi.Alt = CInt(CDbl(xn.InnerText))
                End If
            End If

            If xe.GetElementsByTagName("name").Count > 0 Then
                Dim xn As XmlElement

                xn = DirectCast(xe.GetElementsByTagName("name")(0), XmlElement)
                poi.Name = xn.InnerText
            Else
                ' A waypoint without a name gets a localized placeholder from the program's
                ' resource manager.
                poi.Name = MainExplorer.RM.GetString("AnonymousPOINoName")
            End If

            If xe.GetElementsByTagName("desc").Count > 0 Then
                Dim xn As XmlElement

                xn = DirectCast(xe.GetElementsByTagName("desc")(0), XmlElement)
                poi.Description = xn.InnerText
            End If

            'just save the original XML for this POI
            poi.OriginalXML = xe


            pois.Add(poi)
        Next

        'switch the current culture back to the original value
        Threading.Thread.CurrentThread.CurrentCulture = TmpCulture

        Return pois
    End Function

    Public Sub AddTrack(ByVal Track As Track)
        ' A track with no points writes nothing, not even an empty trk element.
        If Track.Points.Count < 1 Then Exit Sub

        Dim TrackNode As XmlNode = CreateElement("trk")
        xRoot.AppendChild(TrackNode)

        Dim NameNode As XmlNode = CreateElement("name")
        NameNode.InnerText = Track.Name
        TrackNode.AppendChild(NameNode)

        Dim TrackSegment As XmlNode = CreateElement("trkseg")
        TrackNode.AppendChild(TrackSegment)

        Dim dLastTime As Date

        ' Starting from the track's earliest time, each point is compared with the point before
        ' it.
        dLastTime = Track.MinTime

        For Each tp As TrackPoint In Track.Points
            ' A gap of more than two seconds in either direction opens a new trkseg. For points at
            ' 0 s, 2 s and 5 s, the first two share a segment and the third starts another. If the
            ' first point is more than two seconds from MinTime, the first trkseg stays empty.
            If Math.Abs(tp.Time.Subtract(dLastTime).TotalSeconds) > 2 Then
                'Add new segment
                TrackSegment = CreateElement("trkseg")
                TrackNode.AppendChild(TrackSegment)
            End If

            'Add Point

            Dim PointInfo As XmlAttribute

            Dim NodePoint As XmlNode = CreateElement("trkpt")

            PointInfo = CreateAttribute("lat")
            PointInfo.Value = tp.Lat
            NodePoint.Attributes.Append(PointInfo)

            PointInfo = CreateAttribute("lon")
            PointInfo.Value = tp.Lon
            NodePoint.Attributes.Append(PointInfo)

            Dim NodePointTime As XmlNode = CreateElement("time")
            NodePointTime.InnerText = tp.TimeStr
            NodePoint.AppendChild(NodePointTime)

            TrackSegment.AppendChild(NodePoint)

            dLastTime = tp.Time
        Next
    End Sub


    ''' <summary>
    ''' Writes a folder and all its subfolders as waypoints under the root; the invariant culture
    ''' makes the implicit number-to-text conversions in AddSubFolder use a dot separator.
    ''' </summary>
    Public Sub AddFolder(ByVal Folder As POIFolder)
        Dim TmpCulture As CultureInfo

        TmpCulture = Threading.Thread.CurrentThread.CurrentCulture

        'settin current culture to an invariant will help the CoordinateConverter
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        AddSubFolder(Folder, xRoot)

        Threading.Thread.CurrentThread.CurrentCulture = TmpCulture
    End Sub

    ''' <summary>
    ''' Each POI becomes a wpt element with lon, lat, ele, name, an optional desc and a fixed sym.
    ''' Subfolders are written into the same parent, so folder nesting is flattened into one list of
    ''' waypoints. When called directly, it uses whatever culture the caller has set.
    ''' </summary>
    Public Sub AddSubFolder(ByVal Folder As POIFolder, ByVal xParent As XmlElement)
        Dim oPOI As POI
        Dim oFolder As POIFolder
        Dim PointInfo As XmlAttribute
        Dim NodePoint, Nfo As XmlNode

        For Each oPOI In Folder.POIs

            NodePoint = CreateElement("wpt")

            PointInfo = CreateAttribute("lon")
            PointInfo.Value = oPOI.Lon
            NodePoint.Attributes.Append(PointInfo)

            PointInfo = CreateAttribute("lat")
            PointInfo.Value = oPOI.Lat
            NodePoint.Attributes.Append(PointInfo)

            Nfo = CreateElement("ele")
            Nfo.InnerText = oPOI.Alt
            NodePoint.AppendChild(Nfo)

            Nfo = CreateElement("name")
            Nfo.InnerText = oPOI.Name
            NodePoint.AppendChild(Nfo)

            ' A desc element is written only when the description has non-blank text.
            If Not (IsNothing(oPOI.Description) OrElse oPOI.Description.Trim() = "") Then
                Nfo = CreateElement("desc")
                Nfo.InnerText = oPOI.Description
                NodePoint.AppendChild(Nfo)
            End If

            Nfo = CreateElement("sym")
            Nfo.InnerText = "Waypoint"
            NodePoint.AppendChild(Nfo)

            xParent.AppendChild(NodePoint)
        Next

        For Each oFolder In Folder.Subfolders
            AddSubFolder(oFolder, xParent)
        Next
    End Sub
End Class
