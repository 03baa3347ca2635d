<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IconSelectionDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IconSelectionDialog))
        Me.POIIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel

        Me.SuspendLayout()
        '
        'POIIcons
        '
        Me.POIIcons.ImageStream = CType(resources.GetObject("POIIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.POIIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.POIIcons.Images.SetKeyName(0, "i1.ico")
        Me.POIIcons.Images.SetKeyName(1, "i2.ico")
        Me.POIIcons.Images.SetKeyName(2, "i3.ico")
        Me.POIIcons.Images.SetKeyName(3, "i4.ico")
        Me.POIIcons.Images.SetKeyName(4, "i5.ico")
        Me.POIIcons.Images.SetKeyName(5, "i6.ico")
        Me.POIIcons.Images.SetKeyName(6, "i7.ico")
        Me.POIIcons.Images.SetKeyName(7, "i8.ico")
        Me.POIIcons.Images.SetKeyName(8, "i9.ico")
        Me.POIIcons.Images.SetKeyName(9, "i10.ico")
        Me.POIIcons.Images.SetKeyName(10, "i11.ico")
        Me.POIIcons.Images.SetKeyName(11, "i12.ico")
        Me.POIIcons.Images.SetKeyName(12, "i13.ico")
        Me.POIIcons.Images.SetKeyName(13, "i14.ico")
        Me.POIIcons.Images.SetKeyName(14, "i15.ico")
        Me.POIIcons.Images.SetKeyName(15, "i16.ico")
        Me.POIIcons.Images.SetKeyName(16, "i17.ico")
        Me.POIIcons.Images.SetKeyName(17, "i18.ico")
        Me.POIIcons.Images.SetKeyName(18, "i19.ico")
        Me.POIIcons.Images.SetKeyName(19, "i20.ico")
        Me.POIIcons.Images.SetKeyName(20, "i21.ico")
        Me.POIIcons.Images.SetKeyName(21, "i22.ico")
        Me.POIIcons.Images.SetKeyName(22, "i23.ico")
        Me.POIIcons.Images.SetKeyName(23, "i24.ico")
        Me.POIIcons.Images.SetKeyName(24, "i25.ico")
        Me.POIIcons.Images.SetKeyName(25, "i26.ico")
        Me.POIIcons.Images.SetKeyName(26, "i27.ico")
        Me.POIIcons.Images.SetKeyName(27, "i28.ico")
        Me.POIIcons.Images.SetKeyName(28, "i29.ico")
        Me.POIIcons.Images.SetKeyName(29, "i30.ico")
        Me.POIIcons.Images.SetKeyName(30, "i31.ico")
        Me.POIIcons.Images.SetKeyName(31, "i32.ico")
        Me.POIIcons.Images.SetKeyName(32, "i33.ico")
        Me.POIIcons.Images.SetKeyName(33, "i34.ico")
        Me.POIIcons.Images.SetKeyName(34, "i35.ico")
        Me.POIIcons.Images.SetKeyName(35, "i36.ico")
        Me.POIIcons.Images.SetKeyName(36, "i37.ico")
        Me.POIIcons.Images.SetKeyName(37, "i38.ico")
        Me.POIIcons.Images.SetKeyName(38, "i39.ico")
        Me.POIIcons.Images.SetKeyName(39, "i40.ico")
        Me.POIIcons.Images.SetKeyName(40, "i41.ico")
        Me.POIIcons.Images.SetKeyName(41, "i42.ico")
        Me.POIIcons.Images.SetKeyName(42, "i43.ico")
        Me.POIIcons.Images.SetKeyName(43, "i44.ico")
        Me.POIIcons.Images.SetKeyName(44, "i45.ico")
        Me.POIIcons.Images.SetKeyName(45, "i46.ico")
        Me.POIIcons.Images.SetKeyName(46, "i47.ico")
        Me.POIIcons.Images.SetKeyName(47, "i48.ico")
        Me.POIIcons.Images.SetKeyName(48, "i49.ico")
        Me.POIIcons.Images.SetKeyName(49, "i50.ico")
        Me.POIIcons.Images.SetKeyName(50, "i51.ico")
        Me.POIIcons.Images.SetKeyName(51, "i52.ico")
        Me.POIIcons.Images.SetKeyName(52, "i53.ico")
        Me.POIIcons.Images.SetKeyName(53, "i54.ico")
        Me.POIIcons.Images.SetKeyName(54, "i55.ico")
        Me.POIIcons.Images.SetKeyName(55, "i56.ico")
        Me.POIIcons.Images.SetKeyName(56, "i57.ico")
        Me.POIIcons.Images.SetKeyName(57, "i58.ico")
        Me.POIIcons.Images.SetKeyName(58, "i59.ico")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AccessibleDescription = Nothing
        Me.FlowLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.FlowLayoutPanel1.BackgroundImage = Nothing
        Me.FlowLayoutPanel1.Font = Nothing
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'IconSelectionDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IconSelectionDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True

        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents POIIcons As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
