''' <summary>
''' Shows two POI records side by side, one already present and one being imported, and lets the
''' user pick which to keep. Each record's icon, name, description and position are shown. The
''' constructor stores both records, the coordinate format and the MainExplorer, and puts the folder
''' into the caption. The Load handler then reads those stored values, so the form must be built
''' through this constructor before it is shown. Fields that differ are marked in red. The choice is
''' returned as DialogResult: No keeps the existing record, Yes takes the imported one, and Cancel
''' means merge.
''' </summary>
Public Class ConflictDialog
    Dim pExisting, pImported As POI
    Dim CoordinateDisplayFormat As CoordinateConverter.CoordinateFormat
    Dim pMX As MainExplorer
    Private Sub ConflictDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' i_Icon is an index into MainExplorer's POIIcons image list, and the same index is
        ' compared below to decide the icon highlight.
        ExistingIcon.Image = pMX.POIIcons.Images.Item(pExisting.i_Icon)
        ExistingName.Text = pExisting.Name
        ExistingDescription.Text = pExisting.Description
        ' The position is turned into text in the chosen display format, so the position check
        ' below compares formatted strings. Two positions that give the same text in this format
        ' are not marked as different.
        ExistingPosition.Text = pExisting.Item(CoordinateDisplayFormat)

        ImportedIcon.Image = pMX.POIIcons.Images.Item(pImported.i_Icon)
        ImportedName.Text = pImported.Name
        ImportedDescription.Text = pImported.Description
        ImportedPosition.Text = pImported.Item(CoordinateDisplayFormat)

        ' Each field that differs is coloured red on both sides; fields that match keep their
        ' designer colours.
        If ExistingName.Text <> ImportedName.Text Then
            ExistingName.ForeColor = Color.Red
            ImportedName.ForeColor = Color.Red
        End If
        If ExistingDescription.Text <> ImportedDescription.Text Then
            ExistingDescription.ForeColor = Color.Red
            ImportedDescription.ForeColor = Color.Red
        End If
        If ExistingPosition.Text <> ImportedPosition.Text Then
            ExistingPosition.ForeColor = Color.Red
            ImportedPosition.ForeColor = Color.Red
        End If
        ' Icons are compared by index rather than by image, and are marked through the background
        ' colour because a picture box shows no text.
        If pExisting.i_Icon <> pImported.i_Icon Then
            ExistingIcon.BackColor = Color.Red
            ImportedIcon.BackColor = Color.Red
        End If

    End Sub

    Public Sub New(ByVal Existing As POI, ByVal Imported As POI, ByVal Folder As String, ByVal Format As CoordinateConverter.CoordinateFormat, ByVal MX As MainExplorer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pExisting = Existing
        pImported = Imported
        CoordinateDisplayFormat = Format
        ' The designer caption is used as a format string, so a {0} in it receives the folder
        ' name, and a caption with unmatched braces makes String.Format throw.
        Text = String.Format(Text, Folder)
        pMX = MX

    End Sub

    ''' <summary>
    ''' The caller reads DialogResult after the form closes; No stands for keeping the existing
    ''' record.
    ''' </summary>
    Private Sub SelectExisting()
        DialogResult = DialogResult.No
        Close()
    End Sub
    ''' <summary>
    ''' Yes stands for taking the imported record.
    ''' </summary>
    Private Sub SelectImported()
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub ExistingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingButton.Click
        SelectExisting()
    End Sub

    Private Sub ImportedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedButton.Click
        SelectImported()
    End Sub

    ''' <summary>
    ''' Merge is reported as Cancel, which is also the result a modal form gets when it is closed
    ''' from its title bar.
    ''' </summary>
    Private Sub MergeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeButton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub AlwaysCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysCheckBox.CheckedChanged
    End Sub

    ''' <summary>
    ''' The group box and every field on each side call the same helper as that side's button, so a
    ''' click anywhere on a panel picks that record.
    ''' </summary>
    Private Sub ExistingGroupBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingGroupBox.Click
        SelectExisting()
    End Sub

    Private Sub ImportedGroupBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedGroupBox.Click
        SelectImported()
    End Sub


    Private Sub ExistingIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingIcon.Click
        SelectExisting()
    End Sub

    Private Sub ExistingName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingName.Click
        SelectExisting()
    End Sub

    Private Sub ExistingDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingDescription.Click
        SelectExisting()
    End Sub

    Private Sub ExistingPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingPosition.Click
        SelectExisting()
    End Sub

    Private Sub ImportedIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedIcon.Click
        SelectImported()
    End Sub

    Private Sub ImportedName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedName.Click
        SelectImported()
    End Sub

    Private Sub ImportedDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedDescription.Click
        SelectImported()
    End Sub

    Private Sub ImportedPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportedPosition.Click
        SelectImported()
    End Sub
End Class
