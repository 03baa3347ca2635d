' Stand-in for Google Earth, which the program starts with a KML file of POIs to show. This one
' shows what it was handed: the name and coordinates of each placemark, and the name of the folder
' it sits in, if any. It writes them to its standard output and appends them to googleearth.log
' beside itself. The KML namespace may be 2.0, 2.1 or none: elements are matched by local name.
Imports System.IO
Imports System.Xml

Module GoogleEarth

    Function Main(ByVal Args() As String) As Integer
        If Args.Length = 0 Then Return 1
        Dim Doc As New XmlDocument
        Doc.Load(Args(0))
        Dim Lines As New List(Of String)
        Lines.Add(DateTime.Now.ToString("s") & " " & Args(0))
        For Each Placemark As XmlElement In Doc.SelectNodes("//*[local-name()='Placemark']")
            Dim Line As String = Text(Placemark, "*[local-name()='name']") & " " & _
                Text(Placemark, ".//*[local-name()='coordinates']")
            Dim Folder As XmlNode = Placemark.SelectSingleNode("ancestor::*[local-name()='Folder'][1]")
            If Not IsNothing(Folder) Then Line &= " in " & Text(Folder, "*[local-name()='name']")
            Lines.Add(Line)
        Next
        For Each Line As String In Lines
            Console.WriteLine(Line)
        Next
        ' The log is named after the exe's own path, kept as started: the program starts it as
        ' "<InstallDir>\googleearth.exe", which Mono's BaseDirectory would cut at the last '/'.
        File.AppendAllLines(Path.ChangeExtension(Reflection.Assembly.GetEntryAssembly().Location, ".log"), Lines)
        Return 0
    End Function

    Private Function Text(ByVal Node As XmlNode, ByVal XPath As String) As String
        Dim Found As XmlNode = Node.SelectSingleNode(XPath)
        If IsNothing(Found) Then Return ""
        Return Found.InnerText.Trim()
    End Function

End Module
