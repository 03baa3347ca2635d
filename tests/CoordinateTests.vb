Public Class CoordinateTests

    <Fact>
    Public Sub ParsesEachFormatAndRefusesOutOfRange()
        NewMainExplorer()
        Dim C As New CoordinateConverter(0)
        Assert.Equal(-19.5, C.Parse("-19.5", CoordinateConverter.CoordinateFormat.Deg, CoordinateConverter.CoordinateType.Lon), 9)
        Assert.Equal(47.5125, C.Parse("47° 30.75'", CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat), 9)
        Assert.Equal(-47.5125, C.Parse("-47°30'45""", CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat), 9)
        Assert.Equal(Double.MinValue, C.Parse("91", CoordinateConverter.CoordinateFormat.Deg, CoordinateConverter.CoordinateType.Lat))
        Assert.Equal(Double.MinValue, C.Parse("180", CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon))
        Assert.Equal(-180, C.Parse("-180", CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon))
        Assert.Equal(Double.MinValue, C.Parse("47°61'00""", CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat))
        Assert.Equal(Double.MinValue, C.Parse("47 30", CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat))
    End Sub

    <Fact>
    Public Sub FormatsWithLabelsAndKmlWithout()
        NewMainExplorer()
        Dim C As New CoordinateConverter(-47.5125)
        Assert.Equal("S 47°30.75000'", C.ToString(CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat, True))
        Assert.Equal("-47°30'45.000""", C.ToString(CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat, False))
        Assert.Equal("-47.5125000000", C.ToString(CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lat, True))
        Assert.Equal("E 19°03'00.000""", New CoordinateConverter(19.05).ToString(CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lon, True))
    End Sub

End Class
