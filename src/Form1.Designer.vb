Partial Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject
        Dim StyleFormatCondition1 As DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition = New DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition()
        SerializableAppearanceObject1 = New DevExpress.Utils.SerializableAppearanceObject()
        Me.ribbonImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ribbonImageCollectionLarge = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ribbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.ribbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.iAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.iExpandAll = New DevExpress.XtraBars.BarButtonItem()
        Me.iCollapsAll = New DevExpress.XtraBars.BarButtonItem()
        Me.iExpandToLevel = New DevExpress.XtraBars.BarButtonItem()
        Me.rgbiSkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.iCompletedTasks = New DevExpress.XtraBars.BarButtonItem()
        Me.iRuningTasks = New DevExpress.XtraBars.BarButtonItem()
        Me.iExit = New DevExpress.XtraBars.BarButtonItem()
        Me.iTasksWithoutTimes = New DevExpress.XtraBars.BarButtonItem()
        Me.iAllTimes = New DevExpress.XtraBars.BarButtonItem()
        Me.iParentTimes = New DevExpress.XtraBars.BarButtonItem()
        Me.iLevel = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.iDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.iSaveRestart = New DevExpress.XtraBars.BarButtonItem()
        Me.iWorktime = New DevExpress.XtraBars.BarButtonItem()
        Me.iTasksWithTimes = New DevExpress.XtraBars.BarButtonItem()
        Me.iHelp = New DevExpress.XtraBars.BarButtonItem()
        Me.iSaveExit = New DevExpress.XtraBars.BarButtonItem()
        Me.iGroup = New DevExpress.XtraBars.BarEditItem()
        Me.ComboBox_Groups = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.iResource = New DevExpress.XtraBars.BarEditItem()
        Me.ComboBox_Resources = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.iRestart = New DevExpress.XtraBars.BarButtonItem()
        Me.homeRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.iResGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.iFunctions = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.filterRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.levelRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.skinsRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.exitRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.helpRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.helpRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.treeList = New DevExpress.XtraTreeList.TreeList()
        Me.treeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn12 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.treeListColumn6 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.TreeListColumn7 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn14 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.TreeListColumn13 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.TreeListColumn8 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn18 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn9 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemMemoExEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit()
        Me.ImageCollectionNote32 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.treeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn3 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn4 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn10 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn11 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn5 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn17 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.TreeListColumn15 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn16 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn21 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn19 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn20 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn22 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn23 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.TreeListColumn24 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn25 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Container_Left = New System.Windows.Forms.Panel()
        Me.Tbx_Completed_Perc = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_Work_Act = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_End_Act = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_Begin_Act = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_Work_Plan = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_End_Plan = New DevExpress.XtraEditors.LabelControl()
        Me.Tbx_Begin_Plan = New DevExpress.XtraEditors.LabelControl()
        Me.Lbl_LstDurationPerDay = New System.Windows.Forms.Label()
        Me.Btn_FilterDurationPerDay = New System.Windows.Forms.Button()
        Me.Lst_DurationPerDay = New System.Windows.Forms.DataGridView()
        Me.Col_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Begin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_End = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Duration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Lbl_Complet = New System.Windows.Forms.Label()
        Me.Lbl_Act = New System.Windows.Forms.Label()
        Me.Lbl_Plan = New System.Windows.Forms.Label()
        Me.Lbl_Work = New System.Windows.Forms.Label()
        Me.Lbl_End = New System.Windows.Forms.Label()
        Me.Lbl_Begin = New System.Windows.Forms.Label()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ImageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ImageCollectionNote16 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBox_Groups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBox_Resources, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionNote32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Container_Left.SuspendLayout()
        CType(Me.Lst_DurationPerDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionNote16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ribbonImageCollection
        '
        Me.ribbonImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.ribbonImageCollection.ImageStream = CType(resources.GetObject("ribbonImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollection.Images.SetKeyName(0, "folder_open.png")
        Me.ribbonImageCollection.Images.SetKeyName(1, "media_play.png")
        Me.ribbonImageCollection.Images.SetKeyName(2, "media_stop.png")
        Me.ribbonImageCollection.Images.SetKeyName(3, "withoutTimes.png")
        Me.ribbonImageCollection.Images.SetKeyName(4, "withTimes.png")
        Me.ribbonImageCollection.Images.SetKeyName(5, "AllTimes.png")
        Me.ribbonImageCollection.Images.SetKeyName(6, "ParentTimes.png")
        Me.ribbonImageCollection.Images.SetKeyName(7, "Ribbon_Find_32x32.png")
        Me.ribbonImageCollection.Images.SetKeyName(8, "floppy_disk.png")
        Me.ribbonImageCollection.Images.SetKeyName(9, "close.png")
        Me.ribbonImageCollection.Images.SetKeyName(10, "Ribbon_Info_32x32.png")
        Me.ribbonImageCollection.Images.SetKeyName(11, "element.png")
        Me.ribbonImageCollection.Images.SetKeyName(12, "elements_cascade.png")
        Me.ribbonImageCollection.Images.SetKeyName(13, "elements_tree.png")
        Me.ribbonImageCollection.Images.SetKeyName(14, "clock_forward.png")
        Me.ribbonImageCollection.Images.SetKeyName(15, "check.png")
        Me.ribbonImageCollection.Images.SetKeyName(16, "delete.png")
        Me.ribbonImageCollection.Images.SetKeyName(17, "refresh.png")
        Me.ribbonImageCollection.Images.SetKeyName(18, "stopwatch2.png")
        Me.ribbonImageCollection.Images.SetKeyName(19, "Worktime.png")
        Me.ribbonImageCollection.Images.SetKeyName(20, "clock.png")
        Me.ribbonImageCollection.Images.SetKeyName(21, "Completed.png")
        Me.ribbonImageCollection.Images.SetKeyName(22, "about.png")
        Me.ribbonImageCollection.Images.SetKeyName(23, "question.png")
        Me.ribbonImageCollection.Images.SetKeyName(24, "close_floppy_disk.png")
        '
        'ribbonImageCollectionLarge
        '
        Me.ribbonImageCollectionLarge.ImageSize = New System.Drawing.Size(64, 64)
        Me.ribbonImageCollectionLarge.ImageStream = CType(resources.GetObject("ribbonImageCollectionLarge.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollectionLarge.Images.SetKeyName(0, "folder_open.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(1, "folder.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(2, "find_again.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(3, "floppy_disk.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(4, "close.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(5, "information.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(6, "element.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(7, "elements_cascade.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(8, "elements_tree.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(9, "clock_forward.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(10, "check.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(11, "delete.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(12, "about.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(13, "question.png")
        Me.ribbonImageCollectionLarge.Images.SetKeyName(14, "Close_Floppy.png")
        '
        'ribbonStatusBar
        '
        Me.ribbonStatusBar.Location = New System.Drawing.Point(0, 618)
        Me.ribbonStatusBar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ribbonStatusBar.Name = "ribbonStatusBar"
        Me.ribbonStatusBar.Ribbon = Me.ribbonControl
        Me.ribbonStatusBar.Size = New System.Drawing.Size(1369, 39)
        '
        'ribbonControl
        '
        Me.ribbonControl.ApplicationButtonText = Nothing
        Me.ribbonControl.AutoSaveLayoutToXmlPath = ""
        Me.ribbonControl.AutoSizeItems = True
        Me.ribbonControl.Controller = Me.BarAndDockingController1
        Me.ribbonControl.ExpandCollapseItem.Id = 0
        Me.ribbonControl.Images = Me.ribbonImageCollection
        Me.ribbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.ribbonControl.ExpandCollapseItem, Me.iAbout, Me.iExpandAll, Me.iCollapsAll, Me.iExpandToLevel, Me.rgbiSkins, Me.iCompletedTasks, Me.iRuningTasks, Me.iExit, Me.iTasksWithoutTimes, Me.iAllTimes, Me.iParentTimes, Me.iLevel, Me.iDelete, Me.iSaveRestart, Me.iWorktime, Me.iTasksWithTimes, Me.iHelp, Me.iSaveExit, Me.iGroup, Me.iResource, Me.iRestart})
        Me.ribbonControl.LargeImages = Me.ribbonImageCollectionLarge
        Me.ribbonControl.Location = New System.Drawing.Point(0, 0)
        Me.ribbonControl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ribbonControl.MaxItemId = 1
        Me.ribbonControl.Name = "ribbonControl"
        Me.ribbonControl.PageHeaderItemLinks.Add(Me.iAbout)
        Me.ribbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.homeRibbonPage, Me.helpRibbonPage})
        Me.ribbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSpinEdit3, Me.ComboBox_Groups, Me.ComboBox_Resources})
        Me.ribbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.MacOffice
        Me.ribbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowFullScreenButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowToolbarCustomizeItem = False
        Me.ribbonControl.Size = New System.Drawing.Size(1369, 190)
        Me.ribbonControl.StatusBar = Me.ribbonStatusBar
        Me.ribbonControl.Toolbar.ShowCustomizeItem = False
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.AppearancesRibbon.FormCaption.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.BarAndDockingController1.AppearancesRibbon.FormCaption.Options.UseFont = True
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        Me.BarAndDockingController1.PropertiesRibbon.ScaleIcons = True
        '
        'iAbout
        '
        Me.iAbout.Caption = "About"
        Me.iAbout.Id = 24
        Me.iAbout.ImageIndex = 22
        Me.iAbout.LargeImageIndex = 12
        Me.iAbout.Name = "iAbout"
        '
        'iExpandAll
        '
        Me.iExpandAll.Caption = "Expand All"
        Me.iExpandAll.Id = 53
        Me.iExpandAll.ImageIndex = 12
        Me.iExpandAll.Name = "iExpandAll"
        Me.iExpandAll.RibbonStyle = CType((DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'iCollapsAll
        '
        Me.iCollapsAll.Caption = "Collaps All"
        Me.iCollapsAll.Id = 54
        Me.iCollapsAll.ImageIndex = 11
        Me.iCollapsAll.Name = "iCollapsAll"
        Me.iCollapsAll.RibbonStyle = CType((DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'iExpandToLevel
        '
        Me.iExpandToLevel.Caption = "Expand to"
        Me.iExpandToLevel.Id = 55
        Me.iExpandToLevel.ImageIndex = 13
        Me.iExpandToLevel.Name = "iExpandToLevel"
        Me.iExpandToLevel.RibbonStyle = CType((DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'rgbiSkins
        '
        Me.rgbiSkins.Caption = "Skins"
        Me.rgbiSkins.Gallery.AllowHoverImages = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseFont = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseTextOptions = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.rgbiSkins.Gallery.ColumnCount = 2
        Me.rgbiSkins.Gallery.FixedHoverImageSize = False
        Me.rgbiSkins.Gallery.ImageSize = New System.Drawing.Size(24, 17)
        Me.rgbiSkins.Gallery.ItemImageLocation = DevExpress.Utils.Locations.Top
        Me.rgbiSkins.Gallery.RowCount = 2
        Me.rgbiSkins.Id = 60
        Me.rgbiSkins.Name = "rgbiSkins"
        '
        'iCompletedTasks
        '
        Me.iCompletedTasks.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iCompletedTasks.Caption = "&Completed Tasks"
        Me.iCompletedTasks.Id = 62
        Me.iCompletedTasks.ImageIndex = 15
        Me.iCompletedTasks.Name = "iCompletedTasks"
        '
        'iRuningTasks
        '
        Me.iRuningTasks.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iRuningTasks.Caption = "&Running Tasks"
        Me.iRuningTasks.Id = 63
        Me.iRuningTasks.ImageIndex = 14
        Me.iRuningTasks.Name = "iRuningTasks"
        '
        'iExit
        '
        Me.iExit.Caption = "Exit w/o Save"
        Me.iExit.Id = 65
        Me.iExit.ImageIndex = 9
        Me.iExit.LargeImageIndex = 4
        Me.iExit.Name = "iExit"
        '
        'iTasksWithoutTimes
        '
        Me.iTasksWithoutTimes.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iTasksWithoutTimes.Caption = "Tasks w/&o Times"
        Me.iTasksWithoutTimes.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iTasksWithoutTimes.Id = 70
        Me.iTasksWithoutTimes.ImageIndex = 3
        Me.iTasksWithoutTimes.Name = "iTasksWithoutTimes"
        '
        'iAllTimes
        '
        Me.iAllTimes.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iAllTimes.Caption = "&All Times"
        Me.iAllTimes.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iAllTimes.Id = 71
        Me.iAllTimes.ImageIndex = 5
        Me.iAllTimes.Name = "iAllTimes"
        '
        'iParentTimes
        '
        Me.iParentTimes.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iParentTimes.Caption = "&Parent Times"
        Me.iParentTimes.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iParentTimes.Id = 72
        Me.iParentTimes.ImageIndex = 6
        Me.iParentTimes.Name = "iParentTimes"
        '
        'iLevel
        '
        Me.iLevel.Caption = "Level"
        Me.iLevel.Edit = Me.RepositoryItemSpinEdit3
        Me.iLevel.EditValue = "3"
        Me.iLevel.Id = 75
        Me.iLevel.Name = "iLevel"
        Me.iLevel.Width = 35
        '
        'RepositoryItemSpinEdit3
        '
        Me.RepositoryItemSpinEdit3.AutoHeight = False
        Me.RepositoryItemSpinEdit3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit3.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.[Default]
        Me.RepositoryItemSpinEdit3.IsFloatValue = False
        Me.RepositoryItemSpinEdit3.Mask.EditMask = "N00"
        Me.RepositoryItemSpinEdit3.MaxValue = New Decimal(New Integer() {9, 0, 0, 0})
        Me.RepositoryItemSpinEdit3.Name = "RepositoryItemSpinEdit3"
        '
        'iDelete
        '
        Me.iDelete.Caption = "Delete"
        Me.iDelete.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iDelete.Id = 77
        Me.iDelete.ImageIndex = 16
        Me.iDelete.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.iDelete.Name = "iDelete"
        '
        'iSaveRestart
        '
        Me.iSaveRestart.Caption = "Save"
        Me.iSaveRestart.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iSaveRestart.Enabled = False
        Me.iSaveRestart.Id = 78
        Me.iSaveRestart.ImageIndex = 8
        Me.iSaveRestart.LargeImageIndex = 3
        Me.iSaveRestart.Name = "iSaveRestart"
        '
        'iWorktime
        '
        Me.iWorktime.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iWorktime.Caption = "&Worktime"
        Me.iWorktime.Id = 79
        Me.iWorktime.ImageIndex = 19
        Me.iWorktime.Name = "iWorktime"
        '
        'iTasksWithTimes
        '
        Me.iTasksWithTimes.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.iTasksWithTimes.Caption = "Tasks &with Times"
        Me.iTasksWithTimes.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iTasksWithTimes.Id = 82
        Me.iTasksWithTimes.ImageIndex = 4
        Me.iTasksWithTimes.Name = "iTasksWithTimes"
        '
        'iHelp
        '
        Me.iHelp.Caption = "Help"
        Me.iHelp.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iHelp.Id = 83
        Me.iHelp.ImageIndex = 23
        Me.iHelp.LargeImageIndex = 13
        Me.iHelp.Name = "iHelp"
        '
        'iSaveExit
        '
        Me.iSaveExit.Caption = "Exit and Save"
        Me.iSaveExit.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iSaveExit.Enabled = False
        Me.iSaveExit.Id = 84
        Me.iSaveExit.ImageIndex = 24
        Me.iSaveExit.LargeImageIndex = 14
        Me.iSaveExit.Name = "iSaveExit"
        '
        'iGroup
        '
        Me.iGroup.Caption = "Group"
        Me.iGroup.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iGroup.Edit = Me.ComboBox_Groups
        Me.iGroup.Id = 87
        Me.iGroup.Name = "iGroup"
        Me.iGroup.Width = 170
        '
        'ComboBox_Groups
        '
        Me.ComboBox_Groups.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBox_Groups.DropDownRows = 12
        Me.ComboBox_Groups.Name = "ComboBox_Groups"
        Me.ComboBox_Groups.Sorted = True
        '
        'iResource
        '
        Me.iResource.Caption = "Resource"
        Me.iResource.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iResource.Edit = Me.ComboBox_Resources
        Me.iResource.Id = 89
        Me.iResource.Name = "iResource"
        Me.iResource.Width = 170
        '
        'ComboBox_Resources
        '
        Me.ComboBox_Resources.AutoHeight = False
        Me.ComboBox_Resources.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboBox_Resources.DropDownRows = 12
        Me.ComboBox_Resources.Name = "ComboBox_Resources"
        Me.ComboBox_Resources.Sorted = True
        '
        'iRestart
        '
        Me.iRestart.Caption = "Restart"
        Me.iRestart.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.iRestart.Id = 90
        Me.iRestart.ImageIndex = 17
        Me.iRestart.Name = "iRestart"
        '
        'homeRibbonPage
        '
        Me.homeRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.iResGroup, Me.iFunctions, Me.filterRibbonPageGroup, Me.levelRibbonPageGroup, Me.skinsRibbonPageGroup, Me.exitRibbonPageGroup})
        Me.homeRibbonPage.Name = "homeRibbonPage"
        Me.homeRibbonPage.Text = "Home"
        '
        'iResGroup
        '
        Me.iResGroup.ItemLinks.Add(Me.iGroup)
        Me.iResGroup.ItemLinks.Add(Me.iResource)
        Me.iResGroup.ItemLinks.Add(Me.iRestart)
        Me.iResGroup.Name = "iResGroup"
        Me.iResGroup.ShowCaptionButton = False
        Me.iResGroup.Text = "Group / Resource"
        '
        'iFunctions
        '
        Me.iFunctions.ItemLinks.Add(Me.iDelete)
        Me.iFunctions.ItemLinks.Add(Me.iWorktime)
        Me.iFunctions.Name = "iFunctions"
        Me.iFunctions.ShowCaptionButton = False
        Me.iFunctions.Text = "Functions"
        '
        'filterRibbonPageGroup
        '
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iRuningTasks)
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iCompletedTasks)
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iTasksWithTimes, True)
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iTasksWithoutTimes)
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iAllTimes, True)
        Me.filterRibbonPageGroup.ItemLinks.Add(Me.iParentTimes)
        Me.filterRibbonPageGroup.Name = "filterRibbonPageGroup"
        Me.filterRibbonPageGroup.ShowCaptionButton = False
        Me.filterRibbonPageGroup.Text = "Filter"
        '
        'levelRibbonPageGroup
        '
        Me.levelRibbonPageGroup.ItemLinks.Add(Me.iCollapsAll)
        Me.levelRibbonPageGroup.ItemLinks.Add(Me.iExpandAll)
        Me.levelRibbonPageGroup.ItemLinks.Add(Me.iExpandToLevel, True)
        Me.levelRibbonPageGroup.ItemLinks.Add(Me.iLevel)
        Me.levelRibbonPageGroup.Name = "levelRibbonPageGroup"
        Me.levelRibbonPageGroup.ShowCaptionButton = False
        Me.levelRibbonPageGroup.Text = "Level"
        '
        'skinsRibbonPageGroup
        '
        Me.skinsRibbonPageGroup.Enabled = False
        Me.skinsRibbonPageGroup.ItemLinks.Add(Me.rgbiSkins)
        Me.skinsRibbonPageGroup.Name = "skinsRibbonPageGroup"
        Me.skinsRibbonPageGroup.ShowCaptionButton = False
        Me.skinsRibbonPageGroup.Text = "Skins"
        Me.skinsRibbonPageGroup.Visible = False
        '
        'exitRibbonPageGroup
        '
        Me.exitRibbonPageGroup.ItemLinks.Add(Me.iSaveRestart)
        Me.exitRibbonPageGroup.ItemLinks.Add(Me.iSaveExit)
        Me.exitRibbonPageGroup.ItemLinks.Add(Me.iExit)
        Me.exitRibbonPageGroup.Name = "exitRibbonPageGroup"
        Me.exitRibbonPageGroup.ShowCaptionButton = False
        Me.exitRibbonPageGroup.Text = "Save/Exit"
        '
        'helpRibbonPage
        '
        Me.helpRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.helpRibbonPageGroup})
        Me.helpRibbonPage.Name = "helpRibbonPage"
        Me.helpRibbonPage.Text = "Help"
        '
        'helpRibbonPageGroup
        '
        Me.helpRibbonPageGroup.ItemLinks.Add(Me.iHelp)
        Me.helpRibbonPageGroup.ItemLinks.Add(Me.iAbout)
        Me.helpRibbonPageGroup.Name = "helpRibbonPageGroup"
        Me.helpRibbonPageGroup.ShowCaptionButton = False
        Me.helpRibbonPageGroup.Text = "Help"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'ToolTipController1
        '
        Me.ToolTipController1.AutoPopDelay = 8000
        Me.ToolTipController1.ReshowDelay = 300
        '
        'treeList
        '
        Me.treeList.Appearance.GroupButton.Image = CType(resources.GetObject("treeList.Appearance.GroupButton.Image"), System.Drawing.Image)
        Me.treeList.Appearance.GroupButton.Options.UseImage = True
        Me.treeList.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.treeList.Appearance.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.treeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.treeListColumn1, Me.TreeListColumn12, Me.treeListColumn6, Me.TreeListColumn7, Me.TreeListColumn14, Me.TreeListColumn13, Me.TreeListColumn8, Me.TreeListColumn18, Me.TreeListColumn9, Me.treeListColumn2, Me.TreeListColumn3, Me.TreeListColumn4, Me.TreeListColumn10, Me.TreeListColumn11, Me.TreeListColumn5, Me.TreeListColumn17, Me.TreeListColumn15, Me.TreeListColumn16, Me.TreeListColumn21, Me.TreeListColumn19, Me.TreeListColumn20, Me.TreeListColumn22, Me.TreeListColumn23, Me.TreeListColumn24, Me.TreeListColumn25})
        Me.treeList.ColumnsImageList = Me.ribbonImageCollection
        Me.treeList.CustomizationFormBounds = New System.Drawing.Rectangle(1014, 546, 234, 209)
        StyleFormatCondition1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StyleFormatCondition1.Appearance.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        StyleFormatCondition1.Appearance.Options.UseFont = True
        StyleFormatCondition1.Appearance.Options.UseImage = True
        StyleFormatCondition1.ApplyToRow = True
        StyleFormatCondition1.Expression = "[Level] = 0"
        Me.treeList.FormatConditions.AddRange(New DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition() {StyleFormatCondition1})
        Me.treeList.Location = New System.Drawing.Point(8, 196)
        Me.treeList.LookAndFeel.SkinName = "Office 2013"
        Me.treeList.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.treeList.Name = "treeList"
        Me.treeList.OptionsBehavior.AutoChangeParent = False
        Me.treeList.OptionsBehavior.KeepSelectedOnClick = False
        Me.treeList.OptionsBehavior.PopulateServiceColumns = True
        Me.treeList.OptionsFilter.AllowColumnMRUFilterList = False
        Me.treeList.OptionsFilter.AllowFilterEditor = False
        Me.treeList.OptionsFilter.AllowMRUFilterList = False
        Me.treeList.OptionsFilter.ShowAllValuesInCheckedFilterPopup = False
        Me.treeList.OptionsFind.ShowClearButton = False
        Me.treeList.OptionsFind.ShowCloseButton = False
        Me.treeList.OptionsFind.ShowFindButton = False
        Me.treeList.OptionsLayout.AddNewColumns = False
        Me.treeList.OptionsMenu.EnableColumnMenu = False
        Me.treeList.OptionsSelection.MultiSelect = True
        Me.treeList.OptionsView.AutoWidth = False
        Me.treeList.OptionsView.ShowIndicator = False
        Me.treeList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemDateEdit1, Me.RepositoryItemMemoExEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemImageComboBox1, Me.RepositoryItemCheckEdit1})
        Me.treeList.SelectImageList = Me.ribbonImageCollection
        Me.treeList.Size = New System.Drawing.Size(1014, 632)
        Me.treeList.TabIndex = 10
        Me.treeList.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Always
        '
        'treeListColumn1
        '
        Me.treeListColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.treeListColumn1.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.treeListColumn1.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.treeListColumn1.AppearanceHeader.Options.UseFont = True
        Me.treeListColumn1.Caption = "Name"
        Me.treeListColumn1.FieldName = "Name"
        Me.treeListColumn1.Fixed = DevExpress.XtraTreeList.Columns.FixedStyle.Left
        Me.treeListColumn1.MinWidth = 70
        Me.treeListColumn1.Name = "treeListColumn1"
        Me.treeListColumn1.OptionsColumn.AllowEdit = False
        Me.treeListColumn1.OptionsColumn.AllowMove = False
        Me.treeListColumn1.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.treeListColumn1.OptionsColumn.AllowSort = False
        Me.treeListColumn1.OptionsColumn.ReadOnly = True
        Me.treeListColumn1.OptionsColumn.ShowInCustomizationForm = False
        Me.treeListColumn1.OptionsColumn.ShowInExpressionEditor = False
        Me.treeListColumn1.OptionsFilter.AllowAutoFilter = False
        Me.treeListColumn1.OptionsFilter.AllowFilter = False
        Me.treeListColumn1.Visible = True
        Me.treeListColumn1.VisibleIndex = 0
        Me.treeListColumn1.Width = 271
        '
        'TreeListColumn12
        '
        Me.TreeListColumn12.Caption = "No"
        Me.TreeListColumn12.FieldName = "No"
        Me.TreeListColumn12.MinWidth = 16
        Me.TreeListColumn12.Name = "TreeListColumn12"
        Me.TreeListColumn12.OptionsColumn.AllowEdit = False
        Me.TreeListColumn12.OptionsColumn.ReadOnly = True
        Me.TreeListColumn12.Width = 29
        '
        'treeListColumn6
        '
        Me.treeListColumn6.AppearanceCell.Options.UseTextOptions = True
        Me.treeListColumn6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.treeListColumn6.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.treeListColumn6.AppearanceHeader.Options.UseFont = True
        Me.treeListColumn6.AppearanceHeader.Options.UseTextOptions = True
        Me.treeListColumn6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.treeListColumn6.Caption = "Begin act"
        Me.treeListColumn6.ColumnEdit = Me.RepositoryItemDateEdit1
        Me.treeListColumn6.FieldName = "Begin_act"
        Me.treeListColumn6.Format.FormatString = "dd.MM.yyyy HH:mm"
        Me.treeListColumn6.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.treeListColumn6.Name = "treeListColumn6"
        Me.treeListColumn6.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.treeListColumn6.OptionsColumn.AllowSort = False
        Me.treeListColumn6.OptionsFilter.AllowAutoFilter = False
        Me.treeListColumn6.OptionsFilter.AllowFilter = False
        Me.treeListColumn6.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.treeListColumn6.Visible = True
        Me.treeListColumn6.VisibleIndex = 3
        Me.treeListColumn6.Width = 110
        '
        'RepositoryItemDateEdit1
        '
        Me.RepositoryItemDateEdit1.AutoHeight = False
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.CalendarTimeEditing = DevExpress.Utils.DefaultBoolean.[True]
        Me.RepositoryItemDateEdit1.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.Mask.EditMask = "dd.MM.yyyy HH:mm"
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        Me.RepositoryItemDateEdit1.ShowWeekNumbers = True
        '
        'TreeListColumn7
        '
        Me.TreeListColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn7.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn7.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn7.Caption = "End act"
        Me.TreeListColumn7.ColumnEdit = Me.RepositoryItemDateEdit1
        Me.TreeListColumn7.FieldName = "End_act"
        Me.TreeListColumn7.Format.FormatString = "dd.MM.yyyy HH:mm"
        Me.TreeListColumn7.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TreeListColumn7.Name = "TreeListColumn7"
        Me.TreeListColumn7.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn7.OptionsColumn.AllowSort = False
        Me.TreeListColumn7.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn7.OptionsFilter.AllowFilter = False
        Me.TreeListColumn7.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.TreeListColumn7.Visible = True
        Me.TreeListColumn7.VisibleIndex = 4
        Me.TreeListColumn7.Width = 110
        '
        'TreeListColumn14
        '
        Me.TreeListColumn14.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn14.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn14.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn14.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn14.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn14.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn14.Caption = "Dur act"
        Me.TreeListColumn14.ColumnEdit = Me.RepositoryItemTextEdit1
        Me.TreeListColumn14.FieldName = "Duration_act"
        Me.TreeListColumn14.Name = "TreeListColumn14"
        Me.TreeListColumn14.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn14.OptionsColumn.AllowSort = False
        Me.TreeListColumn14.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn14.OptionsFilter.AllowFilter = False
        Me.TreeListColumn14.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.TreeListColumn14.Visible = True
        Me.TreeListColumn14.VisibleIndex = 5
        Me.TreeListColumn14.Width = 62
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Mask.IgnoreMaskBlank = False
        Me.RepositoryItemTextEdit1.Mask.ShowPlaceHolders = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'TreeListColumn13
        '
        Me.TreeListColumn13.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn13.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn13.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn13.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn13.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn13.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn13.Caption = "Capacity"
        Me.TreeListColumn13.ColumnEdit = Me.RepositoryItemSpinEdit1
        Me.TreeListColumn13.FieldName = "Capacity"
        Me.TreeListColumn13.Format.FormatString = "##0.0 \%"
        Me.TreeListColumn13.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TreeListColumn13.Name = "TreeListColumn13"
        Me.TreeListColumn13.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn13.OptionsColumn.AllowSort = False
        Me.TreeListColumn13.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn13.OptionsFilter.AllowFilter = False
        Me.TreeListColumn13.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.TreeListColumn13.Visible = True
        Me.TreeListColumn13.VisibleIndex = 7
        Me.TreeListColumn13.Width = 57
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit1.DisplayFormat.FormatString = "##0.0 \%"
        Me.RepositoryItemSpinEdit1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RepositoryItemSpinEdit1.EditFormat.FormatString = "##0.0 \%"
        Me.RepositoryItemSpinEdit1.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RepositoryItemSpinEdit1.Mask.EditMask = "##0.0 \%"
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'TreeListColumn8
        '
        Me.TreeListColumn8.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn8.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn8.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn8.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn8.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn8.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn8.Caption = "Work act"
        Me.TreeListColumn8.ColumnEdit = Me.RepositoryItemTextEdit1
        Me.TreeListColumn8.FieldName = "Work_act"
        Me.TreeListColumn8.Name = "TreeListColumn8"
        Me.TreeListColumn8.OptionsColumn.AllowEdit = False
        Me.TreeListColumn8.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn8.OptionsColumn.AllowSort = False
        Me.TreeListColumn8.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn8.OptionsFilter.AllowFilter = False
        Me.TreeListColumn8.Visible = True
        Me.TreeListColumn8.VisibleIndex = 6
        Me.TreeListColumn8.Width = 59
        '
        'TreeListColumn18
        '
        Me.TreeListColumn18.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn18.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn18.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn18.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn18.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn18.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn18.Caption = "Completed%"
        Me.TreeListColumn18.ColumnEdit = Me.RepositoryItemSpinEdit1
        Me.TreeListColumn18.FieldName = "CompletedPercent"
        Me.TreeListColumn18.Format.FormatString = "##0.0 \%"
        Me.TreeListColumn18.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TreeListColumn18.Name = "TreeListColumn18"
        Me.TreeListColumn18.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn18.OptionsColumn.AllowSort = False
        Me.TreeListColumn18.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn18.OptionsFilter.AllowFilter = False
        Me.TreeListColumn18.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.TreeListColumn18.Visible = True
        Me.TreeListColumn18.VisibleIndex = 9
        Me.TreeListColumn18.Width = 55
        '
        'TreeListColumn9
        '
        Me.TreeListColumn9.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn9.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn9.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn9.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TreeListColumn9.Caption = "Note"
        Me.TreeListColumn9.ColumnEdit = Me.RepositoryItemMemoExEdit1
        Me.TreeListColumn9.FieldName = "Note"
        Me.TreeListColumn9.Name = "TreeListColumn9"
        Me.TreeListColumn9.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn9.OptionsColumn.AllowSort = False
        Me.TreeListColumn9.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn9.OptionsFilter.AllowFilter = False
        Me.TreeListColumn9.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowOnlyInEditor
        Me.TreeListColumn9.Visible = True
        Me.TreeListColumn9.VisibleIndex = 8
        Me.TreeListColumn9.Width = 39
        '
        'RepositoryItemMemoExEdit1
        '
        Me.RepositoryItemMemoExEdit1.AutoHeight = False
        Me.RepositoryItemMemoExEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemMemoExEdit1.Images = Me.ImageCollectionNote32
        Me.RepositoryItemMemoExEdit1.Name = "RepositoryItemMemoExEdit1"
        '
        'ImageCollectionNote32
        '
        Me.ImageCollectionNote32.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageCollectionNote32.ImageStream = CType(resources.GetObject("ImageCollectionNote32.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollectionNote32.Images.SetKeyName(0, "document_orientation_portrait.png")
        Me.ImageCollectionNote32.Images.SetKeyName(1, "document_empty.png")
        '
        'treeListColumn2
        '
        Me.treeListColumn2.Caption = "Ord_ID"
        Me.treeListColumn2.FieldName = "Ord_ID"
        Me.treeListColumn2.Name = "treeListColumn2"
        Me.treeListColumn2.OptionsColumn.AllowEdit = False
        Me.treeListColumn2.Width = 38
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "Pro_ID"
        Me.TreeListColumn3.FieldName = "Pro_ID"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        Me.TreeListColumn3.OptionsColumn.AllowEdit = False
        Me.TreeListColumn3.Width = 34
        '
        'TreeListColumn4
        '
        Me.TreeListColumn4.Caption = "Vor_ID"
        Me.TreeListColumn4.FieldName = "Vor_ID"
        Me.TreeListColumn4.Name = "TreeListColumn4"
        Me.TreeListColumn4.OptionsColumn.AllowEdit = False
        Me.TreeListColumn4.Width = 38
        '
        'TreeListColumn10
        '
        Me.TreeListColumn10.Caption = "Dat_ID"
        Me.TreeListColumn10.FieldName = "Dat_ID"
        Me.TreeListColumn10.Name = "TreeListColumn10"
        Me.TreeListColumn10.OptionsColumn.AllowEdit = False
        Me.TreeListColumn10.Width = 41
        '
        'TreeListColumn11
        '
        Me.TreeListColumn11.Caption = "Time_ID"
        Me.TreeListColumn11.FieldName = "Time_ID"
        Me.TreeListColumn11.Name = "TreeListColumn11"
        Me.TreeListColumn11.OptionsColumn.AllowEdit = False
        Me.TreeListColumn11.Width = 40
        '
        'TreeListColumn5
        '
        Me.TreeListColumn5.Caption = "Level"
        Me.TreeListColumn5.FieldName = "Level"
        Me.TreeListColumn5.Name = "TreeListColumn5"
        Me.TreeListColumn5.OptionsColumn.AllowEdit = False
        Me.TreeListColumn5.Width = 49
        '
        'TreeListColumn17
        '
        Me.TreeListColumn17.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn17.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn17.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn17.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TreeListColumn17.Caption = "Completed"
        Me.TreeListColumn17.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.TreeListColumn17.FieldName = "Completed"
        Me.TreeListColumn17.Name = "TreeListColumn17"
        Me.TreeListColumn17.OptionsColumn.AllowEdit = False
        Me.TreeListColumn17.OptionsColumn.AllowSort = False
        Me.TreeListColumn17.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn17.OptionsFilter.AllowFilter = False
        Me.TreeListColumn17.Visible = True
        Me.TreeListColumn17.VisibleIndex = 2
        Me.TreeListColumn17.Width = 43
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.Caption = "Check"
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        Me.RepositoryItemCheckEdit1.PictureChecked = CType(resources.GetObject("RepositoryItemCheckEdit1.PictureChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.PictureGrayed = CType(resources.GetObject("RepositoryItemCheckEdit1.PictureGrayed"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.PictureUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit1.PictureUnchecked"), System.Drawing.Image)
        '
        'TreeListColumn15
        '
        Me.TreeListColumn15.Caption = "LastModification"
        Me.TreeListColumn15.FieldName = "LastModification"
        Me.TreeListColumn15.Format.FormatString = "dd.MM.yyyy HH:mm:ss"
        Me.TreeListColumn15.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TreeListColumn15.Name = "TreeListColumn15"
        Me.TreeListColumn15.OptionsColumn.AllowEdit = False
        Me.TreeListColumn15.Width = 110
        '
        'TreeListColumn16
        '
        Me.TreeListColumn16.Caption = "No Times"
        Me.TreeListColumn16.FieldName = "No_of_Times"
        Me.TreeListColumn16.Name = "TreeListColumn16"
        Me.TreeListColumn16.OptionsColumn.AllowEdit = False
        Me.TreeListColumn16.Width = 41
        '
        'TreeListColumn21
        '
        Me.TreeListColumn21.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn21.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn21.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn21.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn21.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn21.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn21.Caption = "Work pld"
        Me.TreeListColumn21.FieldName = "Work_pld"
        Me.TreeListColumn21.Name = "TreeListColumn21"
        Me.TreeListColumn21.OptionsColumn.AllowEdit = False
        Me.TreeListColumn21.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn21.OptionsColumn.AllowSort = False
        Me.TreeListColumn21.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn21.OptionsFilter.AllowFilter = False
        Me.TreeListColumn21.Visible = True
        Me.TreeListColumn21.VisibleIndex = 11
        '
        'TreeListColumn19
        '
        Me.TreeListColumn19.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn19.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn19.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn19.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn19.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn19.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn19.Caption = "Begin pld"
        Me.TreeListColumn19.FieldName = "Begin_pld"
        Me.TreeListColumn19.Format.FormatString = "dd.MM.yyyy HH:mm"
        Me.TreeListColumn19.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TreeListColumn19.Name = "TreeListColumn19"
        Me.TreeListColumn19.OptionsColumn.AllowEdit = False
        Me.TreeListColumn19.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn19.OptionsColumn.AllowSort = False
        Me.TreeListColumn19.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn19.OptionsFilter.AllowFilter = False
        Me.TreeListColumn19.Visible = True
        Me.TreeListColumn19.VisibleIndex = 12
        Me.TreeListColumn19.Width = 115
        '
        'TreeListColumn20
        '
        Me.TreeListColumn20.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn20.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn20.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn20.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn20.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn20.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn20.Caption = "End pld"
        Me.TreeListColumn20.FieldName = "End_pld"
        Me.TreeListColumn20.Format.FormatString = "dd.MM.yyyy HH:mm"
        Me.TreeListColumn20.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TreeListColumn20.Name = "TreeListColumn20"
        Me.TreeListColumn20.OptionsColumn.AllowEdit = False
        Me.TreeListColumn20.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn20.OptionsColumn.AllowSort = False
        Me.TreeListColumn20.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn20.OptionsFilter.AllowFilter = False
        Me.TreeListColumn20.Visible = True
        Me.TreeListColumn20.VisibleIndex = 13
        Me.TreeListColumn20.Width = 115
        '
        'TreeListColumn22
        '
        Me.TreeListColumn22.AppearanceCell.Options.UseTextOptions = True
        Me.TreeListColumn22.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn22.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn22.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn22.AppearanceHeader.Options.UseTextOptions = True
        Me.TreeListColumn22.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TreeListColumn22.Caption = "Work act/pld"
        Me.TreeListColumn22.FieldName = "Work_act_div_pld"
        Me.TreeListColumn22.Format.FormatString = "##0.0 \%"
        Me.TreeListColumn22.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TreeListColumn22.Name = "TreeListColumn22"
        Me.TreeListColumn22.OptionsColumn.AllowEdit = False
        Me.TreeListColumn22.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TreeListColumn22.OptionsColumn.AllowSort = False
        Me.TreeListColumn22.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn22.OptionsFilter.AllowFilter = False
        Me.TreeListColumn22.Visible = True
        Me.TreeListColumn22.VisibleIndex = 10
        '
        'TreeListColumn23
        '
        Me.TreeListColumn23.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TreeListColumn23.AppearanceHeader.Options.UseFont = True
        Me.TreeListColumn23.Caption = "Work-/Realtime"
        Me.TreeListColumn23.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.TreeListColumn23.FieldName = "Worktime_Realtime"
        Me.TreeListColumn23.Name = "TreeListColumn23"
        Me.TreeListColumn23.OptionsColumn.AllowSort = False
        Me.TreeListColumn23.OptionsFilter.AllowAutoFilter = False
        Me.TreeListColumn23.OptionsFilter.AllowFilter = False
        Me.TreeListColumn23.Visible = True
        Me.TreeListColumn23.VisibleIndex = 1
        Me.TreeListColumn23.Width = 72
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.RepositoryItemImageComboBox1.ImmediatePopup = True
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Worktime", "Worktime", 19), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Realtime", "Realtime", 20)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.RepositoryItemImageComboBox1.SmallImages = Me.ribbonImageCollection
        '
        'TreeListColumn24
        '
        Me.TreeListColumn24.Caption = "Completed% old"
        Me.TreeListColumn24.FieldName = "CompletedPercentOld"
        Me.TreeListColumn24.Format.FormatString = "##0.0 \%"
        Me.TreeListColumn24.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TreeListColumn24.Name = "TreeListColumn24"
        '
        'TreeListColumn25
        '
        Me.TreeListColumn25.Caption = "Completed old"
        Me.TreeListColumn25.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.TreeListColumn25.FieldName = "CompletedOld"
        Me.TreeListColumn25.Name = "TreeListColumn25"
        '
        'Container_Left
        '
        Me.Container_Left.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Container_Left.Controls.Add(Me.Tbx_Completed_Perc)
        Me.Container_Left.Controls.Add(Me.Tbx_Work_Act)
        Me.Container_Left.Controls.Add(Me.Tbx_End_Act)
        Me.Container_Left.Controls.Add(Me.Tbx_Begin_Act)
        Me.Container_Left.Controls.Add(Me.Tbx_Work_Plan)
        Me.Container_Left.Controls.Add(Me.Tbx_End_Plan)
        Me.Container_Left.Controls.Add(Me.Tbx_Begin_Plan)
        Me.Container_Left.Controls.Add(Me.Lbl_LstDurationPerDay)
        Me.Container_Left.Controls.Add(Me.Btn_FilterDurationPerDay)
        Me.Container_Left.Controls.Add(Me.Lst_DurationPerDay)
        Me.Container_Left.Controls.Add(Me.Lbl_Complet)
        Me.Container_Left.Controls.Add(Me.Lbl_Act)
        Me.Container_Left.Controls.Add(Me.Lbl_Plan)
        Me.Container_Left.Controls.Add(Me.Lbl_Work)
        Me.Container_Left.Controls.Add(Me.Lbl_End)
        Me.Container_Left.Controls.Add(Me.Lbl_Begin)
        Me.Container_Left.Location = New System.Drawing.Point(1037, 194)
        Me.Container_Left.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Container_Left.Name = "Container_Left"
        Me.Container_Left.Size = New System.Drawing.Size(396, 632)
        Me.Container_Left.TabIndex = 11
        '
        'Tbx_Completed_Perc
        '
        Me.Tbx_Completed_Perc.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Tbx_Completed_Perc.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_Completed_Perc.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_Completed_Perc.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_Completed_Perc.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_Completed_Perc.Location = New System.Drawing.Point(246, 177)
        Me.Tbx_Completed_Perc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_Completed_Perc.Name = "Tbx_Completed_Perc"
        Me.Tbx_Completed_Perc.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_Completed_Perc.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_Completed_Perc.TabIndex = 41
        Me.Tbx_Completed_Perc.ToolTip = "Text"
        Me.Tbx_Completed_Perc.ToolTipTitle = "Beginn"
        '
        'Tbx_Work_Act
        '
        Me.Tbx_Work_Act.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Tbx_Work_Act.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_Work_Act.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_Work_Act.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_Work_Act.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_Work_Act.Location = New System.Drawing.Point(246, 131)
        Me.Tbx_Work_Act.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_Work_Act.Name = "Tbx_Work_Act"
        Me.Tbx_Work_Act.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_Work_Act.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_Work_Act.TabIndex = 40
        Me.Tbx_Work_Act.ToolTip = "Text"
        Me.Tbx_Work_Act.ToolTipTitle = "Beginn"
        '
        'Tbx_End_Act
        '
        Me.Tbx_End_Act.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Tbx_End_Act.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_End_Act.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_End_Act.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_End_Act.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_End_Act.Location = New System.Drawing.Point(246, 84)
        Me.Tbx_End_Act.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_End_Act.Name = "Tbx_End_Act"
        Me.Tbx_End_Act.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_End_Act.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_End_Act.TabIndex = 39
        Me.Tbx_End_Act.ToolTip = "Text"
        Me.Tbx_End_Act.ToolTipTitle = "Beginn"
        '
        'Tbx_Begin_Act
        '
        Me.Tbx_Begin_Act.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Tbx_Begin_Act.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_Begin_Act.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_Begin_Act.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_Begin_Act.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_Begin_Act.Location = New System.Drawing.Point(246, 37)
        Me.Tbx_Begin_Act.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_Begin_Act.Name = "Tbx_Begin_Act"
        Me.Tbx_Begin_Act.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_Begin_Act.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_Begin_Act.TabIndex = 38
        Me.Tbx_Begin_Act.ToolTip = "Text"
        Me.Tbx_Begin_Act.ToolTipTitle = "Beginn"
        '
        'Tbx_Work_Plan
        '
        Me.Tbx_Work_Plan.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Tbx_Work_Plan.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_Work_Plan.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_Work_Plan.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_Work_Plan.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_Work_Plan.Location = New System.Drawing.Point(82, 131)
        Me.Tbx_Work_Plan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_Work_Plan.Name = "Tbx_Work_Plan"
        Me.Tbx_Work_Plan.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_Work_Plan.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_Work_Plan.TabIndex = 37
        Me.Tbx_Work_Plan.ToolTip = "Text"
        Me.Tbx_Work_Plan.ToolTipTitle = "Beginn"
        '
        'Tbx_End_Plan
        '
        Me.Tbx_End_Plan.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Tbx_End_Plan.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_End_Plan.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_End_Plan.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_End_Plan.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_End_Plan.Location = New System.Drawing.Point(82, 84)
        Me.Tbx_End_Plan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_End_Plan.Name = "Tbx_End_Plan"
        Me.Tbx_End_Plan.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_End_Plan.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_End_Plan.TabIndex = 36
        Me.Tbx_End_Plan.ToolTip = "Text"
        Me.Tbx_End_Plan.ToolTipTitle = "Beginn"
        '
        'Tbx_Begin_Plan
        '
        Me.Tbx_Begin_Plan.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Tbx_Begin_Plan.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Tbx_Begin_Plan.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Tbx_Begin_Plan.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Tbx_Begin_Plan.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.Tbx_Begin_Plan.Location = New System.Drawing.Point(82, 37)
        Me.Tbx_Begin_Plan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tbx_Begin_Plan.Name = "Tbx_Begin_Plan"
        Me.Tbx_Begin_Plan.Padding = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Tbx_Begin_Plan.Size = New System.Drawing.Size(148, 36)
        Me.Tbx_Begin_Plan.TabIndex = 35
        Me.Tbx_Begin_Plan.ToolTip = "Text"
        Me.Tbx_Begin_Plan.ToolTipTitle = "Beginn"
        '
        'Lbl_LstDurationPerDay
        '
        Me.Lbl_LstDurationPerDay.AutoSize = True
        Me.Lbl_LstDurationPerDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Lbl_LstDurationPerDay.Location = New System.Drawing.Point(9, 240)
        Me.Lbl_LstDurationPerDay.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_LstDurationPerDay.Name = "Lbl_LstDurationPerDay"
        Me.Lbl_LstDurationPerDay.Size = New System.Drawing.Size(165, 21)
        Me.Lbl_LstDurationPerDay.TabIndex = 34
        Me.Lbl_LstDurationPerDay.Text = "Durations per Day"
        '
        'Btn_FilterDurationPerDay
        '
        Me.Btn_FilterDurationPerDay.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Btn_FilterDurationPerDay.Image = My.Resources.Resources.funnel1
        Me.Btn_FilterDurationPerDay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_FilterDurationPerDay.Location = New System.Drawing.Point(246, 229)
        Me.Btn_FilterDurationPerDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Btn_FilterDurationPerDay.Name = "Btn_FilterDurationPerDay"
        Me.Btn_FilterDurationPerDay.Size = New System.Drawing.Size(150, 40)
        Me.Btn_FilterDurationPerDay.TabIndex = 33
        Me.Btn_FilterDurationPerDay.Text = "&Filter on"
        Me.Btn_FilterDurationPerDay.UseVisualStyleBackColor = False
        '
        'Lst_DurationPerDay
        '
        Me.Lst_DurationPerDay.AllowUserToAddRows = False
        Me.Lst_DurationPerDay.AllowUserToDeleteRows = False
        Me.Lst_DurationPerDay.AllowUserToResizeColumns = False
        Me.Lst_DurationPerDay.AllowUserToResizeRows = False
        Me.Lst_DurationPerDay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lst_DurationPerDay.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Lst_DurationPerDay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Lst_DurationPerDay.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.Lst_DurationPerDay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Lst_DurationPerDay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Date, Me.Col_Begin, Me.Col_End, Me.Col_Duration})
        Me.Lst_DurationPerDay.GridColor = System.Drawing.SystemColors.Control
        Me.Lst_DurationPerDay.Location = New System.Drawing.Point(14, 279)
        Me.Lst_DurationPerDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Lst_DurationPerDay.Name = "Lst_DurationPerDay"
        Me.Lst_DurationPerDay.ReadOnly = True
        Me.Lst_DurationPerDay.RowHeadersVisible = False
        Me.Lst_DurationPerDay.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Lst_DurationPerDay.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Lst_DurationPerDay.ShowCellErrors = False
        Me.Lst_DurationPerDay.ShowCellToolTips = False
        Me.Lst_DurationPerDay.ShowEditingIcon = False
        Me.Lst_DurationPerDay.ShowRowErrors = False
        Me.Lst_DurationPerDay.Size = New System.Drawing.Size(381, 352)
        Me.Lst_DurationPerDay.TabIndex = 32
        '
        'Col_Date
        '
        Me.Col_Date.Frozen = True
        Me.Col_Date.HeaderText = "Date"
        Me.Col_Date.Name = "Col_Date"
        Me.Col_Date.ReadOnly = True
        Me.Col_Date.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Date.Width = 85
        '
        'Col_Begin
        '
        Me.Col_Begin.Frozen = True
        Me.Col_Begin.HeaderText = "Begin"
        Me.Col_Begin.Name = "Col_Begin"
        Me.Col_Begin.ReadOnly = True
        Me.Col_Begin.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Begin.Width = 45
        '
        'Col_End
        '
        Me.Col_End.Frozen = True
        Me.Col_End.HeaderText = "End"
        Me.Col_End.Name = "Col_End"
        Me.Col_End.ReadOnly = True
        Me.Col_End.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_End.Width = 45
        '
        'Col_Duration
        '
        Me.Col_Duration.Frozen = True
        Me.Col_Duration.HeaderText = "Duration"
        Me.Col_Duration.Name = "Col_Duration"
        Me.Col_Duration.ReadOnly = True
        Me.Col_Duration.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Duration.Width = 60
        '
        'Lbl_Complet
        '
        Me.Lbl_Complet.AutoSize = True
        Me.Lbl_Complet.Location = New System.Drawing.Point(9, 184)
        Me.Lbl_Complet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Complet.Name = "Lbl_Complet"
        Me.Lbl_Complet.Size = New System.Drawing.Size(111, 21)
        Me.Lbl_Complet.TabIndex = 31
        Me.Lbl_Complet.Text = "Completed %"
        '
        'Lbl_Act
        '
        Me.Lbl_Act.AutoSize = True
        Me.Lbl_Act.Location = New System.Drawing.Point(248, 5)
        Me.Lbl_Act.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Act.Name = "Lbl_Act"
        Me.Lbl_Act.Size = New System.Drawing.Size(57, 21)
        Me.Lbl_Act.TabIndex = 30
        Me.Lbl_Act.Text = "Actual"
        '
        'Lbl_Plan
        '
        Me.Lbl_Plan.AutoSize = True
        Me.Lbl_Plan.Location = New System.Drawing.Point(82, 5)
        Me.Lbl_Plan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Plan.Name = "Lbl_Plan"
        Me.Lbl_Plan.Size = New System.Drawing.Size(68, 21)
        Me.Lbl_Plan.TabIndex = 29
        Me.Lbl_Plan.Text = "Planned"
        '
        'Lbl_Work
        '
        Me.Lbl_Work.AutoSize = True
        Me.Lbl_Work.Location = New System.Drawing.Point(9, 138)
        Me.Lbl_Work.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Work.Name = "Lbl_Work"
        Me.Lbl_Work.Size = New System.Drawing.Size(48, 21)
        Me.Lbl_Work.TabIndex = 28
        Me.Lbl_Work.Text = "Work"
        '
        'Lbl_End
        '
        Me.Lbl_End.AutoSize = True
        Me.Lbl_End.Location = New System.Drawing.Point(9, 90)
        Me.Lbl_End.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_End.Name = "Lbl_End"
        Me.Lbl_End.Size = New System.Drawing.Size(38, 21)
        Me.Lbl_End.TabIndex = 27
        Me.Lbl_End.Text = "End"
        '
        'Lbl_Begin
        '
        Me.Lbl_Begin.AutoSize = True
        Me.Lbl_Begin.Location = New System.Drawing.Point(9, 44)
        Me.Lbl_Begin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_Begin.Name = "Lbl_Begin"
        Me.Lbl_Begin.Size = New System.Drawing.Size(51, 21)
        Me.Lbl_Begin.TabIndex = 26
        Me.Lbl_Begin.Text = "Begin"
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "folder_open.png")
        Me.ImageCollection1.Images.SetKeyName(1, "media_play.png")
        Me.ImageCollection1.Images.SetKeyName(2, "media_stop.png")
        Me.ImageCollection1.Images.SetKeyName(3, "withoutTimes.png")
        Me.ImageCollection1.Images.SetKeyName(4, "withTimes.png")
        Me.ImageCollection1.Images.SetKeyName(5, "AllTimes.png")
        Me.ImageCollection1.Images.SetKeyName(6, "ParentTimes.png")
        Me.ImageCollection1.Images.SetKeyName(7, "Ribbon_Find_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(8, "floppy_disk.png")
        Me.ImageCollection1.Images.SetKeyName(9, "close.png")
        Me.ImageCollection1.Images.SetKeyName(10, "Ribbon_Info_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(11, "element.png")
        Me.ImageCollection1.Images.SetKeyName(12, "elements_cascade.png")
        Me.ImageCollection1.Images.SetKeyName(13, "elements_tree.png")
        Me.ImageCollection1.Images.SetKeyName(14, "clock_forward.png")
        Me.ImageCollection1.Images.SetKeyName(15, "check.png")
        Me.ImageCollection1.Images.SetKeyName(16, "delete.png")
        Me.ImageCollection1.Images.SetKeyName(17, "refresh.png")
        Me.ImageCollection1.Images.SetKeyName(18, "stopwatch2.png")
        Me.ImageCollection1.Images.SetKeyName(19, "Worktime.png")
        Me.ImageCollection1.Images.SetKeyName(20, "clock.png")
        Me.ImageCollection1.Images.SetKeyName(21, "Completed.png")
        Me.ImageCollection1.Images.SetKeyName(22, "about.png")
        Me.ImageCollection1.Images.SetKeyName(23, "question.png")
        Me.ImageCollection1.Images.SetKeyName(24, "close_floppy_disk.png")
        '
        'ImageCollection2
        '
        Me.ImageCollection2.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageCollection2.ImageStream = CType(resources.GetObject("ImageCollection2.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection2.Images.SetKeyName(0, "folder_open.png")
        Me.ImageCollection2.Images.SetKeyName(1, "media_play.png")
        Me.ImageCollection2.Images.SetKeyName(2, "media_stop.png")
        Me.ImageCollection2.Images.SetKeyName(3, "withoutTimes.png")
        Me.ImageCollection2.Images.SetKeyName(4, "withTimes.png")
        Me.ImageCollection2.Images.SetKeyName(5, "AllTimes.png")
        Me.ImageCollection2.Images.SetKeyName(6, "ParentTimes.png")
        Me.ImageCollection2.Images.SetKeyName(7, "Ribbon_Find_32x32.png")
        Me.ImageCollection2.Images.SetKeyName(8, "floppy_disk.png")
        Me.ImageCollection2.Images.SetKeyName(9, "close.png")
        Me.ImageCollection2.Images.SetKeyName(10, "Ribbon_Info_32x32.png")
        Me.ImageCollection2.Images.SetKeyName(11, "element.png")
        Me.ImageCollection2.Images.SetKeyName(12, "elements_cascade.png")
        Me.ImageCollection2.Images.SetKeyName(13, "elements_tree.png")
        Me.ImageCollection2.Images.SetKeyName(14, "clock_forward.png")
        Me.ImageCollection2.Images.SetKeyName(15, "check.png")
        Me.ImageCollection2.Images.SetKeyName(16, "delete.png")
        Me.ImageCollection2.Images.SetKeyName(17, "refresh.png")
        Me.ImageCollection2.Images.SetKeyName(18, "stopwatch2.png")
        Me.ImageCollection2.Images.SetKeyName(19, "Worktime.png")
        Me.ImageCollection2.Images.SetKeyName(20, "clock.png")
        Me.ImageCollection2.Images.SetKeyName(21, "Completed.png")
        Me.ImageCollection2.Images.SetKeyName(22, "about.png")
        Me.ImageCollection2.Images.SetKeyName(23, "question.png")
        Me.ImageCollection2.Images.SetKeyName(24, "close_floppy_disk.png")
        '
        'ImageCollectionNote16
        '
        Me.ImageCollectionNote16.ImageStream = CType(resources.GetObject("ImageCollectionNote16.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollectionNote16.Images.SetKeyName(0, "document_orientation_portrait.png")
        Me.ImageCollectionNote16.Images.SetKeyName(1, "document_empty.png")
        '
        'Form1
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[True]
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1369, 657)
        Me.Controls.Add(Me.Container_Left)
        Me.Controls.Add(Me.treeList)
        Me.Controls.Add(Me.ribbonStatusBar)
        Me.Controls.Add(Me.ribbonControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Form1"
        Me.Ribbon = Me.ribbonControl
        Me.StatusBar = Me.ribbonStatusBar
        Me.Text = "A-Plan TimeTracking"
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBox_Groups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBox_Resources, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionNote32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Container_Left.ResumeLayout(False)
        Me.Container_Left.PerformLayout()
        CType(Me.Lst_DurationPerDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionNote16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
