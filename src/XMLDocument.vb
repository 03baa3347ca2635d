' Reads KML text, either given directly or taken from the first .kml entry of a KMZ zip archive,
' into a tree of POIFolders and POIs, and builds KML Folder and Placemark elements from them.
' KMLDocument binds the kmlns prefix to a namespace when it loads text. GetTree then walks the
' Document element or the root, calling ParseFolder recursively and CreatePOIFromXML for each
' Placemark. CreatePOIFromXML keeps the source element on the POI, so CreateXMLFromPOI can copy
' its children and then overwrite name, description, coordinates and icon. AddFolder and AddPOI
' append built elements under a parent or the root, GetFolder finds a folder by a slash-separated
' path of names, and KMZDocument unzips an archive and hands its text to KMLDocument.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' KML document that reads placemarks and folders into POI trees and writes POIs back as Placemark
''' elements. All lookups but GetFolder's go through the kmlns prefix in xNSMgr.
''' </summary>
Public Class KMLDocument
    Inherits XmlDocument
    ''' <summary>
    ''' Marks the offset icon form: CreatePOIFromXML compares an href with it case-insensitively and
    ''' then reads the icon index from a y element, and AddFolder writes it with y = 1740 - 30 *
    ''' i_Icon.
    ''' </summary>
    Public Const HREF_IGO_ICONS As String = "http://files.example/~user/igopoi.bmp"
    '-====================================================================================================-
    Private xRoot As XmlElement
    ''' <summary>
    ''' Every XPath query here uses the kmlns prefix, so both constructors bind it before any query
    ''' can run.
    ''' </summary>
    Private xNSMgr As XmlNamespaceManager
    ''' <summary>
    ''' Only the loading constructor sets this; GetTree names the folder that collects top-level
    ''' placemarks with it, so in a document made by the empty constructor that folder gets no name.
    ''' </summary>
    Private dbFileName As String
    '-====================================================================================================-
    Public Sub New()
        ' The new document holds only a declaration and an empty kml root, and the prefix is bound
        ' to the same 2.0 namespace that InitKML declares.
        MyBase.new()
        ' Create empty KML
        InitKML()
        '----------------------------------------------------------
        ' Init namespace object
        xNSMgr = New XmlNamespaceManager(Me.NameTable)
        xNSMgr.AddNamespace("kmlns", "http://earth.google.com/kml/2.0")
    End Sub
    '-====================================================================================================-
    Public Sub New(ByVal FileName As String, ByVal XML As String)
        MyBase.new()
        ' Any failure while loading, whether malformed XML or no kml element, surfaces as
        ' iGOKMLException; the original exception is not kept.
        Try
            ' Load XML
            Me.LoadXml(XML)

            ' Init variables
            Dim xKML As XmlNodeList = Me.GetElementsByTagName("kml")
            ' GetElementsByTagName matches the qualified name at any depth, so the first element
            ' named kml becomes the root, whatever its namespace.
            If xKML.Count < 1 Then Throw New iGOKMLException
            Me.xRoot = xKML(0)
            Me.dbFileName = FileName
            '----------------------------------------------------------
            ' Init namespace object
            xNSMgr = New XmlNamespaceManager(Me.NameTable)
            ' A namespace URI cannot start at position 0 of a well-formed document, so > 0 is
            ' enough here. Any file without the 2.0 or the 2.2 URI is queried with the 2.1
            ' namespace.
            If XML.IndexOf("http://earth.google.com/kml/2.0") > 0 Then
                ' Add KML 2.0 namespace
                xNSMgr.AddNamespace("kmlns", "http://earth.google.com/kml/2.0")
            ElseIf XML.IndexOf("http://www.opengis.net/kml/2.2") > 0 Then
                xNSMgr.AddNamespace("kmlns", "http://www.opengis.net/kml/2.2")
            Else
                xNSMgr.AddNamespace("kmlns", "http://earth.google.com/kml/2.1")
            End If
        Catch ex As Exception
            Throw New iGOKMLException
        End Try
    End Sub
    '-====================================================================================================-
    Private Sub InitKML()
        ' The kml element itself is created with no namespace; the xmlns value below is added as
        ' an ordinary attribute.
        Me.xRoot = Me.CreateElement("kml")
        Dim xAttr As XmlAttribute
        xAttr = Me.CreateAttribute("xmlns")
        xAttr.Value = "http://earth.google.com/kml/2.0"

        Me.xRoot.Attributes.Append(xAttr)
        Me.AppendChild(Me.xRoot)

        ' The declaration is inserted before the root rather than appended, because it must come
        ' first in the document.
        Dim XDeclare As XmlDeclaration = Me.CreateXmlDeclaration("1.0", "utf-8", "yes")
        Me.InsertBefore(XDeclare, xRoot)
    End Sub
    '-====================================================================================================-
    Public Function GetTree() As POIFolders
        ' When the container also holds top-level Placemarks, the result is wrapped: two folders
        ' and three loose placemarks give one folder, named after the file, that holds the two as
        ' subfolders and the three as POIs.
        Dim tFolders As New POIFolders
        '----------------------------------------------------------
        ' Init variables
        Dim poiFolder As POIFolder
        Dim poiPOI As POI
        '----------------------------------------------------------
        ' Try KML 2.2
        Dim xDocument As XmlElement = xRoot.SelectSingleNode("kmlns:Document", xNSMgr)
        Dim xParent As XmlElement
        If Not IsNothing(xDocument) Then
            xParent = xDocument
        Else
            xParent = xRoot
        End If
        '----------------------------------------------------------
        ' Folders
        For Each xFolder As XmlElement In xParent.SelectNodes("kmlns:Folder", xNSMgr)
            ' A failure in any folder aborts the whole tree, and the original exception is
            ' replaced by a generic message.
            Try
                tFolders.Add(ParseFolder(xFolder))

            Catch ex As Exception
                Throw New ApplicationException("Cannot parse folder.")
            End Try
        Next
        '----------------------------------------------------------
        ' Place marks (POIs) outside folders
        ' Put all the POIs into a folder with the file name if there is no folder,
        ' but there are POIs
        If xParent.SelectNodes("kmlns:Placemark", xNSMgr).Count > 0 Then
            poiFolder = New POIFolder
            poiFolder.Name = Me.dbFileName
            ' The folders parsed above become subfolders here, and the list is then replaced by
            ' one that holds only this folder.
            poiFolder.Subfolders = tFolders

            For Each xPOI As XmlElement In xParent.SelectNodes("kmlns:Placemark", xNSMgr)
                Try
                    ' A Placemark without a Point still yields a POI, with its coordinates left
                    ' unset.
                    poiPOI = CreatePOIFromXML(xPOI)
                    If Not IsNothing(poiPOI) Then
                        poiFolder.POIs.Add(poiPOI)
                    End If
                Catch ex As Exception
                    Throw New ApplicationException("Cannot parse folder.")
                End Try
            Next
            tFolders = New POIFolders
            tFolders.Add(poiFolder)
        End If
        '----------------------------------------------------------
        Return tFolders
    End Function
    '-====================================================================================================-
    Private Function ParseFolder(ByVal xFolder As XmlElement) As POIFolder
        ' Builds one POIFolder recursively: its name, then each direct child Folder through
        ' ParseFolder, then each direct child Placemark through CreatePOIFromXML.
        Dim tmpFolder As New POIFolder
        Dim tmpPOI As POI
        '----------------------------------------------------------
        ' Assign variables
        Dim xNode As XmlElement
        ' Only the first direct name child is used.
        xNode = xFolder.SelectSingleNode("kmlns:name", xNSMgr)
        If Not IsNothing(xNode) Then
            tmpFolder.Name = xNode.InnerText
        Else
            ' A Folder without a name gets the localized placeholder text.
            tmpFolder.Name = MainExplorer.RM.GetString("AnonymousFolderName")
        End If
        '----------------------------------------------------------
        ' Subfolders
        For Each xSubfolder As XmlElement In xFolder.SelectNodes("kmlns:Folder", xNSMgr)
            Try
                tmpFolder.Subfolders.Add(ParseFolder(xSubfolder))

            Catch ex As Exception
                ' A failure deep in the tree is rethrown at every level, so the caller sees a
                ' single generic ApplicationException.
                Throw New ApplicationException("Cannot parse folder.")
            End Try
        Next
        '----------------------------------------------------------
        ' POIs
        For Each xPOI As XmlElement In xFolder.SelectNodes("kmlns:Placemark", xNSMgr)
            Try
                tmpPOI = CreatePOIFromXML(xPOI)
                If Not IsNothing(tmpPOI) Then
                    tmpFolder.POIs.Add(tmpPOI)
                End If
            Catch ex As Exception
                Throw New ApplicationException("Cannot parse folder.")
            End Try
        Next
        '----------------------------------------------------------
        Return tmpFolder
    End Function
    '-====================================================================================================-
    Public Function CreatePOIFromXML(ByVal xPOI As XmlElement) As POI
        Dim Coordinate As Double
        Dim CConv As New CoordinateConverter(0)
        Dim CI As Globalization.CultureInfo
        Dim tmpPOI As POI
        ' The culture is switched to invariant for the whole parse, so IsNumeric and the
        ' conversions treat a period as the decimal separator in any locale; it is restored just
        ' before the return.
        CI = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        '----------------------------------------------------------
        ' Create new instance of POI objects
        tmpPOI = New POI
        ' The origin mark and the element saved at the end let CreateXMLFromPOI carry this
        ' Placemark's other children over when it is written back.
        tmpPOI.Origin = POI.OriginType.KML
        '----------------------------------------------------------
        ' Name
        Dim xNode As XmlNode
        xNode = xPOI.SelectSingleNode("kmlns:name", Me.xNSMgr)
        If Not IsNothing(xNode) Then
            tmpPOI.Name = xNode.InnerText
        Else
            ' A missing name gets a placeholder and a missing description an empty string, so
            ' neither is left unset.
            tmpPOI.Name = MainExplorer.RM.GetString("AnonymousPOINoName")
        End If
        '----------------------------------------------------------
        ' Description
        xNode = xPOI.SelectSingleNode("kmlns:description", xNSMgr)
        If Not IsNothing(xNode) Then
            tmpPOI.Description = xNode.InnerText
        Else
            tmpPOI.Description = ""
        End If
        '----------------------------------------------------------
        ' PoiLon, PoiLat
        xNode = xPOI.SelectSingleNode("kmlns:Point", Me.xNSMgr)
        Dim tmp() As String
        If Not IsNothing(xNode) Then
            xNode = xNode.SelectSingleNode("kmlns:coordinates", xNSMgr)
            If Not IsNothing(xNode) Then
                If xNode.InnerText <> "" Then
                    ' KML coordinates are lon,lat[,alt]: 12.5,41.9,30 splits into three parts, the
                    ' first parsed as longitude, the second as latitude, and 30 becoming Alt; with
                    ' fewer than two parts nothing is set.
                    tmp = xNode.InnerText.Split(",")

                    If tmp.Length >= 2 Then
                        Coordinate = CConv.Parse(tmp(0), CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon)
                        ' Double.MinValue is taken as a failed parse, and the field then keeps its
                        ' prior value; each axis is handled on its own.
                        If Coordinate <> Double.MinValue Then
                            tmpPOI.Lon = Coordinate
                        End If
                        Coordinate = CConv.Parse(tmp(1), CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lat)
                        If Coordinate <> Double.MinValue Then
                            tmpPOI.Lat = Coordinate
                        End If

                        If tmp.Length >= 3 Then
                            ' CInt rounds a fractional altitude to the nearest integer, halves to
                            ' even, so 30.5 becomes 30.
                            If IsNumeric(tmp(2)) Then tmpPOI.Alt = CInt(tmp(2))
                        End If

                    End If
                End If
            End If
        End If
        '----------------------------------------------------------
        ' Icon
        xNode = xPOI.SelectSingleNode("kmlns:Style", Me.xNSMgr)
        If Not IsNothing(xNode) Then
            xNode = xNode.SelectSingleNode("kmlns:IconStyle", xNSMgr)
            If Not IsNothing(xNode) Then
                xNode = xNode.SelectSingleNode("kmlns:Icon", xNSMgr)
                If Not IsNothing(xNode) Then
                    xNode = xNode.SelectSingleNode("kmlns:href", xNSMgr)
                    If Not IsNothing(xNode) Then

                        If xNode.InnerText.StartsWith("igo://") Then
                            Dim tmpIcon As String = xNode.InnerText.Replace("igo://", "")
                            If IsNumeric(tmpIcon) Then tmpPOI.i_Icon = CInt(tmpIcon)
                        End If
                        If xNode.InnerText.ToLower = HREF_IGO_ICONS.ToLower Or xNode.InnerText.Contains("igopoi") Then
                            ' y sits beside href inside Icon, hence the step to the parent.
                            xNode = xNode.ParentNode.SelectSingleNode("kmlns:y", xNSMgr)
                            If Not IsNothing(xNode) Then
                                Dim tmpIcon As String = xNode.InnerText
                                If IsNumeric(tmpIcon) Then
                                    ' The inverse of what AddFolder writes: y 1650 gives (1740 -
                                    ' 1650) / 30 = 3. Off-step values are rounded by CInt, halves
                                    ' to even, so 1725 gives 0.5 and then 0; a y of 1740 or more
                                    ' leaves the icon unchanged.
                                    If CInt(tmpIcon) < 1740 Then
                                        tmpPOI.i_Icon = CInt((1740 - CInt(tmpIcon)) / 30)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        '----------------------------------------------------------
        ' Save XmlElement
        tmpPOI.OriginalXML = xPOI
        Threading.Thread.CurrentThread.CurrentCulture = CI
        Return tmpPOI
    End Function
    '-====================================================================================================-
    Public Function CreateXMLFromPOI(ByVal POI As POI, Optional ByVal Icon As String = "", Optional ByVal yIcon As Integer = 1740, Optional ByVal hIcon As Integer = 30, Optional ByVal wIcon As Integer = 30) As XmlElement
        ' Builds a Placemark that is not yet attached to the document, with every element in no
        ' namespace; callers append it themselves.
        Dim CI As Globalization.CultureInfo
        CI = Threading.Thread.CurrentThread.CurrentCulture
        ' The invariant culture keeps the implicit Integer-to-String conversions of h, w and y
        ' independent of the user's locale.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        '----------------------------------------------------------
        Dim tmpElement, iElement As XmlElement
        Dim tmpCData As XmlCDataSection
        '----------------------------------------------------------
        ' Creating Placemark element
        tmpElement = Me.CreateElement("Placemark")
        '----------------------------------------------------------
        ' Copy original KML if is possibile
        If POI.Origin = POI.OriginType.KML And Not IsNothing(POI.OriginalXML) Then
            ' Only element children are copied; a comment or other node is left out.
            For Each iElement In POI.OriginalXML.SelectNodes("*")
                ' LocalName drops any prefix from the copied element.
                Dim mElement As XmlElement = Me.CreateElement(iElement.LocalName)
                ' Copied children are rebuilt as elements with no namespace. A 2.0 xmlns
                ' declaration left in their inner XML would be repeated on every child, and a 2.1
                ' or 2.2 one would keep them out of the 2.0 namespace the saved file is read with,
                ' so all three are removed. Declarations for other namespaces stay.
                mElement.InnerXml = iElement.InnerXml.Replace("xmlns=""http://earth.google.com/kml/2.0""", "").Replace("xmlns=""http://earth.google.com/kml/2.1""", "").Replace("xmlns=""http://www.opengis.net/kml/2.2""", "")
                tmpElement.AppendChild(mElement)
            Next
        End If
        '----------------------------------------------------------
        ' Name
        If tmpElement.GetElementsByTagName("name").Count > 0 Then
            iElement = tmpElement.GetElementsByTagName("name")(0)
            iElement.InnerText = POI.Name
        Else
            iElement = Me.CreateElement("name")
            iElement.InnerText = POI.Name
            tmpElement.AppendChild(iElement)
        End If
        '----------------------------------------------------------
        ' Description
        If tmpElement.GetElementsByTagName("description").Count > 0 Then
            iElement = tmpElement.GetElementsByTagName("description")(0)
            ' An existing description is cleared and refilled as CDATA even when the new text is
            ' empty, while a new description element is added only for non-empty text; CDATA keeps
            ' any markup in it as literal text.
            iElement.InnerXml = ""
            tmpCData = Me.CreateCDataSection(POI.Description)
            iElement.AppendChild(tmpCData)
        Else
            If POI.Description <> "" Then
                iElement = Me.CreateElement("description")
                tmpElement.AppendChild(iElement)
                tmpCData = Me.CreateCDataSection(POI.Description)
                iElement.AppendChild(tmpCData)
            End If
        End If
        '----------------------------------------------------------
        ' Point
        Dim pElement As XmlElement
        If tmpElement.GetElementsByTagName("Point").Count > 0 Then
            pElement = tmpElement.GetElementsByTagName("Point")(0)
            If pElement.GetElementsByTagName("coordinates").Count > 0 Then
                iElement = pElement.GetElementsByTagName("coordinates")(0)
                ' The POI's default indexed property formats its coordinates as KML text; an
                ' existing coordinates element is reused, otherwise one is created inside the
                ' existing or a new Point.
                iElement.InnerText = POI(CoordinateConverter.CoordinateFormat.KML)
            Else
                iElement = Me.CreateElement("coordinates")
                iElement.InnerText = POI(CoordinateConverter.CoordinateFormat.KML)
                pElement.AppendChild(iElement)
            End If
        Else
            pElement = Me.CreateElement("Point")
            iElement = Me.CreateElement("coordinates")
            iElement.InnerText = POI(CoordinateConverter.CoordinateFormat.KML)
            pElement.AppendChild(iElement)
            tmpElement.AppendChild(pElement)
        End If
        '----------------------------------------------------------
        ' Style
        Dim sElement As XmlElement
        If tmpElement.GetElementsByTagName("Style").Count > 0 Then
            sElement = tmpElement.GetElementsByTagName("Style")(0)
            If sElement.GetElementsByTagName("IconStyle").Count > 0 Then
                sElement = sElement.GetElementsByTagName("IconStyle")(0)
                If sElement.GetElementsByTagName("Icon").Count > 0 Then
                    sElement = sElement.GetElementsByTagName("Icon")(0)
                    ' With an explicit href, h, w and y are updated in place or appended;
                    ' AddFolder passes 30, 30 and 1740 - 30 * i_Icon, so icon 3 gives y 1650.
                    If Icon <> "" Then
                        If sElement.GetElementsByTagName("h").Count > 0 Then
                            iElement = sElement.GetElementsByTagName("h")(0)
                            iElement.InnerText = hIcon
                        Else
                            iElement = Me.CreateElement("h")
                            iElement.InnerText = hIcon
                            sElement.AppendChild(iElement)
                        End If
                        If sElement.GetElementsByTagName("w").Count > 0 Then
                            iElement = sElement.GetElementsByTagName("w")(0)
                            iElement.InnerText = wIcon
                        Else
                            iElement = Me.CreateElement("w")
                            iElement.InnerText = wIcon
                            sElement.AppendChild(iElement)
                        End If
                        If sElement.GetElementsByTagName("y").Count > 0 Then
                            iElement = sElement.GetElementsByTagName("y")(0)
                            iElement.InnerText = yIcon
                        Else
                            iElement = Me.CreateElement("y")
                            iElement.InnerText = yIcon
                            sElement.AppendChild(iElement)
                        End If
                    End If
                    ' An existing href is always overwritten, so an icon read in either encoding
                    ' is written back in the form the caller chose.
                    If sElement.GetElementsByTagName("href").Count > 0 Then
                        sElement = sElement.GetElementsByTagName("href")(0)
                        If Icon <> "" Then
                            sElement.InnerText = Icon
                        Else
                            sElement.InnerText = String.Format("igo://{0}", POI.i_Icon)
                        End If
                    Else
                        iElement = Me.CreateElement("href")
                        If Icon <> "" Then
                            iElement.InnerText = Icon
                        Else
                            iElement.InnerText = String.Format("igo://{0}", POI.i_Icon)
                        End If
                        sElement.AppendChild(iElement)
                    End If
                Else
                    ' IconStyle exists but has no Icon, so a new Icon is built under it.
                    iElement = Me.CreateElement("Icon")
                    sElement.AppendChild(iElement)
                    sElement = iElement
                    If Icon <> "" Then
                        iElement = Me.CreateElement("h")
                        iElement.InnerText = hIcon
                        sElement.AppendChild(iElement)

                        iElement = Me.CreateElement("w")
                        iElement.InnerText = wIcon
                        sElement.AppendChild(iElement)

                        iElement = Me.CreateElement("y")
                        iElement.InnerText = yIcon
                        sElement.AppendChild(iElement)

                        iElement = Me.CreateElement("href")
                        iElement.InnerText = Icon
                        sElement.AppendChild(iElement)
                    Else
                        sElement = iElement
                        iElement = Me.CreateElement("href")
                        iElement.InnerText = String.Format("igo://{0}", POI.i_Icon)
                        sElement.AppendChild(iElement)
                    End If
                End If
            Else
                ' Style exists without IconStyle, so IconStyle and Icon are both created.
                iElement = Me.CreateElement("IconStyle")
                sElement.AppendChild(iElement)
                sElement = iElement
                iElement = Me.CreateElement("Icon")
                sElement.AppendChild(iElement)


                If Icon <> "" Then
                    sElement = iElement
                    iElement = Me.CreateElement("h")
                    iElement.InnerText = hIcon
                    sElement.AppendChild(iElement)

                    iElement = Me.CreateElement("w")
                    iElement.InnerText = wIcon
                    sElement.AppendChild(iElement)

                    iElement = Me.CreateElement("y")
                    iElement.InnerText = yIcon
                    sElement.AppendChild(iElement)

                    iElement = Me.CreateElement("href")
                    iElement.InnerText = Icon
                    sElement.AppendChild(iElement)
                Else
                    sElement = iElement
                    iElement = Me.CreateElement("href")
                    iElement.InnerText = String.Format("igo://{0}", POI.i_Icon)
                    sElement.AppendChild(iElement)
                End If
            End If
        Else
            ' No Style at all: Style, IconStyle and Icon are all created.
            sElement = CreateElement("Style")
            tmpElement.AppendChild(sElement)

            iElement = Me.CreateElement("IconStyle")
            sElement.AppendChild(iElement)

            sElement = iElement
            iElement = Me.CreateElement("Icon")
            sElement.AppendChild(iElement)

            If Icon <> "" Then
                sElement = iElement
                iElement = Me.CreateElement("h")
                iElement.InnerText = hIcon
                sElement.AppendChild(iElement)

                iElement = Me.CreateElement("w")
                iElement.InnerText = wIcon
                sElement.AppendChild(iElement)

                iElement = Me.CreateElement("y")
                iElement.InnerText = yIcon
                sElement.AppendChild(iElement)

                iElement = Me.CreateElement("href")
                iElement.InnerText = Icon
                sElement.AppendChild(iElement)
            Else
                sElement = iElement
                iElement = Me.CreateElement("href")
                iElement.InnerText = String.Format("igo://{0}", POI.i_Icon)
                sElement.AppendChild(iElement)
            End If
        End If
        '----------------------------------------------------------
        ' Returning tmpElement
        Threading.Thread.CurrentThread.CurrentCulture = CI

        Return tmpElement
    End Function
    '-====================================================================================================-
    Public Function GetFolder(ByVal Name As String) As XmlElement
        If Name = "/" Then Return Me.xRoot
        Dim XPath As String = ""
        ' Name is a slash-separated path from the root: "Trips/Rome" becomes two XPath steps, a
        ' Folder whose name is Trips and, inside it, one named Rome. Empty segments are skipped,
        ' so "/Trips//Rome/" gives the same path, and on duplicate names the first match wins.
        For Each Folder As String In Name.Split("/")
            If Trim(Folder) <> "" Then
                If XPath <> "" Then XPath &= "/"
                Dim Literal As String
                ' XPath 1.0 literals cannot escape quotes, so a name containing an apostrophe is
                ' wrapped in double quotes instead.
                If Folder.Contains("'") Then
                    Literal = """" & Folder & """"
                Else
                    Literal = "'" & Folder & "'"
                End If
                ' Matched by local name: folders added by AddFolder have no namespace, and loaded
                ' ones have the file's.
                XPath &= "*[local-name()='Folder'][*[local-name()='name']=" & Literal & "]"
            End If
        Next
        ' SelectSingleNode returns Nothing when no folder matches.
        Return Me.xRoot.SelectSingleNode(XPath, xNSMgr)
    End Function
    '-====================================================================================================-
    Public Function AddRootFolder(ByVal Name As String) As XmlElement
        ' Creates an empty named Folder directly under the kml root and returns it, ready to serve
        ' as Parent for later AddPOI or AddFolder calls.
        Dim tmpFolder As New POIFolder
        tmpFolder.Name = Name
        Return AddFolder(tmpFolder, Nothing, False)
    End Function
    '-====================================================================================================-
    Public Function AddFolder(ByVal Folder As POIFolder, ByVal Parent As XmlElement, ByVal SaveAsProject As Boolean) As XmlElement
        ' Serializes a POIFolder tree: a Folder with its name, then each subfolder recursively,
        ' then each POI, with the finished Folder attached to Parent or the root last.
        Dim fElement, tmpElement, iElement As XmlElement
        '----------------------------------------------------------
        If IsNothing(Parent) Then
            tmpElement = Me.xRoot
        Else
            tmpElement = Parent
        End If
        '----------------------------------------------------------
        fElement = Me.CreateElement("Folder", vbNullString)
        iElement = Me.CreateElement("name", vbNullString)

        ' In project mode the folders with the two fixed IDs, ending in 0 and 1, get the ID text
        ' as their name instead of Folder.Name.
        If SaveAsProject Then
            If Folder.ID = New Guid("{00000000-0000-0000-0000-000000000000}") Then
                iElement.InnerText = "{00000000-0000-0000-0000-000000000000}"
            ElseIf Folder.ID = New Guid("{00000000-0000-0000-0000-000000000001}") Then
                iElement.InnerText = "{00000000-0000-0000-0000-000000000001}"
            Else
                iElement.InnerText = Folder.Name
            End If
        Else
            iElement.InnerText = Folder.Name
        End If
        fElement.AppendChild(iElement)
        '----------------------------------------------------------
        For Each sFolder As POIFolder In Folder.Subfolders
            ' Each recursive call appends its own Folder to fElement before fElement itself is
            ' attached.
            AddFolder(sFolder, fElement, SaveAsProject)
        Next
        For Each POI As POI In Folder.POIs
            ' Every POI is written in the offset icon form, so CreatePOIFromXML reads its index
            ' back from y.
            fElement.AppendChild(CreateXMLFromPOI(POI, HREF_IGO_ICONS, (1740 - (30 * POI.i_Icon)), 30, 30))
        Next
        '----------------------------------------------------------
        tmpElement.AppendChild(fElement)

        Return fElement
    End Function
    '-====================================================================================================-
    Public Function AddPOI(ByVal POI As POI, ByVal Parent As XmlElement, Optional ByVal Icon As String = "", Optional ByVal yIcon As Integer = 1740, Optional ByVal hIcon As Integer = 30, Optional ByVal wIcon As Integer = 30) As XmlElement
        ' Builds the Placemark and appends it to Parent, or to the kml root when Parent is
        ' Nothing; the icon arguments pass to CreateXMLFromPOI unchanged.
        Dim tmpElement As XmlElement
        If IsNothing(Parent) Then
            tmpElement = Me.xRoot
        Else
            tmpElement = Parent
        End If

        Dim xElement As XmlElement = CreateXMLFromPOI(POI, Icon, yIcon, hIcon, wIcon)
        If Not IsNothing(xElement) Then
            tmpElement.AppendChild(xElement)
        End If

        Return xElement

    End Function
End Class

''' <summary>
''' Opens a KMZ archive in its constructor and exposes the tree of its embedded KML; the archive is
''' read once and not kept open.
''' </summary>
Public Class KMZDocument
    Private pKML As KMLDocument
    Private KMZFileName As String

    Public Sub New(ByVal FileName As String)

        KMZFileName = FileName

        Dim KMLData As String = ""
        Dim Found As Boolean = False

        Dim ZIS As ZipInputStream = Nothing
        Try
            ' ZipInputStream yields the entries in archive order.
            ZIS = New ZipInputStream(File.OpenRead(FileName))
            Dim ZE As ZipEntry
            ZE = ZIS.GetNextEntry()
            Found = False
            While Not IsNothing(ZE) And Not Found
                ' The extension test is case-sensitive, and only the first matching entry is read.
                ' Found ends the scan after it.
                If Path.GetExtension(ZE.Name) = ".kml" Then
                    Dim aMem As New MemoryStream()
                    Dim bWriter As New BinaryWriter(aMem)

                    ' Read until Read returns 0, which an empty entry does at once.
                    Dim reading As Integer = 1
                    Dim buffer(2047) As Byte
                    While reading > 0
                        reading = ZIS.Read(buffer, 0, buffer.Length)
                        If reading > 0 Then bWriter.Write(buffer, 0, reading)
                    End While
                    ' The bytes are decoded as UTF-8 whatever encoding the XML declares, and a
                    ' leading byte-order mark is trimmed before the text reaches LoadXml.
                    KMLData = (System.Text.Encoding.UTF8.GetString(aMem.ToArray, 0, aMem.Length)).TrimStart(ChrW(&HFEFF))

                    bWriter.Close()
                    Found = True
                End If
                ZE = ZIS.GetNextEntry()
            End While

        Catch ex As Exception
            ' Any zip or read error becomes iGOKMZException.
            Throw New iGOKMZException
        Finally
            ' The archive is closed after an error too.
            If Not IsNothing(ZIS) Then ZIS.Close()
        End Try

        ' The file name without its extension becomes the document name, which GetTree uses for
        ' the folder of top-level placemarks; parse errors raised here surface as iGOKMLException,
        ' outside the zip error handling.
        If Found Then pKML = New KMLDocument(Path.GetFileNameWithoutExtension(FileName), KMLData)

    End Sub

    Public Function GetTree() As POIFolders
        ' Nothing here means the archive had no .kml entry.
        If IsNothing(pKML) Then Return Nothing
        Return pKML.GetTree()
    End Function

End Class
'-================================================================================================-
