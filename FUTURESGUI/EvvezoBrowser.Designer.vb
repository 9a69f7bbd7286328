Partial Class EvvezoBrowser
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EvvezoBrowser))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView = New System.Windows.Forms.ListView()
        Me.ListViewContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewListViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeIconsLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallIconsLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailsToolLVStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpectreLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromRSMFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoricalRunLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoricalSpectreLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserDisplayToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.UserNewLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserGroupLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssetsGroupToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ReservoirLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WellLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlatformLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaseLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CountryLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteWithoutSpectresToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListViewLargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.RunSpectreContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RunPrivilegeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunViewHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LockUnlockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAsPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteWithoutSpectresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenPreviousVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeSpectreTimeStepsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PlotResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewRunSpectreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpectreNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromRSMFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoricalRunNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoricalSpectreNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssetGroupNewToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CountryNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaseNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlatformNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WellNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReservoirNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FutureUserContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewUserPrivilegesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewUserOrUserGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewUserGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ListViewContextMenuStrip.SuspendLayout()
        Me.RunSpectreContextMenuStrip.SuspendLayout()
        Me.FutureUserContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView)
        Me.SplitContainer1.Size = New System.Drawing.Size(700, 417)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.TabIndex = 1
        '
        'TreeView
        '
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.ImageIndex = 0
        Me.TreeView.ImageList = Me.TreeNodeImageList
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.SelectedImageIndex = 0
        Me.TreeView.ShowLines = False
        Me.TreeView.Size = New System.Drawing.Size(233, 417)
        Me.TreeView.TabIndex = 1
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "FolderClosed.png")
        Me.TreeNodeImageList.Images.SetKeyName(1, "FolderOpened.png")
        Me.TreeNodeImageList.Images.SetKeyName(2, "User")
        Me.TreeNodeImageList.Images.SetKeyName(3, "Users.bmp")
        Me.TreeNodeImageList.Images.SetKeyName(4, "Assets")
        Me.TreeNodeImageList.Images.SetKeyName(5, "Database.png")
        '
        'ListView
        '
        Me.ListView.ContextMenuStrip = Me.ListViewContextMenuStrip
        Me.ListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView.LabelEdit = True
        Me.ListView.LargeImageList = Me.ListViewLargeImageList
        Me.ListView.Location = New System.Drawing.Point(0, 0)
        Me.ListView.Name = "ListView"
        Me.ListView.ShowItemToolTips = True
        Me.ListView.Size = New System.Drawing.Size(463, 417)
        Me.ListView.SmallImageList = Me.ListViewSmallImageList
        Me.ListView.TabIndex = 1
        Me.ListView.TileSize = New System.Drawing.Size(48, 48)
        Me.ListView.UseCompatibleStateImageBehavior = False
        '
        'ListViewContextMenuStrip
        '
        Me.ListViewContextMenuStrip.AllowMerge = False
        Me.ListViewContextMenuStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ListViewContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewListViewToolStripMenuItem, Me.ToolStripSeparator11, Me.NewLVToolStripMenuItem, Me.ToolStripSeparator12, Me.PasteLVToolStripMenuItem, Me.PasteWithoutSpectresToolStripMenuItem1})
        Me.ListViewContextMenuStrip.Name = "ListViewContextMenuStrip"
        Me.ListViewContextMenuStrip.Size = New System.Drawing.Size(196, 104)
        '
        'ViewListViewToolStripMenuItem
        '
        Me.ViewListViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LargeIconsLVToolStripMenuItem, Me.SmallIconsLVToolStripMenuItem, Me.DetailsToolLVStripMenuItem})
        Me.ViewListViewToolStripMenuItem.Name = "ViewListViewToolStripMenuItem"
        Me.ViewListViewToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ViewListViewToolStripMenuItem.Text = "View"
        '
        'LargeIconsLVToolStripMenuItem
        '
        Me.LargeIconsLVToolStripMenuItem.Name = "LargeIconsLVToolStripMenuItem"
        Me.LargeIconsLVToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.LargeIconsLVToolStripMenuItem.Text = "Large Icons"
        '
        'SmallIconsLVToolStripMenuItem
        '
        Me.SmallIconsLVToolStripMenuItem.Name = "SmallIconsLVToolStripMenuItem"
        Me.SmallIconsLVToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.SmallIconsLVToolStripMenuItem.Text = "Small Icons"
        '
        'DetailsToolLVStripMenuItem
        '
        Me.DetailsToolLVStripMenuItem.Name = "DetailsToolLVStripMenuItem"
        Me.DetailsToolLVStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.DetailsToolLVStripMenuItem.Text = "Details"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(192, 6)
        '
        'NewLVToolStripMenuItem
        '
        Me.NewLVToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FolderLVToolStripMenuItem, Me.RunLVToolStripMenuItem, Me.SpectreLVToolStripMenuItem, Me.HistoricalRunLVToolStripMenuItem, Me.HistoricalSpectreLVToolStripMenuItem, Me.UserDisplayToolStripSeparator, Me.UserNewLVToolStripMenuItem, Me.UserGroupLVToolStripMenuItem, Me.AssetsGroupToolStripSeparator, Me.ReservoirLVToolStripMenuItem, Me.WellLVToolStripMenuItem, Me.PlatformLVToolStripMenuItem, Me.FieldLVToolStripMenuItem, Me.LeaseLVToolStripMenuItem, Me.CountryLVToolStripMenuItem})
        Me.NewLVToolStripMenuItem.Name = "NewLVToolStripMenuItem"
        Me.NewLVToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.NewLVToolStripMenuItem.Text = "New"
        '
        'FolderLVToolStripMenuItem
        '
        Me.FolderLVToolStripMenuItem.Name = "FolderLVToolStripMenuItem"
        Me.FolderLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.FolderLVToolStripMenuItem.Text = "Folder"
        '
        'RunLVToolStripMenuItem
        '
        Me.RunLVToolStripMenuItem.Image = My.Resources.Resources.Run16x16
        Me.RunLVToolStripMenuItem.Name = "RunLVToolStripMenuItem"
        Me.RunLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.RunLVToolStripMenuItem.Text = "Model"
        '
        'SpectreLVToolStripMenuItem
        '
        Me.SpectreLVToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromRSMFileToolStripMenuItem1, Me.FromExcelToolStripMenuItem1})
        Me.SpectreLVToolStripMenuItem.Image = My.Resources.Resources.Spectre16x16
        Me.SpectreLVToolStripMenuItem.Name = "SpectreLVToolStripMenuItem"
        Me.SpectreLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SpectreLVToolStripMenuItem.Text = "Spectre"
        '
        'FromRSMFileToolStripMenuItem1
        '
        Me.FromRSMFileToolStripMenuItem1.Name = "FromRSMFileToolStripMenuItem1"
        Me.FromRSMFileToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.FromRSMFileToolStripMenuItem1.Text = "From RSM File"
        '
        'FromExcelToolStripMenuItem1
        '
        Me.FromExcelToolStripMenuItem1.Enabled = False
        Me.FromExcelToolStripMenuItem1.Name = "FromExcelToolStripMenuItem1"
        Me.FromExcelToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.FromExcelToolStripMenuItem1.Text = "From Excel"
        '
        'HistoricalRunLVToolStripMenuItem
        '
        Me.HistoricalRunLVToolStripMenuItem.Enabled = False
        Me.HistoricalRunLVToolStripMenuItem.Image = My.Resources.Resources.HistoricalRun16x16
        Me.HistoricalRunLVToolStripMenuItem.Name = "HistoricalRunLVToolStripMenuItem"
        Me.HistoricalRunLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.HistoricalRunLVToolStripMenuItem.Text = "Historical Run"
        '
        'HistoricalSpectreLVToolStripMenuItem
        '
        Me.HistoricalSpectreLVToolStripMenuItem.Enabled = False
        Me.HistoricalSpectreLVToolStripMenuItem.Image = My.Resources.Resources.HistoricalSpectre16x16
        Me.HistoricalSpectreLVToolStripMenuItem.Name = "HistoricalSpectreLVToolStripMenuItem"
        Me.HistoricalSpectreLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.HistoricalSpectreLVToolStripMenuItem.Text = "Historical Spectre"
        '
        'UserDisplayToolStripSeparator
        '
        Me.UserDisplayToolStripSeparator.Name = "UserDisplayToolStripSeparator"
        Me.UserDisplayToolStripSeparator.Size = New System.Drawing.Size(163, 6)
        '
        'UserNewLVToolStripMenuItem
        '
        Me.UserNewLVToolStripMenuItem.Image = My.Resources.Resources.User16x16
        Me.UserNewLVToolStripMenuItem.Name = "UserNewLVToolStripMenuItem"
        Me.UserNewLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.UserNewLVToolStripMenuItem.Text = "User"
        '
        'UserGroupLVToolStripMenuItem
        '
        Me.UserGroupLVToolStripMenuItem.Image = My.Resources.Resources.Users16x16
        Me.UserGroupLVToolStripMenuItem.Name = "UserGroupLVToolStripMenuItem"
        Me.UserGroupLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.UserGroupLVToolStripMenuItem.Text = "User Group"
        '
        'AssetsGroupToolStripSeparator
        '
        Me.AssetsGroupToolStripSeparator.Name = "AssetsGroupToolStripSeparator"
        Me.AssetsGroupToolStripSeparator.Size = New System.Drawing.Size(163, 6)
        '
        'ReservoirLVToolStripMenuItem
        '
        Me.ReservoirLVToolStripMenuItem.Name = "ReservoirLVToolStripMenuItem"
        Me.ReservoirLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ReservoirLVToolStripMenuItem.Text = "Reservoir"
        '
        'WellLVToolStripMenuItem
        '
        Me.WellLVToolStripMenuItem.Name = "WellLVToolStripMenuItem"
        Me.WellLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.WellLVToolStripMenuItem.Text = "Well"
        '
        'PlatformLVToolStripMenuItem
        '
        Me.PlatformLVToolStripMenuItem.Name = "PlatformLVToolStripMenuItem"
        Me.PlatformLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.PlatformLVToolStripMenuItem.Text = "Platform"
        '
        'FieldLVToolStripMenuItem
        '
        Me.FieldLVToolStripMenuItem.Name = "FieldLVToolStripMenuItem"
        Me.FieldLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.FieldLVToolStripMenuItem.Text = "Field"
        '
        'LeaseLVToolStripMenuItem
        '
        Me.LeaseLVToolStripMenuItem.Name = "LeaseLVToolStripMenuItem"
        Me.LeaseLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LeaseLVToolStripMenuItem.Text = "Lease"
        '
        'CountryLVToolStripMenuItem
        '
        Me.CountryLVToolStripMenuItem.Name = "CountryLVToolStripMenuItem"
        Me.CountryLVToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.CountryLVToolStripMenuItem.Text = "Country"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(192, 6)
        '
        'PasteLVToolStripMenuItem
        '
        Me.PasteLVToolStripMenuItem.Name = "PasteLVToolStripMenuItem"
        Me.PasteLVToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PasteLVToolStripMenuItem.Text = "Paste"
        '
        'PasteWithoutSpectresToolStripMenuItem1
        '
        Me.PasteWithoutSpectresToolStripMenuItem1.Name = "PasteWithoutSpectresToolStripMenuItem1"
        Me.PasteWithoutSpectresToolStripMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.PasteWithoutSpectresToolStripMenuItem1.Text = "Paste Without Spectres"
        '
        'ListViewLargeImageList
        '
        Me.ListViewLargeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListViewLargeImageList.ImageStream = CType(resources.GetObject("ListViewLargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewLargeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewLargeImageList.Images.SetKeyName(0, "FolderClosed.png")
        Me.ListViewLargeImageList.Images.SetKeyName(1, "nd0006-48.ico")
        Me.ListViewLargeImageList.Images.SetKeyName(2, "")
        Me.ListViewLargeImageList.Images.SetKeyName(3, "")
        Me.ListViewLargeImageList.Images.SetKeyName(4, "")
        Me.ListViewLargeImageList.Images.SetKeyName(5, "")
        Me.ListViewLargeImageList.Images.SetKeyName(6, "")
        Me.ListViewLargeImageList.Images.SetKeyName(7, "")
        Me.ListViewLargeImageList.Images.SetKeyName(8, "")
        Me.ListViewLargeImageList.Images.SetKeyName(9, "nd0005-64.png")
        Me.ListViewLargeImageList.Images.SetKeyName(10, "nd0061-64.png")
        Me.ListViewLargeImageList.Images.SetKeyName(11, "nd0041-64.png")
        Me.ListViewLargeImageList.Images.SetKeyName(12, "ni0072-64.png")
        Me.ListViewLargeImageList.Images.SetKeyName(13, "page_excel 32x32.png")
        Me.ListViewLargeImageList.Images.SetKeyName(14, "Image.png")
        Me.ListViewLargeImageList.Images.SetKeyName(15, "wi0151-64.png")
        Me.ListViewLargeImageList.Images.SetKeyName(16, "ImportSettings.png")
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListViewSmallImageList.ImageStream = CType(resources.GetObject("ListViewSmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ListViewSmallImageList.Images.SetKeyName(0, "FolderClosed.png")
        Me.ListViewSmallImageList.Images.SetKeyName(1, "nd0006-48.ico")
        Me.ListViewSmallImageList.Images.SetKeyName(2, "FUTURES Spectre")
        Me.ListViewSmallImageList.Images.SetKeyName(3, "FUTURES Historical")
        Me.ListViewSmallImageList.Images.SetKeyName(4, "User")
        Me.ListViewSmallImageList.Images.SetKeyName(5, "Users")
        Me.ListViewSmallImageList.Images.SetKeyName(6, "Assets")
        Me.ListViewSmallImageList.Images.SetKeyName(7, "Historical Spectre")
        Me.ListViewSmallImageList.Images.SetKeyName(8, "Historical Run")
        Me.ListViewSmallImageList.Images.SetKeyName(9, "nd0005-64.png")
        Me.ListViewSmallImageList.Images.SetKeyName(10, "nd0061-64.png")
        Me.ListViewSmallImageList.Images.SetKeyName(11, "nd0041-64.png")
        Me.ListViewSmallImageList.Images.SetKeyName(12, "ni0072-64.png")
        Me.ListViewSmallImageList.Images.SetKeyName(13, "page_excel 16x16.png")
        Me.ListViewSmallImageList.Images.SetKeyName(14, "Image.png")
        Me.ListViewSmallImageList.Images.SetKeyName(15, "wi0151-16.png")
        Me.ListViewSmallImageList.Images.SetKeyName(16, "ImportSettings.png")
        '
        'RunSpectreContextMenuStrip
        '
        Me.RunSpectreContextMenuStrip.AllowMerge = False
        Me.RunSpectreContextMenuStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.RunSpectreContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunPrivilegeToolStripMenuItem, Me.RunViewHistoryToolStripMenuItem, Me.LockUnlockToolStripMenuItem, Me.ToolStripSeparator13, Me.CutRunSpectreToolStripMenuItem, Me.CopyRunSpectreToolStripMenuItem, Me.CopyAsPathToolStripMenuItem, Me.PasteRunSpectreToolStripMenuItem, Me.PasteWithoutSpectresToolStripMenuItem, Me.ToolStripSeparator14, Me.DeleteRunSpectreToolStripMenuItem, Me.RenameRunSpectreToolStripMenuItem, Me.OpenPreviousVersionToolStripMenuItem, Me.MergeSpectreTimeStepsMenuItem, Me.SaveToFileToolStripMenuItem, Me.ToolStripSeparator15, Me.PlotResultsToolStripMenuItem, Me.ToolStripSeparator22, Me.NewRunSpectreToolStripMenuItem, Me.ToolStripSeparator1, Me.PropertiesToolStripMenuItem})
        Me.RunSpectreContextMenuStrip.Name = "RunSpectreContextMenuStrip"
        Me.RunSpectreContextMenuStrip.Size = New System.Drawing.Size(217, 514)
        '
        'RunPrivilegeToolStripMenuItem
        '
        Me.RunPrivilegeToolStripMenuItem.Name = "RunPrivilegeToolStripMenuItem"
        Me.RunPrivilegeToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.RunPrivilegeToolStripMenuItem.Text = "Edit permissions"
        '
        'RunViewHistoryToolStripMenuItem
        '
        Me.RunViewHistoryToolStripMenuItem.Enabled = False
        Me.RunViewHistoryToolStripMenuItem.Image = My.Resources.Resources.Historical16x16
        Me.RunViewHistoryToolStripMenuItem.Name = "RunViewHistoryToolStripMenuItem"
        Me.RunViewHistoryToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.RunViewHistoryToolStripMenuItem.Text = "View history"
        '
        'LockUnlockToolStripMenuItem
        '
        Me.LockUnlockToolStripMenuItem.Enabled = False
        Me.LockUnlockToolStripMenuItem.Image = My.Resources.Resources.Unlock16x16
        Me.LockUnlockToolStripMenuItem.Name = "LockUnlockToolStripMenuItem"
        Me.LockUnlockToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.LockUnlockToolStripMenuItem.Text = "Lock"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(213, 6)
        '
        'CutRunSpectreToolStripMenuItem
        '
        Me.CutRunSpectreToolStripMenuItem.Name = "CutRunSpectreToolStripMenuItem"
        Me.CutRunSpectreToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.CutRunSpectreToolStripMenuItem.Text = "Cu&t"
        '
        'CopyRunSpectreToolStripMenuItem
        '
        Me.CopyRunSpectreToolStripMenuItem.Name = "CopyRunSpectreToolStripMenuItem"
        Me.CopyRunSpectreToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.CopyRunSpectreToolStripMenuItem.Text = "&Copy"
        '
        'CopyAsPathToolStripMenuItem
        '
        Me.CopyAsPathToolStripMenuItem.Name = "CopyAsPathToolStripMenuItem"
        Me.CopyAsPathToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.CopyAsPathToolStripMenuItem.Text = "Copy as path"
        '
        'PasteRunSpectreToolStripMenuItem
        '
        Me.PasteRunSpectreToolStripMenuItem.Name = "PasteRunSpectreToolStripMenuItem"
        Me.PasteRunSpectreToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.PasteRunSpectreToolStripMenuItem.Text = "&Paste"
        '
        'PasteWithoutSpectresToolStripMenuItem
        '
        Me.PasteWithoutSpectresToolStripMenuItem.Name = "PasteWithoutSpectresToolStripMenuItem"
        Me.PasteWithoutSpectresToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.PasteWithoutSpectresToolStripMenuItem.Text = "Paste Without Spectres"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(213, 6)
        '
        'DeleteRunSpectreToolStripMenuItem
        '
        Me.DeleteRunSpectreToolStripMenuItem.Name = "DeleteRunSpectreToolStripMenuItem"
        Me.DeleteRunSpectreToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.DeleteRunSpectreToolStripMenuItem.Text = "&Delete"
        '
        'RenameRunSpectreToolStripMenuItem
        '
        Me.RenameRunSpectreToolStripMenuItem.Name = "RenameRunSpectreToolStripMenuItem"
        Me.RenameRunSpectreToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.RenameRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.RenameRunSpectreToolStripMenuItem.Text = "Rena&me"
        '
        'OpenPreviousVersionToolStripMenuItem
        '
        Me.OpenPreviousVersionToolStripMenuItem.Name = "OpenPreviousVersionToolStripMenuItem"
        Me.OpenPreviousVersionToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.OpenPreviousVersionToolStripMenuItem.Text = "Open Previous Version"
        '
        'MergeSpectreTimeStepsMenuItem
        '
        Me.MergeSpectreTimeStepsMenuItem.Name = "MergeSpectreTimeStepsMenuItem"
        Me.MergeSpectreTimeStepsMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.MergeSpectreTimeStepsMenuItem.Text = "Merge Spectre TimeSteps"
        '
        'SaveToFileToolStripMenuItem
        '
        Me.SaveToFileToolStripMenuItem.Name = "SaveToFileToolStripMenuItem"
        Me.SaveToFileToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.SaveToFileToolStripMenuItem.Text = "Save to File"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(213, 6)
        '
        'PlotResultsToolStripMenuItem
        '
        Me.PlotResultsToolStripMenuItem.Enabled = False
        Me.PlotResultsToolStripMenuItem.Image = My.Resources.Resources.performance
        Me.PlotResultsToolStripMenuItem.Name = "PlotResultsToolStripMenuItem"
        Me.PlotResultsToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.PlotResultsToolStripMenuItem.Text = "Plot profiles"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(213, 6)
        '
        'NewRunSpectreToolStripMenuItem
        '
        Me.NewRunSpectreToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FolderNewToolStripMenuItem, Me.RunNewToolStripMenuItem, Me.SpectreNewToolStripMenuItem, Me.HistoricalRunNewToolStripMenuItem, Me.HistoricalSpectreNewToolStripMenuItem, Me.AssetGroupNewToolStripSeparator, Me.CountryNewToolStripMenuItem, Me.LeaseNewToolStripMenuItem, Me.FieldNewToolStripMenuItem, Me.PlatformNewToolStripMenuItem, Me.WellNewToolStripMenuItem, Me.ReservoirNewToolStripMenuItem})
        Me.NewRunSpectreToolStripMenuItem.Enabled = False
        Me.NewRunSpectreToolStripMenuItem.Image = My.Resources.Resources.New16x16
        Me.NewRunSpectreToolStripMenuItem.Name = "NewRunSpectreToolStripMenuItem"
        Me.NewRunSpectreToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.NewRunSpectreToolStripMenuItem.Text = "New"
        '
        'FolderNewToolStripMenuItem
        '
        Me.FolderNewToolStripMenuItem.Image = My.Resources.Resources.Folder16x16
        Me.FolderNewToolStripMenuItem.Name = "FolderNewToolStripMenuItem"
        Me.FolderNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FolderNewToolStripMenuItem.Text = "Folder"
        '
        'RunNewToolStripMenuItem
        '
        Me.RunNewToolStripMenuItem.Image = My.Resources.Resources.Run16x16
        Me.RunNewToolStripMenuItem.Name = "RunNewToolStripMenuItem"
        Me.RunNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.RunNewToolStripMenuItem.Text = "Model"
        '
        'SpectreNewToolStripMenuItem
        '
        Me.SpectreNewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromRSMFileToolStripMenuItem, Me.FromExcelToolStripMenuItem})
        Me.SpectreNewToolStripMenuItem.Image = My.Resources.Resources.Spectre16x16
        Me.SpectreNewToolStripMenuItem.Name = "SpectreNewToolStripMenuItem"
        Me.SpectreNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.SpectreNewToolStripMenuItem.Text = "Spectre"
        '
        'FromRSMFileToolStripMenuItem
        '
        Me.FromRSMFileToolStripMenuItem.Name = "FromRSMFileToolStripMenuItem"
        Me.FromRSMFileToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.FromRSMFileToolStripMenuItem.Text = "From RSM File"
        '
        'FromExcelToolStripMenuItem
        '
        Me.FromExcelToolStripMenuItem.Name = "FromExcelToolStripMenuItem"
        Me.FromExcelToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.FromExcelToolStripMenuItem.Text = "From Excel"
        '
        'HistoricalRunNewToolStripMenuItem
        '
        Me.HistoricalRunNewToolStripMenuItem.Enabled = False
        Me.HistoricalRunNewToolStripMenuItem.Image = My.Resources.Resources.HistoricalRun16x16
        Me.HistoricalRunNewToolStripMenuItem.Name = "HistoricalRunNewToolStripMenuItem"
        Me.HistoricalRunNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.HistoricalRunNewToolStripMenuItem.Text = "Historical run"
        '
        'HistoricalSpectreNewToolStripMenuItem
        '
        Me.HistoricalSpectreNewToolStripMenuItem.Enabled = False
        Me.HistoricalSpectreNewToolStripMenuItem.Image = My.Resources.Resources.HistoricalSpectre16x16
        Me.HistoricalSpectreNewToolStripMenuItem.Name = "HistoricalSpectreNewToolStripMenuItem"
        Me.HistoricalSpectreNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.HistoricalSpectreNewToolStripMenuItem.Text = "Historical spectre"
        '
        'AssetGroupNewToolStripSeparator
        '
        Me.AssetGroupNewToolStripSeparator.Name = "AssetGroupNewToolStripSeparator"
        Me.AssetGroupNewToolStripSeparator.Size = New System.Drawing.Size(162, 6)
        '
        'CountryNewToolStripMenuItem
        '
        Me.CountryNewToolStripMenuItem.Name = "CountryNewToolStripMenuItem"
        Me.CountryNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.CountryNewToolStripMenuItem.Text = "Country"
        '
        'LeaseNewToolStripMenuItem
        '
        Me.LeaseNewToolStripMenuItem.Name = "LeaseNewToolStripMenuItem"
        Me.LeaseNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.LeaseNewToolStripMenuItem.Text = "Lease"
        '
        'FieldNewToolStripMenuItem
        '
        Me.FieldNewToolStripMenuItem.Name = "FieldNewToolStripMenuItem"
        Me.FieldNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FieldNewToolStripMenuItem.Text = "Field"
        '
        'PlatformNewToolStripMenuItem
        '
        Me.PlatformNewToolStripMenuItem.Name = "PlatformNewToolStripMenuItem"
        Me.PlatformNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.PlatformNewToolStripMenuItem.Text = "Platform"
        '
        'WellNewToolStripMenuItem
        '
        Me.WellNewToolStripMenuItem.Name = "WellNewToolStripMenuItem"
        Me.WellNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.WellNewToolStripMenuItem.Text = "Well"
        '
        'ReservoirNewToolStripMenuItem
        '
        Me.ReservoirNewToolStripMenuItem.Name = "ReservoirNewToolStripMenuItem"
        Me.ReservoirNewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ReservoirNewToolStripMenuItem.Text = "Reservoir"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(213, 6)
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(216, 30)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        '
        'FutureUserContextMenuStrip
        '
        Me.FutureUserContextMenuStrip.AllowMerge = False
        Me.FutureUserContextMenuStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.FutureUserContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewUserPrivilegesToolStripMenuItem, Me.ToolStripSeparator19, Me.CutUserToolStripMenuItem, Me.CopyUserToolStripMenuItem, Me.PasteUserToolStripMenuItem, Me.ToolStripSeparator20, Me.DeleteUserToolStripMenuItem, Me.ToolStripSeparator21, Me.NewUserOrUserGroupToolStripMenuItem})
        Me.FutureUserContextMenuStrip.Name = "ListViewContextMenuStrip"
        Me.FutureUserContextMenuStrip.Size = New System.Drawing.Size(161, 202)
        '
        'ViewUserPrivilegesToolStripMenuItem
        '
        Me.ViewUserPrivilegesToolStripMenuItem.Image = My.Resources.Resources.Privileges16x16
        Me.ViewUserPrivilegesToolStripMenuItem.Name = "ViewUserPrivilegesToolStripMenuItem"
        Me.ViewUserPrivilegesToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.ViewUserPrivilegesToolStripMenuItem.Text = "View Privileges"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(157, 6)
        '
        'CutUserToolStripMenuItem
        '
        Me.CutUserToolStripMenuItem.Image = My.Resources.Resources.Cut16x16
        Me.CutUserToolStripMenuItem.Name = "CutUserToolStripMenuItem"
        Me.CutUserToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.CutUserToolStripMenuItem.Text = "Cut"
        '
        'CopyUserToolStripMenuItem
        '
        Me.CopyUserToolStripMenuItem.Image = My.Resources.Resources.Copy16x16
        Me.CopyUserToolStripMenuItem.Name = "CopyUserToolStripMenuItem"
        Me.CopyUserToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.CopyUserToolStripMenuItem.Text = "Copy"
        '
        'PasteUserToolStripMenuItem
        '
        Me.PasteUserToolStripMenuItem.Image = My.Resources.Resources.Paste16x16
        Me.PasteUserToolStripMenuItem.Name = "PasteUserToolStripMenuItem"
        Me.PasteUserToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.PasteUserToolStripMenuItem.Text = "Paste"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(157, 6)
        '
        'DeleteUserToolStripMenuItem
        '
        Me.DeleteUserToolStripMenuItem.Image = My.Resources.Resources.Delete16x16
        Me.DeleteUserToolStripMenuItem.Name = "DeleteUserToolStripMenuItem"
        Me.DeleteUserToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.DeleteUserToolStripMenuItem.Text = "Delete"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(157, 6)
        '
        'NewUserOrUserGroupToolStripMenuItem
        '
        Me.NewUserOrUserGroupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewUserToolStripMenuItem, Me.NewUserGroupToolStripMenuItem})
        Me.NewUserOrUserGroupToolStripMenuItem.Image = My.Resources.Resources.New16x16
        Me.NewUserOrUserGroupToolStripMenuItem.Name = "NewUserOrUserGroupToolStripMenuItem"
        Me.NewUserOrUserGroupToolStripMenuItem.Size = New System.Drawing.Size(160, 30)
        Me.NewUserOrUserGroupToolStripMenuItem.Text = "New"
        '
        'NewUserToolStripMenuItem
        '
        Me.NewUserToolStripMenuItem.Image = My.Resources.Resources.User16x16
        Me.NewUserToolStripMenuItem.Name = "NewUserToolStripMenuItem"
        Me.NewUserToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.NewUserToolStripMenuItem.Text = "User"
        '
        'NewUserGroupToolStripMenuItem
        '
        Me.NewUserGroupToolStripMenuItem.Image = My.Resources.Resources.Users16x16
        Me.NewUserGroupToolStripMenuItem.Name = "NewUserGroupToolStripMenuItem"
        Me.NewUserGroupToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.NewUserGroupToolStripMenuItem.Text = "User Group"
        '
        'EvvezoBrowser
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "EvvezoBrowser"
        Me.Size = New System.Drawing.Size(700, 417)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ListViewContextMenuStrip.ResumeLayout(False)
        Me.RunSpectreContextMenuStrip.ResumeLayout(False)
        Me.FutureUserContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
