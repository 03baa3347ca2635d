' Edits a single POI in a dialog: its name, description, longitude and latitude, altitude and
' icon. Coordinates are shown as unsigned masked text, and the sign is held in a hemisphere combo
' box. LoadCoordinates renders pPOI into the controls, and ValidateLon/ValidateLat parse the text
' back through CoordinateConverter and store it when a box is left or OK is pressed. Name and
' description are written into pPOI on every keystroke, and altitude when its editor is left.
' Ctrl+V and the paste button go through PasteFromClipboard. That method sets pPasteHandled so the
' KeyPress handlers can swallow the pasted keystroke.
Imports System.Text.RegularExpressions

Public Class POIEditor

#Region "Events"

    ''' <summary>
    ''' Both coordinates are checked again with Save set to True, so text that never raised Leave is
    ''' still stored. The first invalid box gets focus and the dialog stays open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not ValidateLon(True) Then
            LonTextBox.Focus()
            Return
        End If
        If Not ValidateLat(True) Then
            LatTextBox.Focus()
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is reverted here, so name, description and coordinate edits already written into
    ''' pPOI by the other handlers remain there.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


#Region "Form"

    Sub New(ByVal POI As POI, ByVal MainExplorer As MainExplorer)
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        pMX = MainExplorer

        ' The positive hemisphere must be item 0 and the negative one item 1, because every sign
        ' handler, ValidateLon/ValidateLat and LoadCoordinates rely on that index order.
        LonLabel.Items.Add(pMX.RM.GetString("CoordinateConverter_LonPosLabel").Trim + " (+)")
        LonLabel.Items.Add(pMX.RM.GetString("CoordinateConverter_LonNegLabel").Trim + " (-)")
        LatLabel.Items.Add(pMX.RM.GetString("CoordinateConverter_LatPosLabel").Trim + " (+)")
        LatLabel.Items.Add(pMX.RM.GetString("CoordinateConverter_LatNegLabel").Trim + " (-)")

        ' Assigning the property rather than pPOI also fills both coordinate boxes at once.
        Me.POI = POI

    End Sub

    ''' <summary>
    ''' The sender passed is Nothing, so only the regex path of PasteFromClipboard can apply here.
    ''' The per-field fallback needs the sending text box.
    ''' </summary>
    Private Sub POIEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Control And e.KeyCode = Keys.V Then
            pPasteHandled = False
            PasteFromClipboard(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' When a paste has just been handled, the character produced by the paste keystroke is
    ''' dropped.
    ''' </summary>
    Private Sub POIEditor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        e.Handled = pPasteHandled
    End Sub


    Private Sub POIEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With no POI supplied, an empty one is created so the control assignments below have
        ' values to read.
        If IsNothing(pPOI) Then
            pPOI = New POI
        Else
        End If

        If NewPOI Then
            DialogTitle = pMX.RM.GetString("POIEditor_DialogTitleNew")
        Else
            DialogTitle = pMX.RM.GetString("POIEditor_DialogTitleEditing")
        End If
        SetTitle()

        NameTextBox.Text = pPOI.Name
        DescriptionTextBox.Text = pPOI.Description

        LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
        LoadCoordinates(CoordinateConverter.CoordinateType.Lat)

        AltitudeEditor.Value = pPOI.Alt

        ' The Google Earth button is shown only when the main window knows a Google Earth path.
        GoogleEarthButton.Visible = Not IsNothing(pMX.GooglePath)

        ' The clipboard is checked once, at load. The button's visibility is not refreshed when
        ' the clipboard changes later.
        PasteButton.Visible = PreCheckClipboardContent()
        PasteButtonToolTip.SetToolTip(PasteButton, pMX.RM.GetString("POIEditor_PasteButtonTooltip"))
        PasteButtonToolTip.Active = True

        IconButton.Image = pMX.POIIcons.Images(pPOI.i_Icon)


        If Not IsNothing(pPOI.OriginalXML) Then
            XMLTextBox.Text = pPOI.OriginalXML.OuterXml
        End If

        ' The iGO tab is kept only for POIs of iGO origin that carry a label. Otherwise the page
        ' is removed from the tab control.
        If (pPOI.Origin = Global.iGO_POI_Explorer.POI.OriginType.iGO) And (pPOI.i_Label <> "") Then
            iGOTextBox.Text = ""
        Else
            TabControl1.TabPages.Remove(iGOTabPage)
        End If
    End Sub


    ''' <summary>
    ''' Focus and selection are set in Shown rather than Load, so a new POI opens with its name
    ''' ready to be overwritten.
    ''' </summary>
    Private Sub POIEditor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If NewPOI Then
            NameTextBox.Focus()
            NameTextBox.SelectAll()
        End If
    End Sub

#End Region

#Region "Coordinates"

    ''' <summary>
    ''' The box being edited is highlighted and the other one is reset to white.
    ''' </summary>
    Private Sub LonTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LonTextBox.GotFocus
        LonTextBox.BackColor = Color.LemonChiffon
        LatTextBox.BackColor = Color.White
    End Sub

    Private Sub LonTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LonTextBox.KeyPress
        ' Typing a sign character in the box flips the hemisphere combo, because the mask itself
        ' holds no sign.
        If CStr(e.KeyChar) = "-" Then
            LonLabel.Text = LonLabel.Items(1)
        End If
        If CStr(e.KeyChar) = "+" Then
            LonLabel.Text = LonLabel.Items(0)
        End If
        If pPasteHandled Then
            e.Handled = True
        End If
    End Sub

    Private Sub LonTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LonTextBox.Leave
        ValidateLon(True)
    End Sub

    ''' <summary>
    ''' The box text is unsigned, so a "-" is prepended when the combo shows item 1. For example,
    ''' "12° 30' 00.000"" with item 1 selected is parsed as "-12° 30' 00.000"" in the DegMinSec
    ''' format. Parse returns Double.MinValue to signal failure, and the text is then turned red.
    ''' With Save set, the decimal value is stored and the box is re-rendered, which normalises what
    ''' was typed.
    ''' </summary>
    Private Function ValidateLon(ByVal Save As Boolean) As Boolean
        Dim neuLon As New CoordinateConverter(0)

        Dim strLon As String

        strLon = LonTextBox.Text
        If LonLabel.SelectedIndex = 1 Then
            strLon = "-" + strLon
        End If

        If (neuLon.Parse(strLon, CoordinateDisplayFormat, CoordinateConverter.CoordinateType.Lon) = Double.MinValue) Then
            LonTextBox.ForeColor = Color.Red()
            Return False
        Else
            LonTextBox.ForeColor = Color.Black()
            If Save Then
                pPOI.Lon = neuLon.Dec
                LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
            End If
            Return True
        End If
    End Function

    Private Sub LatTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LatTextBox.GotFocus
        LatTextBox.BackColor = Color.LemonChiffon
        LonTextBox.BackColor = Color.White
    End Sub

    Private Sub LatTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LatTextBox.KeyDown
        ' Only the keystroke of a handled paste is swallowed, so the flag is cleared for each key.
        pPasteHandled = False
        If e.Control And e.KeyCode = Keys.V Then
            ' The text box is passed on so that a paste which does not match the coordinate regex
            ' can still be parsed into this particular field.
            PasteFromClipboard(DirectCast(sender, Control))
        End If
    End Sub

    Private Sub LatTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LatTextBox.KeyPress
        If CStr(e.KeyChar) = "-" Then
            LatLabel.Text = LatLabel.Items(1)
        End If
        If CStr(e.KeyChar) = "+" Then
            LatLabel.Text = LatLabel.Items(0)
        End If
        If pPasteHandled Then
            e.Handled = True
        End If
    End Sub

    Private Sub LonTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LonTextBox.KeyDown
        ' Same as the latitude handler: the flag is cleared for each key, and the sender is passed
        ' on for the per-field paste.
        pPasteHandled = False
        If e.Control And e.KeyCode = Keys.V Then
            PasteFromClipboard(DirectCast(sender, Control))
        End If
    End Sub

    Private Sub LonLabel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LonLabel.KeyPress
        ' The combo box itself also accepts + and - to switch the hemisphere.
        If CStr(e.KeyChar) = "-" Then
            LonLabel.Text = LonLabel.Items(1)
        End If
        If CStr(e.KeyChar) = "+" Then
            LonLabel.Text = LonLabel.Items(0)
        End If
    End Sub

    Private Sub LatLabel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LatLabel.KeyPress
        If CStr(e.KeyChar) = "-" Then
            LatLabel.Text = LatLabel.Items(1)
        End If
        If CStr(e.KeyChar) = "+" Then
            LatLabel.Text = LatLabel.Items(0)
        End If
    End Sub

    Private Sub LatTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LatTextBox.Leave
        ValidateLat(True)
    End Sub

    Private Function ValidateLat(ByVal Save As Boolean) As Boolean

        Dim neuLat As New CoordinateConverter(0)

        Dim strLat As String

        strLat = LatTextBox.Text
        If LatLabel.SelectedIndex = 1 Then
            strLat = "-" + strLat
        End If

        If (neuLat.Parse(strLat, CoordinateDisplayFormat, CoordinateConverter.CoordinateType.Lat) = Double.MinValue) Then
            LatTextBox.ForeColor = Color.Red()
            Return False
        Else
            LatTextBox.ForeColor = Color.Black()
            If Save Then
                pPOI.Lat = neuLat.Dec
                LoadCoordinates(CoordinateConverter.CoordinateType.Lat)
            End If
            Return True
        End If

    End Function

    Private Sub LatTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LatTextBox.LostFocus
    End Sub


    ''' <summary>
    ''' The handler does not test Checked, so a radio button that is being unchecked also calls
    ''' SetFormat with its own format.
    ''' </summary>
    Private Sub DegButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DegButton.CheckedChanged
        SetFormat(CoordinateConverter.CoordinateFormat.Deg)
    End Sub

    Private Sub DegMinButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DegMinButton.CheckedChanged
        SetFormat(CoordinateConverter.CoordinateFormat.DegMin)
    End Sub

    Private Sub DegMinSecButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DegMinSecButton.CheckedChanged
        SetFormat(CoordinateConverter.CoordinateFormat.DegMinSec)
    End Sub


    Sub SetFormat(ByVal Format As CoordinateConverter.CoordinateFormat)
        ' The guard stops re-entry while the CoordinateFormat setter is checking a radio button
        ' itself. The setter switches the masks, and then both boxes are re-rendered in the new
        ' format.
        If ChangingFormat Then
            Return
        End If
        CoordinateFormat = Format
        LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
        LoadCoordinates(CoordinateConverter.CoordinateType.Lat)
    End Sub


#End Region

#Region "Google Earth"

    Private Sub GoogleEarthButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleEarthButton.Click
        ' OpenPOIsInGoogleEarth takes a collection, so the single POI is wrapped in a new POIs. It
        ' sends pPOI as currently stored, without what is still pending in the text boxes.
        Dim POIs As New POIs

        POIs.Add(pPOI)
        pMX.OpenPOIsInGoogleEarth(POIs)

    End Sub

#End Region

#End Region

#Region "Fields"

    ''' <summary>
    ''' This sets the parse and render format for both boxes. The masks matching it are only applied
    ''' by the CoordinateFormat setter.
    ''' </summary>
    Private CoordinateDisplayFormat As CoordinateConverter.CoordinateFormat = CoordinateConverter.CoordinateFormat.DegMinSec
    Private pPOI As POI
    Private pMX As MainExplorer
    Private DialogTitle As String
    ''' <summary>
    ''' The caller sets this before showing the dialog. It chooses the title resource and whether
    ''' the name box takes focus on Shown.
    ''' </summary>
    Public NewPOI As Boolean = False
    Private ChangingFormat As Boolean = False
    ''' <summary>
    ''' This is set by PasteFromClipboard and read by the KeyPress handlers. The KeyDown handlers
    ''' clear it for every key.
    ''' </summary>
    Private pPasteHandled As Boolean = False

#End Region

#Region "Properties"

    Private Sub LatTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatTextBox.TextChanged

    End Sub

    Private Sub LonTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonTextBox.TextChanged

    End Sub

    Private Sub DescriptionTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionTextBox.TextChanged
        ' The description is written through on every change, not only on OK.
        pPOI.Description = DescriptionTextBox.Text
    End Sub

    Private Sub NameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameTextBox.TextChanged
        pPOI.Name = NameTextBox.Text
        ' The title is refreshed because it may embed the name through {0}.
        SetTitle()
    End Sub

    Private Sub AltitudeEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AltitudeEditor.Leave
        ' Altitude is committed only when the editor is left. Convert.ToInt32 on a Decimal rounds
        ' half to even, so 2.5 becomes 2.
        pPOI.Alt = Convert.ToInt32(AltitudeEditor.Value)
    End Sub

    Public Property POI() As POI
        Get
            Return pPOI
        End Get
        Set(ByVal value As POI)
            ' Both coordinate boxes are re-rendered from the new POI straight away.
            pPOI = value
            LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
            LoadCoordinates(CoordinateConverter.CoordinateType.Lat)
        End Set
    End Property

    Private Sub LoadCoordinates(ByVal Type As CoordinateConverter.CoordinateType)
        Dim strTemp As String
        Dim Coordinate As Double
        Dim LabelControl As ComboBox
        Dim TextBoxControl As MaskedTextBox

        If (Type = CoordinateConverter.CoordinateType.Lon) Then
            Coordinate = pPOI.Lon
            LabelControl = LonLabel
            TextBoxControl = LonTextBox
        Else
            Coordinate = pPOI.Lat
            LabelControl = LatLabel
            TextBoxControl = LatTextBox
        End If

        ' The Deg format is rendered through the KML format of the converter. Any other format is
        ' used as it stands.
        Dim co As New CoordinateConverter(Coordinate)

        If (CoordinateDisplayFormat <> CoordinateConverter.CoordinateFormat.Deg) Then
            strTemp = co.ToString(CoordinateDisplayFormat, Type, False)
        Else
            strTemp = co.ToString(CoordinateConverter.CoordinateFormat.KML, Type, False)
        End If

        ' A negative value moves its sign into the combo box and drops the first character of the
        ' converter output, which is taken to be that sign.
        If Coordinate < 0 Then
            LabelControl.Text = LabelControl.Items(1)
            strTemp = strTemp.Substring(1)
        Else
            LabelControl.Text = LabelControl.Items(0)
        End If

        ' Leading spaces fill the optional leading digit positions of the mask. The longitude mask
        ' has three degree positions and latitude has two. So longitude 8.5 gets two spaces,
        ' longitude 45 gets one, and latitude 5 gets one.
        If ((Type = CoordinateConverter.CoordinateType.Lon) And (Math.Abs(Coordinate) < 100)) Then
            strTemp = " " + strTemp
        End If

        If Math.Abs(Coordinate) < 10 Then
            strTemp = " " + strTemp
        End If

        TextBoxControl.Text = strTemp

    End Sub

    ''' <summary>
    ''' The setter only changes masks and radio buttons. It does not re-render the text; SetFormat
    ''' does that afterwards.
    ''' </summary>
    Public Property CoordinateFormat() As CoordinateConverter.CoordinateFormat
        Get
            Return CoordinateDisplayFormat
        End Get
        Set(ByVal value As CoordinateConverter.CoordinateFormat)
            Dim MaskLon, MaskLat As String
            MaskLon = Nothing : MaskLat = Nothing

            CoordinateDisplayFormat = value
            ' ChangingFormat is raised while the radio buttons are set, so their CheckedChanged
            ' handlers return at once in SetFormat instead of recursing here.
            ChangingFormat = True
            Select Case value
                ' KML shares the Deg mask. In MaskedTextBox masks, "0" is a required digit, "9" is
                ' an optional digit or space, and "#" is an optional digit, space or sign.
                Case CoordinateConverter.CoordinateFormat.Deg, CoordinateConverter.CoordinateFormat.KML
                    MaskLon = "#99.9999999999°"
                    MaskLat = "#9.9999999999°"
                    DegButton.Checked = True
                Case CoordinateConverter.CoordinateFormat.DegMin
                    MaskLon = "990° 00.99999'"
                    MaskLat = "90° 00.99999'"
                    DegMinButton.Checked = True
                Case CoordinateConverter.CoordinateFormat.DegMinSec
                    MaskLon = "990° 00' 00.999"""
                    MaskLat = "90° 00' 00.999"""
                    DegMinSecButton.Checked = True
            End Select
            ChangingFormat = False
            LonTextBox.Mask = MaskLon
            LatTextBox.Mask = MaskLat
        End Set
    End Property

    Private Sub SetTitle()
        ' The title resource may or may not contain a {0} placeholder. String.Format is used only
        ' when it does.
        If (DialogTitle.IndexOf("{0}") > -1) Then
            Text = String.Format(DialogTitle, pPOI.Name)
        Else
            Text = DialogTitle
        End If
    End Sub

#End Region

#Region "Icons"

    Private Sub IconButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton.Click
        Dim SelectionDialog As IconSelectionDialog

        ' The dialog starts on the current icon, and the POI and the button image change only when
        ' the dialog returns OK. It is disposed explicitly because ShowDialog does not dispose it.
        SelectionDialog = New IconSelectionDialog(pMX)
        SelectionDialog.IconIndex = pPOI.i_Icon
        If SelectionDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            pPOI.i_Icon = SelectionDialog.IconIndex
            IconButton.Image = pMX.POIIcons.Images(pPOI.i_Icon)
        End If
        SelectionDialog.Dispose()
    End Sub

#End Region

#Region "Clipboard"

    Private Sub PasteFromClipboard(ByVal Sender As Control)
        Dim Coordinate As Double

        ' The thread culture is switched to invariant so that IsNumeric and CDbl read "." as the
        ' decimal separator. The saved culture is restored at the end.
        Dim culture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        pPasteHandled = False

        If My.Computer.Clipboard.ContainsText Then
            Dim regexMatches As Match
            Dim regexValidator As Regex

            ' The coordinate pattern comes from the resources and is expected to expose named
            ' groups lon, lat and alt. A group the pattern does not define returns an unsuccessful
            ' group with an empty Value, which fails IsNumeric and is skipped.
            regexValidator = New Regex(pMX.RM.GetString("Regex_Coordinates"), RegexOptions.IgnoreCase)

            Dim Text As String = My.Computer.Clipboard.GetText.Trim
            ' Each numeric group found is applied on its own, so a match carrying only lat and lon
            ' leaves the altitude untouched.
            If regexValidator.IsMatch(Text) Then
                pPasteHandled = True
                regexMatches = regexValidator.Match(Text)
                If Not IsNothing(regexMatches) Then
                    If regexMatches.Groups.Count > 0 Then
                        If Not IsNothing(regexMatches.Groups.Item("lon")) AndAlso IsNumeric(regexMatches.Groups.Item("lon").Value) Then
                            Coordinate = CDbl(regexMatches.Groups.Item("lon").Value)
                            pPOI.Lon = Coordinate
                            LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
                        End If
                        If Not IsNothing(regexMatches.Groups.Item("lat")) AndAlso IsNumeric(regexMatches.Groups.Item("lat").Value) Then
                            Coordinate = CDbl(regexMatches.Groups.Item("lat").Value)
                            pPOI.Lat = Coordinate
                            LoadCoordinates(CoordinateConverter.CoordinateType.Lat)
                        End If
                        If Not IsNothing(regexMatches.Groups.Item("alt")) AndAlso IsNumeric(regexMatches.Groups.Item("alt").Value) Then
                            Coordinate = CDbl(regexMatches.Groups.Item("alt").Value)
                            ' The AltitudeEditor range is -9999 to 99999. NumericUpDown throws
                            ' when Value is set outside it, so an altitude beyond it is taken as
                            ' the nearest end.
                            Coordinate = Math.Min(Math.Max(Coordinate, AltitudeEditor.Minimum), AltitudeEditor.Maximum)
                            pPOI.Alt = CInt(Coordinate)
                            AltitudeEditor.Value = CDec(Coordinate)
                        End If
                    End If
                End If
            Else

                ' Without the regex, text is parsed only into the box it was pasted into. A plain
                ' number is read as decimal degrees through the KML format, and anything else is
                ' read in the current display format. A Double.MinValue result leaves pPOI
                ' unchanged.
                If Not IsNothing(Sender) Then
                    Select Case Sender.Name
                        Case "LonTextBox"
                            If IsNumeric(Text) Then
                                Dim co As New CoordinateConverter(0)
                                Coordinate = co.Parse(Text, CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lon)
                            Else
                                Dim co As New CoordinateConverter(0)
                                Coordinate = co.Parse(Text, CoordinateDisplayFormat, CoordinateConverter.CoordinateType.Lon)
                            End If
                            If Coordinate > Double.MinValue Then
                                pPOI.Lon = Coordinate
                                LoadCoordinates(CoordinateConverter.CoordinateType.Lon)
                            End If
                        Case "LatTextBox"
                            If IsNumeric(Text) Then
                                Dim co As New CoordinateConverter(0)
                                Coordinate = co.Parse(Text, CoordinateConverter.CoordinateFormat.KML, CoordinateConverter.CoordinateType.Lat)
                            Else
                                Dim co As New CoordinateConverter(0)
                                Coordinate = co.Parse(Text, CoordinateDisplayFormat, CoordinateConverter.CoordinateType.Lat)
                            End If
                            If Coordinate > Double.MinValue Then
                                pPOI.Lat = Coordinate
                                LoadCoordinates(CoordinateConverter.CoordinateType.Lat)
                            End If
                    End Select
                    ' This is set even when the parse failed or the sender was neither box, such
                    ' as the paste button, so the keystroke is still swallowed.
                    pPasteHandled = True
                End If

            End If
        End If
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub

    ''' <summary>
    ''' Unlike PasteFromClipboard, this matches the untrimmed clipboard text under the current
    ''' culture, and it only decides whether the paste button is shown.
    ''' </summary>
    Private Function PreCheckClipboardContent() As Boolean
        If My.Computer.Clipboard.ContainsText Then
            Dim regexValidator As Regex

            regexValidator = New Regex(pMX.RM.GetString("Regex_Coordinates"), RegexOptions.IgnoreCase)

            Return regexValidator.IsMatch(My.Computer.Clipboard.GetText)
        Else
            Return False
        End If
    End Function

#End Region

#Region "Button"

    Private Sub PasteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteButton.Click
        ' The button's Name matches neither text box, so only a regex match changes values from
        ' here.
        PasteFromClipboard(DirectCast(sender, Control))
    End Sub


#End Region

End Class
