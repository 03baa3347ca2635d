' Reads recorded tracks from a flat binary buffer into lists of time-stamped points.
' Track.LoadTrack cuts the buffer into 12-byte records, turns each into a TrackPoint and widens
' MinTime and MaxTime to cover it; TrackPoints and Tracks are ArrayList subclasses typed by
' shadowing.
Imports System.IO

Public Class TrackPoint
    Public Lon As Double
    Public Lat As Double
    Public Time As DateTime

    Public ReadOnly Property TimeStr()
        Get
            ' The escaped T and Z are literals, giving ISO 8601 style text; LoadTrack builds Time
            ' as UTC.
            Return Time.ToString("yyyy-MM-dd\THH:mm:ss\Z")
        End Get
    End Property
End Class

Public Class Track
    Public Name As String
    Public Points As New TrackPoints
    Public MinTime As New DateTime
    Public MaxTime As New DateTime

    ''' <summary>
    ''' Each record is three little-endian Int32 values: Unix seconds, then longitude and latitude
    ''' scaled by 2^23 as in POI.Pack. Points are appended, so repeated calls accumulate.
    ''' </summary>
    Public Sub LoadTrack(ByVal Data As Byte())
        Dim Z As New MemoryStream(Data)
        Dim r As New BinaryReader(Z)

        Dim nTrackpoints As Integer = Z.Length / 12

        For i As Integer = 0 To nTrackpoints - 1
            Dim TimeT As Integer = r.ReadInt32
            Dim XPos As Integer = r.ReadInt32
            Dim YPos As Integer = r.ReadInt32

            Dim TP As New TrackPoint
            TP.Lon = XPos / 2 ^ 23
            TP.Lat = YPos / 2 ^ 23
            TP.Time = TimeT2DateTime(TimeT)

            ' The default DateTime stands for "not yet set", so the first point sets both bounds.
            If MinTime = #12:00:00 AM# Or MinTime > TP.Time Then MinTime = TP.Time
            If MaxTime = #12:00:00 AM# Or MaxTime < TP.Time Then MaxTime = TP.Time

            Points.Add(TP)
        Next
    End Sub

    Private Function TimeT2DateTime(ByVal TimeT As Long) As DateTime
        ' Seconds become 100-nanosecond ticks, and the constant shifts the Unix epoch onto the
        ' file-time epoch FromFileTimeUtc expects.
        Return DateTime.FromFileTimeUtc(10000000 * TimeT + 116444736000000000)
    End Function
End Class

Public Class TrackPoints
    Inherits ArrayList

    Default Public Shadows Property Item(ByVal index As Integer) As TrackPoint
        Get
            Return CType(MyBase.Item(index), TrackPoint)
        End Get
        Set(ByVal Value As TrackPoint)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Add(ByVal value As TrackPoint) As Integer
        Return MyBase.Add(value)
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As TrackPoint)
        MyBase.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal obj As TrackPoint)
        MyBase.Remove(obj)
    End Sub

End Class

Public Class Tracks
    Inherits ArrayList

    Default Public Shadows Property Item(ByVal index As Integer) As Track
        Get
            Return CType(MyBase.Item(index), Track)
        End Get
        Set(ByVal Value As Track)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Add(ByVal value As Track) As Integer
        Return MyBase.Add(value)
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As Track)
        MyBase.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal obj As Track)
        MyBase.Remove(obj)
    End Sub

End Class
