Partial Class MainExplorer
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainExplorer))
    Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
    Me.StatusStrip = New System.Windows.Forms.StatusStrip()
    Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.ActiveSyncStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.SplitContainer = New System.Windows.Forms.SplitContainer()
    Me.TreeView = New System.Windows.Forms.TreeView()
    Me.TreeViewMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.EmptyRecycleBinCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportIGoCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportPOIsFromFileCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExportPOIFolderToFileCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportIGoCxSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.NewFolderCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CopyPasteCxSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.CopyCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.PasteCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
    Me.RemoveFolderCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RenameFolderCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.ListView = New System.Windows.Forms.ListView()
    Me.ListViewMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.EditPOICxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NewPOICxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
    Me.CopyLVCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.PasteLVCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SelectAllCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
    Me.SetIconCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RenamePOICxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RemovePOICxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
    Me.ViewCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DetailsCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ListCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.LargeIconsCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SmallIconsCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TilesCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
    Me.ImportPOIsFromFileLVCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExportPOIsToFileCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.OpenInGoogleEarthCxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIIcons = New System.Windows.Forms.ImageList(Me.components)
    Me.POISmallImagelist = New System.Windows.Forms.ImageList(Me.components)
    Me.MenuStrip = New System.Windows.Forms.MenuStrip()
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NewProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SaveProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SaveProjectAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
    Me.ImportIGoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportIGOFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExportPOIsToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
    Me.ExportPOIsToIGOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExportIGOFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.NewPOIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NewFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
    Me.RemovePOIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RemoveFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
    Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewLargeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewSmallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POIViewTilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CoordinatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CoordFormatDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CoordFormatDMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CoordFormatDMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SaveTracksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
    Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
    Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStrip = New System.Windows.Forms.ToolStrip()
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    Me.ListViewToolStripButton = New System.Windows.Forms.ToolStripDropDownButton()
    Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.LargeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SmallIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.POILargeImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.ActiveSyncImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
    Me.ToolStripContainer.ContentPanel.SuspendLayout()
    Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
    Me.ToolStripContainer.SuspendLayout()
    Me.StatusStrip.SuspendLayout()
    Me.SplitContainer.Panel1.SuspendLayout()
    Me.SplitContainer.Panel2.SuspendLayout()
    Me.SplitContainer.SuspendLayout()
    Me.TreeViewMenu.SuspendLayout()
    Me.ListViewMenu.SuspendLayout()
    Me.MenuStrip.SuspendLayout()
    Me.ToolStrip.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolStripContainer
    '
    '
    'ToolStripContainer.BottomToolStripPanel
    '
    Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
    '
    'ToolStripContainer.ContentPanel
    '
    Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
    resources.ApplyResources(Me.ToolStripContainer.ContentPanel, "ToolStripContainer.ContentPanel")
    resources.ApplyResources(Me.ToolStripContainer, "ToolStripContainer")
    Me.ToolStripContainer.Name = "ToolStripContainer"
    '
    'ToolStripContainer.TopToolStripPanel
    '
    Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip)
    Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.MenuStrip)
    '
    'StatusStrip
    '
    resources.ApplyResources(Me.StatusStrip, "StatusStrip")
    Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
    Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.ActiveSyncStatusLabel})
    Me.StatusStrip.Name = "StatusStrip"
    '
    'ToolStripStatusLabel
    '
    resources.ApplyResources(Me.ToolStripStatusLabel, "ToolStripStatusLabel")
    Me.ToolStripStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
    '
    'ActiveSyncStatusLabel
    '
    Me.ActiveSyncStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
    resources.ApplyResources(Me.ActiveSyncStatusLabel, "ActiveSyncStatusLabel")
    Me.ActiveSyncStatusLabel.Name = "ActiveSyncStatusLabel"
    Me.ActiveSyncStatusLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
    '
    'SplitContainer
    '
    resources.ApplyResources(Me.SplitContainer, "SplitContainer")
    Me.SplitContainer.Name = "SplitContainer"
    '
    'SplitContainer.Panel1
    '
    Me.SplitContainer.Panel1.Controls.Add(Me.TreeView)
    '
    'SplitContainer.Panel2
    '
    Me.SplitContainer.Panel2.Controls.Add(Me.ListView)
    '
    'TreeView
    '
    Me.TreeView.AllowDrop = True
    Me.TreeView.ContextMenuStrip = Me.TreeViewMenu
    resources.ApplyResources(Me.TreeView, "TreeView")
    Me.TreeView.HideSelection = False
    Me.TreeView.ImageList = Me.TreeNodeImageList
    Me.TreeView.LabelEdit = True
    Me.TreeView.Name = "TreeView"
    '
    'TreeViewMenu
    '
    Me.TreeViewMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyRecycleBinCxToolStripMenuItem, Me.ImportIGoCxToolStripMenuItem, Me.ImportPOIsFromFileCxToolStripMenuItem, Me.ExportPOIFolderToFileCxToolStripMenuItem, Me.ImportIGoCxSeparator, Me.NewFolderCxToolStripMenuItem, Me.CopyPasteCxSeparator, Me.CopyCxToolStripMenuItem, Me.PasteCxToolStripMenuItem, Me.ToolStripMenuItem13, Me.RemoveFolderCxToolStripMenuItem, Me.RenameFolderCxToolStripMenuItem})
    Me.TreeViewMenu.Name = "TreeViewMenu"
    resources.ApplyResources(Me.TreeViewMenu, "TreeViewMenu")
    '
    'EmptyRecycleBinCxToolStripMenuItem
    '
    Me.EmptyRecycleBinCxToolStripMenuItem.Name = "EmptyRecycleBinCxToolStripMenuItem"
    resources.ApplyResources(Me.EmptyRecycleBinCxToolStripMenuItem, "EmptyRecycleBinCxToolStripMenuItem")
    '
    'ImportIGoCxToolStripMenuItem
    '
    Me.ImportIGoCxToolStripMenuItem.Name = "ImportIGoCxToolStripMenuItem"
    resources.ApplyResources(Me.ImportIGoCxToolStripMenuItem, "ImportIGoCxToolStripMenuItem")
    '
    'ImportPOIsFromFileCxToolStripMenuItem
    '
    Me.ImportPOIsFromFileCxToolStripMenuItem.Name = "ImportPOIsFromFileCxToolStripMenuItem"
    resources.ApplyResources(Me.ImportPOIsFromFileCxToolStripMenuItem, "ImportPOIsFromFileCxToolStripMenuItem")
    '
    'ExportPOIFolderToFileCxToolStripMenuItem
    '
    Me.ExportPOIFolderToFileCxToolStripMenuItem.Name = "ExportPOIFolderToFileCxToolStripMenuItem"
    resources.ApplyResources(Me.ExportPOIFolderToFileCxToolStripMenuItem, "ExportPOIFolderToFileCxToolStripMenuItem")
    '
    'ImportIGoCxSeparator
    '
    Me.ImportIGoCxSeparator.Name = "ImportIGoCxSeparator"
    resources.ApplyResources(Me.ImportIGoCxSeparator, "ImportIGoCxSeparator")
    '
    'NewFolderCxToolStripMenuItem
    '
    Me.NewFolderCxToolStripMenuItem.Name = "NewFolderCxToolStripMenuItem"
    resources.ApplyResources(Me.NewFolderCxToolStripMenuItem, "NewFolderCxToolStripMenuItem")
    '
    'CopyPasteCxSeparator
    '
    Me.CopyPasteCxSeparator.Name = "CopyPasteCxSeparator"
    resources.ApplyResources(Me.CopyPasteCxSeparator, "CopyPasteCxSeparator")
    '
    'CopyCxToolStripMenuItem
    '
    Me.CopyCxToolStripMenuItem.Name = "CopyCxToolStripMenuItem"
    resources.ApplyResources(Me.CopyCxToolStripMenuItem, "CopyCxToolStripMenuItem")
    '
    'PasteCxToolStripMenuItem
    '
    Me.PasteCxToolStripMenuItem.Name = "PasteCxToolStripMenuItem"
    resources.ApplyResources(Me.PasteCxToolStripMenuItem, "PasteCxToolStripMenuItem")
    '
    'ToolStripMenuItem13
    '
    Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
    resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
    '
    'RemoveFolderCxToolStripMenuItem
    '
    Me.RemoveFolderCxToolStripMenuItem.Name = "RemoveFolderCxToolStripMenuItem"
    resources.ApplyResources(Me.RemoveFolderCxToolStripMenuItem, "RemoveFolderCxToolStripMenuItem")
    '
    'RenameFolderCxToolStripMenuItem
    '
    Me.RenameFolderCxToolStripMenuItem.Name = "RenameFolderCxToolStripMenuItem"
    resources.ApplyResources(Me.RenameFolderCxToolStripMenuItem, "RenameFolderCxToolStripMenuItem")
    '
    'TreeNodeImageList
    '
    Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
    Me.TreeNodeImageList.Images.SetKeyName(0, "folderclose.ico")
    Me.TreeNodeImageList.Images.SetKeyName(1, "folderopen.ico")
    Me.TreeNodeImageList.Images.SetKeyName(2, "i1.ico")
    Me.TreeNodeImageList.Images.SetKeyName(3, "iGO16.ico")
    Me.TreeNodeImageList.Images.SetKeyName(4, "recbin.ico")
    '
    'ListView
    '
    Me.ListView.AllowColumnReorder = True
    Me.ListView.AllowDrop = True
    Me.ListView.ContextMenuStrip = Me.ListViewMenu
    resources.ApplyResources(Me.ListView, "ListView")
    Me.ListView.FullRowSelect = True
    Me.ListView.GridLines = True
    Me.ListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.ListView.HideSelection = False
    Me.ListView.LabelEdit = True
    Me.ListView.LargeImageList = Me.POIIcons
    Me.ListView.Name = "ListView"
    Me.ListView.OwnerDraw = True
    Me.ListView.ShowItemToolTips = True
    Me.ListView.SmallImageList = Me.POISmallImagelist
    Me.ListView.TileSize = New System.Drawing.Size(200, 100)
    Me.ListView.UseCompatibleStateImageBehavior = False
    '
    'ListViewMenu
    '
    Me.ListViewMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditPOICxToolStripMenuItem, Me.NewPOICxToolStripMenuItem, Me.ToolStripMenuItem5, Me.CopyLVCxToolStripMenuItem, Me.PasteLVCxToolStripMenuItem, Me.SelectAllCxToolStripMenuItem, Me.ToolStripMenuItem12, Me.SetIconCxToolStripMenuItem, Me.RenamePOICxToolStripMenuItem, Me.RemovePOICxToolStripMenuItem, Me.ToolStripMenuItem8, Me.ViewCxToolStripMenuItem, Me.ToolStripMenuItem4, Me.ImportPOIsFromFileLVCxToolStripMenuItem, Me.ExportPOIsToFileCxToolStripMenuItem, Me.OpenInGoogleEarthCxToolStripMenuItem})
    Me.ListViewMenu.Name = "ListViewMenu"
    resources.ApplyResources(Me.ListViewMenu, "ListViewMenu")
    '
    'EditPOICxToolStripMenuItem
    '
    resources.ApplyResources(Me.EditPOICxToolStripMenuItem, "EditPOICxToolStripMenuItem")
    Me.EditPOICxToolStripMenuItem.Name = "EditPOICxToolStripMenuItem"
    '
    'NewPOICxToolStripMenuItem
    '
    Me.NewPOICxToolStripMenuItem.Name = "NewPOICxToolStripMenuItem"
    resources.ApplyResources(Me.NewPOICxToolStripMenuItem, "NewPOICxToolStripMenuItem")
    '
    'ToolStripMenuItem5
    '
    Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
    resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
    '
    'CopyLVCxToolStripMenuItem
    '
    Me.CopyLVCxToolStripMenuItem.Name = "CopyLVCxToolStripMenuItem"
    resources.ApplyResources(Me.CopyLVCxToolStripMenuItem, "CopyLVCxToolStripMenuItem")
    '
    'PasteLVCxToolStripMenuItem
    '
    Me.PasteLVCxToolStripMenuItem.Name = "PasteLVCxToolStripMenuItem"
    resources.ApplyResources(Me.PasteLVCxToolStripMenuItem, "PasteLVCxToolStripMenuItem")
    '
    'SelectAllCxToolStripMenuItem
    '
    Me.SelectAllCxToolStripMenuItem.Name = "SelectAllCxToolStripMenuItem"
    resources.ApplyResources(Me.SelectAllCxToolStripMenuItem, "SelectAllCxToolStripMenuItem")
    '
    'ToolStripMenuItem12
    '
    Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
    resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
    '
    'SetIconCxToolStripMenuItem
    '
    Me.SetIconCxToolStripMenuItem.Name = "SetIconCxToolStripMenuItem"
    resources.ApplyResources(Me.SetIconCxToolStripMenuItem, "SetIconCxToolStripMenuItem")
    '
    'RenamePOICxToolStripMenuItem
    '
    Me.RenamePOICxToolStripMenuItem.Name = "RenamePOICxToolStripMenuItem"
    resources.ApplyResources(Me.RenamePOICxToolStripMenuItem, "RenamePOICxToolStripMenuItem")
    '
    'RemovePOICxToolStripMenuItem
    '
    Me.RemovePOICxToolStripMenuItem.Name = "RemovePOICxToolStripMenuItem"
    resources.ApplyResources(Me.RemovePOICxToolStripMenuItem, "RemovePOICxToolStripMenuItem")
    '
    'ToolStripMenuItem8
    '
    Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
    resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
    '
    'ViewCxToolStripMenuItem
    '
    Me.ViewCxToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailsCxToolStripMenuItem, Me.ListCxToolStripMenuItem, Me.LargeIconsCxToolStripMenuItem, Me.SmallIconsCxToolStripMenuItem, Me.TilesCxToolStripMenuItem})
    Me.ViewCxToolStripMenuItem.Name = "ViewCxToolStripMenuItem"
    resources.ApplyResources(Me.ViewCxToolStripMenuItem, "ViewCxToolStripMenuItem")
    '
    'DetailsCxToolStripMenuItem
    '
    Me.DetailsCxToolStripMenuItem.Name = "DetailsCxToolStripMenuItem"
    resources.ApplyResources(Me.DetailsCxToolStripMenuItem, "DetailsCxToolStripMenuItem")
    '
    'ListCxToolStripMenuItem
    '
    Me.ListCxToolStripMenuItem.Name = "ListCxToolStripMenuItem"
    resources.ApplyResources(Me.ListCxToolStripMenuItem, "ListCxToolStripMenuItem")
    '
    'LargeIconsCxToolStripMenuItem
    '
    Me.LargeIconsCxToolStripMenuItem.Name = "LargeIconsCxToolStripMenuItem"
    resources.ApplyResources(Me.LargeIconsCxToolStripMenuItem, "LargeIconsCxToolStripMenuItem")
    '
    'SmallIconsCxToolStripMenuItem
    '
    Me.SmallIconsCxToolStripMenuItem.Name = "SmallIconsCxToolStripMenuItem"
    resources.ApplyResources(Me.SmallIconsCxToolStripMenuItem, "SmallIconsCxToolStripMenuItem")
    '
    'TilesCxToolStripMenuItem
    '
    Me.TilesCxToolStripMenuItem.Name = "TilesCxToolStripMenuItem"
    resources.ApplyResources(Me.TilesCxToolStripMenuItem, "TilesCxToolStripMenuItem")
    '
    'ToolStripMenuItem4
    '
    Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
    resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
    '
    'ImportPOIsFromFileLVCxToolStripMenuItem
    '
    Me.ImportPOIsFromFileLVCxToolStripMenuItem.Name = "ImportPOIsFromFileLVCxToolStripMenuItem"
    resources.ApplyResources(Me.ImportPOIsFromFileLVCxToolStripMenuItem, "ImportPOIsFromFileLVCxToolStripMenuItem")
    '
    'ExportPOIsToFileCxToolStripMenuItem
    '
    Me.ExportPOIsToFileCxToolStripMenuItem.Name = "ExportPOIsToFileCxToolStripMenuItem"
    resources.ApplyResources(Me.ExportPOIsToFileCxToolStripMenuItem, "ExportPOIsToFileCxToolStripMenuItem")
    '
    'OpenInGoogleEarthCxToolStripMenuItem
    '
    resources.ApplyResources(Me.OpenInGoogleEarthCxToolStripMenuItem, "OpenInGoogleEarthCxToolStripMenuItem")
    Me.OpenInGoogleEarthCxToolStripMenuItem.Name = "OpenInGoogleEarthCxToolStripMenuItem"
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
    'POISmallImagelist
    '
    Me.POISmallImagelist.ImageStream = CType(resources.GetObject("POISmallImagelist.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.POISmallImagelist.TransparentColor = System.Drawing.Color.Transparent
    Me.POISmallImagelist.Images.SetKeyName(0, "i1.ico")
    Me.POISmallImagelist.Images.SetKeyName(1, "i2.ico")
    Me.POISmallImagelist.Images.SetKeyName(2, "i3.ico")
    Me.POISmallImagelist.Images.SetKeyName(3, "i4.ico")
    Me.POISmallImagelist.Images.SetKeyName(4, "i5.ico")
    Me.POISmallImagelist.Images.SetKeyName(5, "i6.ico")
    Me.POISmallImagelist.Images.SetKeyName(6, "i7.ico")
    Me.POISmallImagelist.Images.SetKeyName(7, "i8.ico")
    Me.POISmallImagelist.Images.SetKeyName(8, "i9.ico")
    Me.POISmallImagelist.Images.SetKeyName(9, "i10.ico")
    Me.POISmallImagelist.Images.SetKeyName(10, "i11.ico")
    Me.POISmallImagelist.Images.SetKeyName(11, "i12.ico")
    Me.POISmallImagelist.Images.SetKeyName(12, "i13.ico")
    Me.POISmallImagelist.Images.SetKeyName(13, "i14.ico")
    Me.POISmallImagelist.Images.SetKeyName(14, "i15.ico")
    Me.POISmallImagelist.Images.SetKeyName(15, "i16.ico")
    Me.POISmallImagelist.Images.SetKeyName(16, "i17.ico")
    Me.POISmallImagelist.Images.SetKeyName(17, "i18.ico")
    Me.POISmallImagelist.Images.SetKeyName(18, "i19.ico")
    Me.POISmallImagelist.Images.SetKeyName(19, "i20.ico")
    Me.POISmallImagelist.Images.SetKeyName(20, "i21.ico")
    Me.POISmallImagelist.Images.SetKeyName(21, "i22.ico")
    Me.POISmallImagelist.Images.SetKeyName(22, "i23.ico")
    Me.POISmallImagelist.Images.SetKeyName(23, "i24.ico")
    Me.POISmallImagelist.Images.SetKeyName(24, "i25.ico")
    Me.POISmallImagelist.Images.SetKeyName(25, "i26.ico")
    Me.POISmallImagelist.Images.SetKeyName(26, "i27.ico")
    Me.POISmallImagelist.Images.SetKeyName(27, "i28.ico")
    Me.POISmallImagelist.Images.SetKeyName(28, "i29.ico")
    Me.POISmallImagelist.Images.SetKeyName(29, "i30.ico")
    Me.POISmallImagelist.Images.SetKeyName(30, "i31.ico")
    Me.POISmallImagelist.Images.SetKeyName(31, "i32.ico")
    Me.POISmallImagelist.Images.SetKeyName(32, "i33.ico")
    Me.POISmallImagelist.Images.SetKeyName(33, "i34.ico")
    Me.POISmallImagelist.Images.SetKeyName(34, "i35.ico")
    Me.POISmallImagelist.Images.SetKeyName(35, "i36.ico")
    Me.POISmallImagelist.Images.SetKeyName(36, "i37.ico")
    Me.POISmallImagelist.Images.SetKeyName(37, "i38.ico")
    Me.POISmallImagelist.Images.SetKeyName(38, "i39.ico")
    Me.POISmallImagelist.Images.SetKeyName(39, "i40.ico")
    Me.POISmallImagelist.Images.SetKeyName(40, "i41.ico")
    Me.POISmallImagelist.Images.SetKeyName(41, "i42.ico")
    Me.POISmallImagelist.Images.SetKeyName(42, "i43.ico")
    Me.POISmallImagelist.Images.SetKeyName(43, "i44.ico")
    Me.POISmallImagelist.Images.SetKeyName(44, "i45.ico")
    Me.POISmallImagelist.Images.SetKeyName(45, "i46.ico")
    Me.POISmallImagelist.Images.SetKeyName(46, "i47.ico")
    Me.POISmallImagelist.Images.SetKeyName(47, "i48.ico")
    Me.POISmallImagelist.Images.SetKeyName(48, "i49.ico")
    Me.POISmallImagelist.Images.SetKeyName(49, "i50.ico")
    Me.POISmallImagelist.Images.SetKeyName(50, "i51.ico")
    Me.POISmallImagelist.Images.SetKeyName(51, "i52.ico")
    Me.POISmallImagelist.Images.SetKeyName(52, "i53.ico")
    Me.POISmallImagelist.Images.SetKeyName(53, "i54.ico")
    Me.POISmallImagelist.Images.SetKeyName(54, "i55.ico")
    Me.POISmallImagelist.Images.SetKeyName(55, "i56.ico")
    Me.POISmallImagelist.Images.SetKeyName(56, "i57.ico")
    Me.POISmallImagelist.Images.SetKeyName(57, "i58.ico")
    Me.POISmallImagelist.Images.SetKeyName(58, "i59.ico")
    Me.POISmallImagelist.Images.SetKeyName(59, "POISmall.ico")
    '
    'MenuStrip
    '
    resources.ApplyResources(Me.MenuStrip, "MenuStrip")
    Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
    Me.MenuStrip.Name = "MenuStrip"
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.SaveProjectToolStripMenuItem, Me.SaveProjectAsToolStripMenuItem, Me.ToolStripSeparator2, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
    '
    'NewProjectToolStripMenuItem
    '
    resources.ApplyResources(Me.NewProjectToolStripMenuItem, "NewProjectToolStripMenuItem")
    Me.NewProjectToolStripMenuItem.Name = "NewProjectToolStripMenuItem"
    '
    'OpenProjectToolStripMenuItem
    '
    resources.ApplyResources(Me.OpenProjectToolStripMenuItem, "OpenProjectToolStripMenuItem")
    Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
    '
    'SaveProjectToolStripMenuItem
    '
    resources.ApplyResources(Me.SaveProjectToolStripMenuItem, "SaveProjectToolStripMenuItem")
    Me.SaveProjectToolStripMenuItem.Name = "SaveProjectToolStripMenuItem"
    '
    'SaveProjectAsToolStripMenuItem
    '
    Me.SaveProjectAsToolStripMenuItem.Name = "SaveProjectAsToolStripMenuItem"
    resources.ApplyResources(Me.SaveProjectAsToolStripMenuItem, "SaveProjectAsToolStripMenuItem")
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
    '
    'ImportToolStripMenuItem
    '
    Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFileToolStripMenuItem, Me.ToolStripMenuItem9, Me.ImportIGoToolStripMenuItem, Me.ImportIGOFileToolStripMenuItem})
    Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
    resources.ApplyResources(Me.ImportToolStripMenuItem, "ImportToolStripMenuItem")
    '
    'ImportFileToolStripMenuItem
    '
    Me.ImportFileToolStripMenuItem.Name = "ImportFileToolStripMenuItem"
    resources.ApplyResources(Me.ImportFileToolStripMenuItem, "ImportFileToolStripMenuItem")
    '
    'ToolStripMenuItem9
    '
    Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
    resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
    '
    'ImportIGoToolStripMenuItem
    '
    Me.ImportIGoToolStripMenuItem.Name = "ImportIGoToolStripMenuItem"
    resources.ApplyResources(Me.ImportIGoToolStripMenuItem, "ImportIGoToolStripMenuItem")
    '
    'ImportIGOFileToolStripMenuItem
    '
    Me.ImportIGOFileToolStripMenuItem.Name = "ImportIGOFileToolStripMenuItem"
    resources.ApplyResources(Me.ImportIGOFileToolStripMenuItem, "ImportIGOFileToolStripMenuItem")
    '
    'ExportToolStripMenuItem
    '
    Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportPOIsToFileToolStripMenuItem, Me.ToolStripMenuItem10, Me.ExportPOIsToIGOToolStripMenuItem, Me.ExportIGOFileToolStripMenuItem})
    Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
    resources.ApplyResources(Me.ExportToolStripMenuItem, "ExportToolStripMenuItem")
    '
    'ExportPOIsToFileToolStripMenuItem
    '
    Me.ExportPOIsToFileToolStripMenuItem.Name = "ExportPOIsToFileToolStripMenuItem"
    resources.ApplyResources(Me.ExportPOIsToFileToolStripMenuItem, "ExportPOIsToFileToolStripMenuItem")
    '
    'ToolStripMenuItem10
    '
    Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
    resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
    '
    'ExportPOIsToIGOToolStripMenuItem
    '
    Me.ExportPOIsToIGOToolStripMenuItem.Name = "ExportPOIsToIGOToolStripMenuItem"
    resources.ApplyResources(Me.ExportPOIsToIGOToolStripMenuItem, "ExportPOIsToIGOToolStripMenuItem")
    '
    'ExportIGOFileToolStripMenuItem
    '
    Me.ExportIGOFileToolStripMenuItem.Name = "ExportIGOFileToolStripMenuItem"
    resources.ApplyResources(Me.ExportIGOFileToolStripMenuItem, "ExportIGOFileToolStripMenuItem")
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
    '
    'ExitToolStripMenuItem
    '
    Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
    resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
    '
    'EditToolStripMenuItem
    '
    Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator5, Me.NewPOIToolStripMenuItem, Me.NewFolderToolStripMenuItem, Me.ToolStripMenuItem3, Me.RemovePOIToolStripMenuItem, Me.RemoveFolderToolStripMenuItem, Me.RenameToolStripMenuItem, Me.ToolStripMenuItem6, Me.SelectAllToolStripMenuItem})
    Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
    resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
    '
    'CutToolStripMenuItem
    '
    resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
    Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
    '
    'CopyToolStripMenuItem
    '
    resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
    Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
    '
    'PasteToolStripMenuItem
    '
    resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
    Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
    '
    'NewPOIToolStripMenuItem
    '
    Me.NewPOIToolStripMenuItem.Name = "NewPOIToolStripMenuItem"
    resources.ApplyResources(Me.NewPOIToolStripMenuItem, "NewPOIToolStripMenuItem")
    '
    'NewFolderToolStripMenuItem
    '
    Me.NewFolderToolStripMenuItem.Name = "NewFolderToolStripMenuItem"
    resources.ApplyResources(Me.NewFolderToolStripMenuItem, "NewFolderToolStripMenuItem")
    '
    'ToolStripMenuItem3
    '
    Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
    resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
    '
    'RemovePOIToolStripMenuItem
    '
    Me.RemovePOIToolStripMenuItem.Name = "RemovePOIToolStripMenuItem"
    resources.ApplyResources(Me.RemovePOIToolStripMenuItem, "RemovePOIToolStripMenuItem")
    '
    'RemoveFolderToolStripMenuItem
    '
    Me.RemoveFolderToolStripMenuItem.Name = "RemoveFolderToolStripMenuItem"
    resources.ApplyResources(Me.RemoveFolderToolStripMenuItem, "RemoveFolderToolStripMenuItem")
    '
    'RenameToolStripMenuItem
    '
    Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
    resources.ApplyResources(Me.RenameToolStripMenuItem, "RenameToolStripMenuItem")
    '
    'ToolStripMenuItem6
    '
    Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
    resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
    '
    'SelectAllToolStripMenuItem
    '
    Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
    resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
    '
    'ViewToolStripMenuItem
    '
    Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.POIViewToolStripMenuItem, Me.CoordinatesToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
    Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
    resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
    '
    'POIViewToolStripMenuItem
    '
    Me.POIViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.POIViewDetailsToolStripMenuItem, Me.POIViewListToolStripMenuItem, Me.POIViewLargeToolStripMenuItem, Me.POIViewSmallToolStripMenuItem, Me.POIViewTilesToolStripMenuItem})
    Me.POIViewToolStripMenuItem.Name = "POIViewToolStripMenuItem"
    resources.ApplyResources(Me.POIViewToolStripMenuItem, "POIViewToolStripMenuItem")
    '
    'POIViewDetailsToolStripMenuItem
    '
    Me.POIViewDetailsToolStripMenuItem.Name = "POIViewDetailsToolStripMenuItem"
    resources.ApplyResources(Me.POIViewDetailsToolStripMenuItem, "POIViewDetailsToolStripMenuItem")
    '
    'POIViewListToolStripMenuItem
    '
    Me.POIViewListToolStripMenuItem.Name = "POIViewListToolStripMenuItem"
    resources.ApplyResources(Me.POIViewListToolStripMenuItem, "POIViewListToolStripMenuItem")
    '
    'POIViewLargeToolStripMenuItem
    '
    Me.POIViewLargeToolStripMenuItem.Name = "POIViewLargeToolStripMenuItem"
    resources.ApplyResources(Me.POIViewLargeToolStripMenuItem, "POIViewLargeToolStripMenuItem")
    '
    'POIViewSmallToolStripMenuItem
    '
    Me.POIViewSmallToolStripMenuItem.Name = "POIViewSmallToolStripMenuItem"
    resources.ApplyResources(Me.POIViewSmallToolStripMenuItem, "POIViewSmallToolStripMenuItem")
    '
    'POIViewTilesToolStripMenuItem
    '
    Me.POIViewTilesToolStripMenuItem.Name = "POIViewTilesToolStripMenuItem"
    resources.ApplyResources(Me.POIViewTilesToolStripMenuItem, "POIViewTilesToolStripMenuItem")
    '
    'CoordinatesToolStripMenuItem
    '
    Me.CoordinatesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CoordFormatDToolStripMenuItem, Me.CoordFormatDMToolStripMenuItem, Me.CoordFormatDMSToolStripMenuItem})
    Me.CoordinatesToolStripMenuItem.Name = "CoordinatesToolStripMenuItem"
    resources.ApplyResources(Me.CoordinatesToolStripMenuItem, "CoordinatesToolStripMenuItem")
    '
    'CoordFormatDToolStripMenuItem
    '
    Me.CoordFormatDToolStripMenuItem.Name = "CoordFormatDToolStripMenuItem"
    resources.ApplyResources(Me.CoordFormatDToolStripMenuItem, "CoordFormatDToolStripMenuItem")
    '
    'CoordFormatDMToolStripMenuItem
    '
    Me.CoordFormatDMToolStripMenuItem.Name = "CoordFormatDMToolStripMenuItem"
    resources.ApplyResources(Me.CoordFormatDMToolStripMenuItem, "CoordFormatDMToolStripMenuItem")
    '
    'CoordFormatDMSToolStripMenuItem
    '
    Me.CoordFormatDMSToolStripMenuItem.Name = "CoordFormatDMSToolStripMenuItem"
    resources.ApplyResources(Me.CoordFormatDMSToolStripMenuItem, "CoordFormatDMSToolStripMenuItem")
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
    '
    'ToolBarToolStripMenuItem
    '
    Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
    resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
    '
    'StatusBarToolStripMenuItem
    '
    Me.StatusBarToolStripMenuItem.Checked = True
    Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
    resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
    '
    'ToolsToolStripMenuItem
    '
    Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveTracksToolStripMenuItem, Me.ToolStripMenuItem11, Me.BackupToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.ToolStripMenuItem7, Me.OptionsToolStripMenuItem})
    Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
    resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
    '
    'SaveTracksToolStripMenuItem
    '
    Me.SaveTracksToolStripMenuItem.Name = "SaveTracksToolStripMenuItem"
    resources.ApplyResources(Me.SaveTracksToolStripMenuItem, "SaveTracksToolStripMenuItem")
    '
    'ToolStripMenuItem11
    '
    Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
    resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
    '
    'BackupToolStripMenuItem
    '
    Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
    resources.ApplyResources(Me.BackupToolStripMenuItem, "BackupToolStripMenuItem")
    '
    'RestoreToolStripMenuItem
    '
    Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
    resources.ApplyResources(Me.RestoreToolStripMenuItem, "RestoreToolStripMenuItem")
    '
    'ToolStripMenuItem7
    '
    Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
    resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
    '
    'OptionsToolStripMenuItem
    '
    Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
    resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
    '
    'HelpToolStripMenuItem
    '
    Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.AboutToolStripMenuItem})
    Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
    resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
    '
    'ContentsToolStripMenuItem
    '
    Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
    resources.ApplyResources(Me.ContentsToolStripMenuItem, "ContentsToolStripMenuItem")
    '
    'IndexToolStripMenuItem
    '
    resources.ApplyResources(Me.IndexToolStripMenuItem, "IndexToolStripMenuItem")
    Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
    '
    'SearchToolStripMenuItem
    '
    resources.ApplyResources(Me.SearchToolStripMenuItem, "SearchToolStripMenuItem")
    Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
    '
    'AboutToolStripMenuItem
    '
    Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
    resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
    '
    'ToolStrip
    '
    resources.ApplyResources(Me.ToolStrip, "ToolStrip")
    Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator7, Me.ListViewToolStripButton})
    Me.ToolStrip.Name = "ToolStrip"
    '
    'ToolStripSeparator7
    '
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
    '
    'ListViewToolStripButton
    '
    Me.ListViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ListViewToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem, Me.DetailsToolStripMenuItem, Me.LargeIconsToolStripMenuItem, Me.SmallIconsToolStripMenuItem, Me.TileToolStripMenuItem})
    resources.ApplyResources(Me.ListViewToolStripButton, "ListViewToolStripButton")
    Me.ListViewToolStripButton.Name = "ListViewToolStripButton"
    '
    'ListToolStripMenuItem
    '
    Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
    resources.ApplyResources(Me.ListToolStripMenuItem, "ListToolStripMenuItem")
    '
    'DetailsToolStripMenuItem
    '
    Me.DetailsToolStripMenuItem.Checked = True
    Me.DetailsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
    resources.ApplyResources(Me.DetailsToolStripMenuItem, "DetailsToolStripMenuItem")
    '
    'LargeIconsToolStripMenuItem
    '
    Me.LargeIconsToolStripMenuItem.Name = "LargeIconsToolStripMenuItem"
    resources.ApplyResources(Me.LargeIconsToolStripMenuItem, "LargeIconsToolStripMenuItem")
    '
    'SmallIconsToolStripMenuItem
    '
    Me.SmallIconsToolStripMenuItem.Name = "SmallIconsToolStripMenuItem"
    resources.ApplyResources(Me.SmallIconsToolStripMenuItem, "SmallIconsToolStripMenuItem")
    '
    'TileToolStripMenuItem
    '
    Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
    resources.ApplyResources(Me.TileToolStripMenuItem, "TileToolStripMenuItem")
    '
    'POILargeImageList
    '
    Me.POILargeImageList.ImageStream = CType(resources.GetObject("POILargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.POILargeImageList.TransparentColor = System.Drawing.Color.Transparent
    Me.POILargeImageList.Images.SetKeyName(0, "POI.ico")
    '
    'ActiveSyncImageList
    '
    Me.ActiveSyncImageList.ImageStream = CType(resources.GetObject("ActiveSyncImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ActiveSyncImageList.TransparentColor = System.Drawing.Color.Transparent
    Me.ActiveSyncImageList.Images.SetKeyName(0, "pda16n.ico")
    Me.ActiveSyncImageList.Images.SetKeyName(1, "pda16.ico")
    Me.ActiveSyncImageList.Images.SetKeyName(2, "iGO16.ico")
    Me.ActiveSyncImageList.Images.SetKeyName(3, "ActiveSync16.ico")
    '
    'MainExplorer
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ToolStripContainer)
    Me.Name = "MainExplorer"
    Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
    Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
    Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
    Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
    Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
    Me.ToolStripContainer.ResumeLayout(False)
    Me.ToolStripContainer.PerformLayout()
    Me.StatusStrip.ResumeLayout(False)
    Me.StatusStrip.PerformLayout()
    Me.SplitContainer.Panel1.ResumeLayout(False)
    Me.SplitContainer.Panel2.ResumeLayout(False)
    Me.SplitContainer.ResumeLayout(False)
    Me.TreeViewMenu.ResumeLayout(False)
    Me.ListViewMenu.ResumeLayout(False)
    Me.MenuStrip.ResumeLayout(False)
    Me.MenuStrip.PerformLayout()
    Me.ToolStrip.ResumeLayout(False)
    Me.ToolStrip.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents LargeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ListViewToolStripButton As System.Windows.Forms.ToolStripDropDownButton
  Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
  Friend WithEvents NewProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SaveProjectAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SaveProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SmallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
  Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
  Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
  Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
  Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
