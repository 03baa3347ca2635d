' Modal picker that shows every POI icon as a clickable 32-pixel box and returns the chosen
' position in IconIndex. The caller sets IconIndex before showing the dialog to mark the current
' icon, with -1 meaning none. A click stores that box's index and closes with OK, while Esc closes
' with Cancel.
Imports System.Windows.Forms

Public Class IconSelectionDialog

    Dim pMX As MainExplorer

    Public IconIndex As Integer = -1

    Private Sub IconSelectionDialog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            'User pressed "Esc" - close form
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub IconSelectionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c As Integer
        Dim pic As PictureBox
        For c = 0 To POIIcons.Images.Count - 1
            pic = New PictureBox
            pic.Size = New Size(32, 32)
            pic.Image = pMX.POIIcons.Images.Item(c)
            pic.Cursor = Cursors.Hand
            ' The Tag holds the icon's position in the image list and is read back on click and
            ' when painting.
            pic.Tag = c
            AddHandler pic.Click, AddressOf Me.IconClick
            ' Only the box that matches the preset IconIndex gets the highlight painter, so only
            ' that choice shows the orange and yellow frame.
            If IconIndex = pic.Tag Then
                AddHandler pic.Paint, AddressOf Me.PaintIcon
            End If
            FlowLayoutPanel1.Controls.Add(pic)
        Next
    End Sub
    Sub IconClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.IconIndex = CInt(DirectCast(sender, PictureBox).Tag)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Sub New(ByVal MX As MainExplorer)
        InitializeComponent()
        pMX = MX
    End Sub

    Private Sub FlowLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FlowLayoutPanel1.Paint

    End Sub


    Private Sub PaintIcon(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The fill is drawn before the icon so the icon sits on top of the highlight.
        If Me.IconIndex > -1 And Me.IconIndex = CType(sender, PictureBox).Tag Then
            Dim g As Graphics
            g = e.Graphics
            g.DrawRectangle(Pens.Orange, New Rectangle(1, 0, 30, 30))
            g.FillRectangle(Brushes.Yellow, New Rectangle(2, 1, 29, 29))
            ' Each read of the image list makes a new bitmap, which is freed after drawing.
            Using Icon As Image = pMX.POIIcons.Images.Item(CType(sender, PictureBox).Tag)
                g.DrawImage(Icon, New Point(0, 0))
            End Using
        End If
    End Sub
End Class
