''' <summary>
''' Checks CoordinateConverter both ways: Parse turns text in each format into degrees, or into
''' Double.MinValue when the text or its value is refused, and ToString renders a stored value with
''' or without hemisphere labels. All Parse cases share one converter, so a refused case also shows
''' that Parse does not hand back the value parsed just before it.
''' </summary>
Public Class CoordinateTests

    <Fact>
    Public Sub ParsesEachFormatAndRefusesOutOfRange()
        NewMainExplorer()
        Dim C As New CoordinateConverter(0)
        Assert.Equal(-19.5, C.Parse("-19.5", CoordinateConverter.CoordinateFormat.Deg, CoordinateConverter.CoordinateType.Lon), 9)
        Assert.Equal(47.5125, C.Parse("47° 30.75'", CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat), 9)
        Assert.Equal(-47.5125, C.Parse("-47°30'45""", CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat), 9)
        ' Latitude stops at 90, so 91 gives Double.MinValue, the no-value result.
        Assert.Equal(Double.MinValue, C.Parse("91", CoordinateConverter.CoordinateFormat.Deg, CoordinateConverter.CoordinateType.Lat))
        ' Longitude accepts -180 but refuses 180, as the next line shows.
        Assert.Equal(Double.MinValue, C.Parse("180", CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon))
        Assert.Equal(-180, C.Parse("-180", CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon))
        ' Minutes must stay below 60, so 61 is refused.
        Assert.Equal(Double.MinValue, C.Parse("47°61'00""", CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat))
        ' Without the degree sign the DegMin text does not parse.
        Assert.Equal(Double.MinValue, C.Parse("47 30", CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat))
        ' Text that is not a number gives no value, not the one parsed before; a part left blank in
        ' the editor's mask is 0.
        Assert.Equal(Double.MinValue, C.Parse("abc", CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon))
        Assert.Equal(Double.MinValue, C.Parse("N 47°30'", CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat))
        Assert.Equal(Double.MinValue, C.Parse("47°30'4x""", CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat))
        ' The mask's blanks count as zero: 47 + 30/60 = 47.5.
        Assert.Equal(47.5, C.Parse("47 ° 30'   .   """, CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat), 9)
    End Sub

    <Fact>
    Public Sub FormatsWithLabelsAndKmlWithout()
        NewMainExplorer()
        Dim C As New CoordinateConverter(-47.5125)
        ' -47.5125 gives 47° and 0.5125 × 60 = 30.75 minutes; with labels the minus sign becomes
        ' S.
        Assert.Equal("S 47°30.75000'", C.ToString(CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lat, True))
        ' Without labels the sign stays, and 0.75 minutes are 45 seconds.
        Assert.Equal("-47°30'45.000""", C.ToString(CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat, False))
        Assert.Equal("-47.5125000000", C.ToString(CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lat, True))
        ' 0.05 × 60 = 3 minutes, padded to two digits.
        Assert.Equal("E 19°03'00.000""", New CoordinateConverter(19.05).ToString(CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lon, True))
        ' 47.4 as the navigator's database stores it (2^23 fixed point), a little below 47°24', and a
        ' value a little below 20°: the shown digits carry into the minute and the degree.
        Assert.Equal("N 47°24'00.000""", New CoordinateConverter(CInt(47.4 * 2 ^ 23) / 2 ^ 23).ToString(CoordinateConverter.CoordinateFormat.DegMinSec, CoordinateConverter.CoordinateType.Lat, True))
        ' 0.99999999 × 60 = 59.9999994 minutes, which round at five places to 60.00000 and carry
        ' into the degree.
        Assert.Equal("E 20°00.00000'", New CoordinateConverter(19.99999999).ToString(CoordinateConverter.CoordinateFormat.DegMin, CoordinateConverter.CoordinateType.Lon, True))
    End Sub

End Class
