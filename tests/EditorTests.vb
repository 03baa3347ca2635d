Public Class EditorTests

    Private Function OpenEditor(ByVal Format As CoordinateConverter.CoordinateFormat, Optional ByVal Lon As Double = 19.05) As POIEditor
        Dim Editor As New POIEditor(NewPOI("Opera", Lon, 47.5), NewMainExplorer())
        Editor.CoordinateFormat = Format
        Editor.Show()
        Return Editor
    End Function

    <Fact>
    Public Sub EditorTakesEachFormatAndAPastedCoordinateAndRefusesABadOne()
        Dim Editor As POIEditor = OpenEditor(CoordinateConverter.CoordinateFormat.DegMin)
        Editor.LonTextBox.Text = "19° 75.00000'"
        Editor.OK_Button.PerformClick()
        Assert.Equal(DialogResult.None, Editor.DialogResult)
        Assert.Equal(Color.Red, Editor.LonTextBox.ForeColor)
        Assert.Equal(19.05, Editor.POI.Lon, 9)

        Editor.LonTextBox.Text = "19° 30.00000'"
        Editor.LatLabel.SelectedIndex = 1
        Editor.OK_Button.PerformClick()
        Assert.Equal(DialogResult.OK, Editor.DialogResult)
        Assert.Equal(19.5, Editor.POI.Lon, 9)
        Assert.Equal(-47.5, Editor.POI.Lat, 9)

        Editor = OpenEditor(CoordinateConverter.CoordinateFormat.DegMinSec)
        Editor.LatTextBox.Text = "47° 30' 45.000"""
        Editor.OK_Button.PerformClick()
        Assert.Equal(47.5125, Editor.POI.Lat, 9)

        ' Copied before the editor opens, which shows its paste button only for a coordinate then.
        Clipboard.SetText("19.0512, 47.514, 120")
        Editor = OpenEditor(CoordinateConverter.CoordinateFormat.Deg)
        Editor.PasteButton.PerformClick()
        ' A key typed after the paste reaches the box; the tab of navigator POIs is not shown for this one.
        Dim Key As New KeyPressEventArgs("5"c)
        CallPrivate(Editor, "LonTextBox_KeyDown", Editor.LonTextBox, New KeyEventArgs(Keys.D5))
        CallPrivate(Editor, "LonTextBox_KeyPress", Editor.LonTextBox, Key)
        Assert.False(Key.Handled)
        Assert.DoesNotContain(Editor.iGOTabPage, Editor.TabControl1.TabPages.Cast(Of TabPage))
        Editor.OK_Button.PerformClick()
        Assert.Equal(19.0512, Editor.POI.Lon, 9)
        Assert.Equal(47.514, Editor.POI.Lat, 9)
        Assert.Equal(120, Editor.POI.Alt)

        ' A western longitude under one degree keeps its sign.
        Editor = OpenEditor(CoordinateConverter.CoordinateFormat.DegMin, -0.5)
        Editor.OK_Button.PerformClick()
        Assert.Equal(-0.5, Editor.POI.Lon, 9)
    End Sub

End Class
