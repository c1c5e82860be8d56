Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.toolTipControllerMain = New DevExpress.Utils.ToolTipController(Me.components)
        Me.barAndDockingControllerMain = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barManagerMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barMainMenu = New DevExpress.XtraBars.Bar()
        Me.barSourceToolbar = New DevExpress.XtraBars.Bar()
        Me.barActionToolbar = New DevExpress.XtraBars.Bar()
        Me.barStatusBar = New DevExpress.XtraBars.Bar()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.repPresetCombo = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.repBatchProgress = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.mnuFile = New DevExpress.XtraBars.BarSubItem()
        Me.mnuEdit = New DevExpress.XtraBars.BarSubItem()
        Me.mnuPreset = New DevExpress.XtraBars.BarSubItem()
        Me.mnuProcess = New DevExpress.XtraBars.BarSubItem()
        Me.mnuView = New DevExpress.XtraBars.BarSubItem()
        Me.mnuHelp = New DevExpress.XtraBars.BarSubItem()
        Me.bbiAddFiles = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAddFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiOpenOutputFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExit = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRemoveSelected = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiClearAll = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSelectAll = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSettingsToolbar = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiPresetLabel = New DevExpress.XtraBars.BarStaticItem()
        Me.beiPreset = New DevExpress.XtraBars.BarEditItem()
        Me.bbiSavePreset = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiImportPreset = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExportPreset = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiStartBatch = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiStartBatchToolbar = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCancelBatch = New DevExpress.XtraBars.BarButtonItem()
        Me.bciPreviewSideBySide = New DevExpress.XtraBars.BarCheckItem()
        Me.bciPreviewAfterOnly = New DevExpress.XtraBars.BarCheckItem()
        Me.bciPreviewBeforeOnly = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiRefreshPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiOnlineManual = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiOnlineManualToolbar = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCheckUpdates = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCheckUpdatesToolbar = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiOfficialSite = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiStatusHint = New DevExpress.XtraBars.BarStaticItem()
        Me.beiBatchProgress = New DevExpress.XtraBars.BarEditItem()
        Me.bsiQueueCount = New DevExpress.XtraBars.BarStaticItem()
        Me.bbiDalrilinCredit = New DevExpress.XtraBars.BarButtonItem()
        Me.popupQueueMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.popupPreviewMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bbiCtxPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxImageDetails = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxOpenSourceImage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxOpenOutputImage = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxOpenSourceFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxOpenOutputFolderItem = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxCopySourcePath = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxCopyOutputPath = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCtxSavePreviewAfter = New DevExpress.XtraBars.BarButtonItem()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.lcLeft = New DevExpress.XtraLayout.LayoutControl()
        Me.rootLeft = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.grpRetouch = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.chkBrightFood = New DevExpress.XtraEditors.CheckEdit()
        Me.lblBrightFoodIntensity = New DevExpress.XtraEditors.LabelControl()
        Me.trkBrightFoodIntensity = New DevExpress.XtraEditors.TrackBarControl()
        Me.lciChkBrightFood = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblBrightFoodIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkBrightFoodIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpWatermark = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.cboWatermarkMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lciWatermarkMode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpOutputBasic = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.cboOutputFormat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboResizePreset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lciOutputFormat = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciResizePreset = New DevExpress.XtraLayout.LayoutControlItem()
        Me.emptySpaceLeft = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.splitRight = New System.Windows.Forms.SplitContainer()
        Me.pnlPreviewHeader = New DevExpress.XtraEditors.PanelControl()
        Me.tblPreviewHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.tblPreviewTitles = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPreviewTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreviewStatus = New DevExpress.XtraEditors.LabelControl()
        Me.rgPreviewMode = New DevExpress.XtraEditors.RadioGroup()
        Me.tblPreviewSplit = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlBeforeCard = New DevExpress.XtraEditors.PanelControl()
        Me.lblBeforeCaption = New DevExpress.XtraEditors.LabelControl()
        Me.picBefore = New DevExpress.XtraEditors.PictureEdit()
        Me.pnlAfterCard = New DevExpress.XtraEditors.PanelControl()
        Me.lblAfterCaption = New DevExpress.XtraEditors.LabelControl()
        Me.picAfter = New DevExpress.XtraEditors.PictureEdit()
        Me.pnlQueueHeader = New DevExpress.XtraEditors.PanelControl()
        Me.tblQueueHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.lblQueueTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblQueueCount = New DevExpress.XtraEditors.LabelControl()
        Me.gridQueue = New DevExpress.XtraGrid.GridControl()
        Me.viewQueue = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colFileName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOriginalRes = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOriginalSize = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colExifBadge = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPlannedName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOutputSize = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReductionRate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatus = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.barAndDockingControllerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManagerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repPresetCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repBatchProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupQueueMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupPreviewMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.lcLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcLeft.SuspendLayout()
        CType(Me.rootLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRetouch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkBrightFood.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBrightFoodIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBrightFoodIntensity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkBrightFood, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblBrightFoodIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkBrightFoodIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpWatermark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboWatermarkMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWatermarkMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpOutputBasic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOutputFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboResizePreset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOutputFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciResizePreset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptySpaceLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRight.Panel1.SuspendLayout()
        Me.splitRight.Panel2.SuspendLayout()
        Me.splitRight.SuspendLayout()
        CType(Me.pnlPreviewHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPreviewHeader.SuspendLayout()
        Me.tblPreviewHeader.SuspendLayout()
        Me.tblPreviewTitles.SuspendLayout()
        CType(Me.rgPreviewMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblPreviewSplit.SuspendLayout()
        CType(Me.pnlBeforeCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBeforeCard.SuspendLayout()
        CType(Me.picBefore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAfterCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAfterCard.SuspendLayout()
        CType(Me.picAfter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlQueueHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlQueueHeader.SuspendLayout()
        Me.tblQueueHeader.SuspendLayout()
        CType(Me.gridQueue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.viewQueue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolTipControllerMain
        '
        Me.toolTipControllerMain.AutoPopDelay = 10000
        Me.toolTipControllerMain.InitialDelay = 300
        Me.toolTipControllerMain.ReshowDelay = 120
        Me.toolTipControllerMain.Rounded = True
        Me.toolTipControllerMain.ShowBeak = True
        Me.toolTipControllerMain.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'barAndDockingControllerMain
        '
        Me.barAndDockingControllerMain.AppearancesBar.Bar.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.barAndDockingControllerMain.AppearancesBar.Bar.Options.UseFont = True
        Me.barAndDockingControllerMain.AppearancesBar.MainMenu.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.barAndDockingControllerMain.AppearancesBar.MainMenu.Options.UseFont = True
        Me.barAndDockingControllerMain.AppearancesBar.StatusBar.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!)
        Me.barAndDockingControllerMain.AppearancesBar.StatusBar.Options.UseFont = True
        Me.barAndDockingControllerMain.PropertiesBar.BarItemHorzIndent = 6
        '
        'barManagerMain
        '
        Me.barManagerMain.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barMainMenu, Me.barSourceToolbar, Me.barActionToolbar, Me.barStatusBar})
        Me.barManagerMain.Controller = Me.barAndDockingControllerMain
        Me.barManagerMain.DockControls.Add(Me.barDockControlTop)
        Me.barManagerMain.DockControls.Add(Me.barDockControlBottom)
        Me.barManagerMain.DockControls.Add(Me.barDockControlLeft)
        Me.barManagerMain.DockControls.Add(Me.barDockControlRight)
        Me.barManagerMain.Form = Me
        Me.barManagerMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.mnuFile, Me.mnuEdit, Me.mnuPreset, Me.mnuProcess, Me.mnuView, Me.mnuHelp, Me.bbiAddFiles, Me.bbiAddFolder, Me.bbiOpenOutputFolder, Me.bbiExit, Me.bbiRemoveSelected, Me.bbiClearAll, Me.bbiSelectAll, Me.bbiSettings, Me.bbiSettingsToolbar, Me.bsiPresetLabel, Me.beiPreset, Me.bbiSavePreset, Me.bbiImportPreset, Me.bbiExportPreset, Me.bbiStartBatch, Me.bbiStartBatchToolbar, Me.bbiCancelBatch, Me.bciPreviewSideBySide, Me.bciPreviewAfterOnly, Me.bciPreviewBeforeOnly, Me.bbiRefreshPreview, Me.bbiOnlineManual, Me.bbiOnlineManualToolbar, Me.bbiCheckUpdates, Me.bbiCheckUpdatesToolbar, Me.bbiOfficialSite, Me.bbiAbout, Me.bsiStatusHint, Me.beiBatchProgress, Me.bsiQueueCount, Me.bbiDalrilinCredit, Me.bbiCtxPreview, Me.bbiCtxImageDetails, Me.bbiCtxOpenSourceImage, Me.bbiCtxOpenOutputImage, Me.bbiCtxOpenSourceFolder, Me.bbiCtxOpenOutputFolderItem, Me.bbiCtxCopySourcePath, Me.bbiCtxCopyOutputPath, Me.bbiCtxSavePreviewAfter})
        Me.barManagerMain.MainMenu = Me.barMainMenu
        Me.barManagerMain.MaxItemId = 48
        Me.barManagerMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repPresetCombo, Me.repBatchProgress})
        Me.barManagerMain.StatusBar = Me.barStatusBar
        Me.barManagerMain.ToolTipController = Me.toolTipControllerMain
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.barManagerMain
        Me.barDockControlTop.Size = New System.Drawing.Size(984, 86)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 715)
        Me.barDockControlBottom.Manager = Me.barManagerMain
        Me.barDockControlBottom.Size = New System.Drawing.Size(984, 26)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 86)
        Me.barDockControlLeft.Manager = Me.barManagerMain
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 629)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(984, 86)
        Me.barDockControlRight.Manager = Me.barManagerMain
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 629)
        '
        'barMainMenu
        '
        Me.barMainMenu.BarName = "MainMenu"
        Me.barMainMenu.DockCol = 0
        Me.barMainMenu.DockRow = 0
        Me.barMainMenu.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barMainMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFile), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuPreset), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuProcess), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuView), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelp)})
        Me.barMainMenu.OptionsBar.AllowQuickCustomization = False
        Me.barMainMenu.OptionsBar.DisableClose = True
        Me.barMainMenu.OptionsBar.DisableCustomization = True
        Me.barMainMenu.OptionsBar.DrawDragBorder = False
        Me.barMainMenu.OptionsBar.MultiLine = True
        Me.barMainMenu.OptionsBar.UseWholeRow = True
        Me.barMainMenu.Text = "メインメニュー"
        '
        'barSourceToolbar
        '
        Me.barSourceToolbar.BarName = "SourceToolbar"
        Me.barSourceToolbar.DockCol = 0
        Me.barSourceToolbar.DockRow = 1
        Me.barSourceToolbar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barSourceToolbar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFiles), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRemoveSelected, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiClearAll), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSettingsToolbar), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiOnlineManualToolbar), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCheckUpdatesToolbar)})
        Me.barSourceToolbar.OptionsBar.AllowQuickCustomization = False
        Me.barSourceToolbar.OptionsBar.DisableClose = True
        Me.barSourceToolbar.OptionsBar.DisableCustomization = True
        Me.barSourceToolbar.OptionsBar.DrawDragBorder = False
        Me.barSourceToolbar.OptionsBar.MultiLine = True
        Me.barSourceToolbar.OptionsBar.UseWholeRow = True
        Me.barSourceToolbar.Text = "素材追加・管理"
        '
        'barActionToolbar
        '
        Me.barActionToolbar.BarName = "ActionToolbar"
        Me.barActionToolbar.DockCol = 0
        Me.barActionToolbar.DockRow = 2
        Me.barActionToolbar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barActionToolbar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiStartBatchToolbar), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCancelBatch), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiOpenOutputFolder, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiPresetLabel), New DevExpress.XtraBars.LinkPersistInfo(Me.beiPreset), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSavePreset)})
        Me.barActionToolbar.OptionsBar.AllowQuickCustomization = False
        Me.barActionToolbar.OptionsBar.DisableClose = True
        Me.barActionToolbar.OptionsBar.DisableCustomization = True
        Me.barActionToolbar.OptionsBar.DrawDragBorder = False
        Me.barActionToolbar.OptionsBar.MultiLine = True
        Me.barActionToolbar.OptionsBar.UseWholeRow = True
        Me.barActionToolbar.Text = "処理実行・プリセット"
        '
        'barStatusBar
        '
        Me.barStatusBar.BarName = "StatusBar"
        Me.barStatusBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatusBar.DockCol = 0
        Me.barStatusBar.DockRow = 0
        Me.barStatusBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatusBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bsiStatusHint), New DevExpress.XtraBars.LinkPersistInfo(Me.beiBatchProgress, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiQueueCount, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiDalrilinCredit)})
        Me.barStatusBar.OptionsBar.AllowQuickCustomization = False
        Me.barStatusBar.OptionsBar.DisableClose = True
        Me.barStatusBar.OptionsBar.DisableCustomization = True
        Me.barStatusBar.OptionsBar.DrawDragBorder = False
        Me.barStatusBar.OptionsBar.UseWholeRow = True
        Me.barStatusBar.Text = "ステータスバー"
        '
        'repPresetCombo
        '
        Me.repPresetCombo.AutoHeight = False
        Me.repPresetCombo.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repPresetCombo.Name = "repPresetCombo"
        Me.repPresetCombo.PopupFormMinSize = New System.Drawing.Size(LeftPaneLogicalMaxWidth, 0)
        Me.repPresetCombo.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'repBatchProgress
        '
        Me.repBatchProgress.Maximum = 100
        Me.repBatchProgress.Minimum = 0
        Me.repBatchProgress.Name = "repBatchProgress"
        Me.repBatchProgress.PercentView = True
        Me.repBatchProgress.ShowTitle = True
        '
        'mnuFile
        '
        Me.mnuFile.Caption = "ファイル(&F)"
        Me.mnuFile.Id = 0
        Me.mnuFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFiles), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiOpenOutputFolder, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiExit, True)})
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuEdit
        '
        Me.mnuEdit.Caption = "編集(&E)"
        Me.mnuEdit.Id = 1
        Me.mnuEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRemoveSelected), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiClearAll), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSelectAll, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSettings, True)})
        Me.mnuEdit.Name = "mnuEdit"
        '
        'mnuPreset
        '
        Me.mnuPreset.Caption = "プリセット(&P)"
        Me.mnuPreset.Id = 2
        Me.mnuPreset.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSavePreset), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiImportPreset, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiExportPreset)})
        Me.mnuPreset.Name = "mnuPreset"
        '
        'mnuProcess
        '
        Me.mnuProcess.Caption = "処理(&R)"
        Me.mnuProcess.Id = 3
        Me.mnuProcess.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiStartBatch), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCancelBatch)})
        Me.mnuProcess.Name = "mnuProcess"
        '
        'mnuView
        '
        Me.mnuView.Caption = "表示(&V)"
        Me.mnuView.Id = 4
        Me.mnuView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewSideBySide), New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewAfterOnly), New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewBeforeOnly), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefreshPreview, True)})
        Me.mnuView.Name = "mnuView"
        '
        'mnuHelp
        '
        Me.mnuHelp.Caption = "ヘルプ(&H)"
        Me.mnuHelp.Id = 5
        Me.mnuHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiOnlineManual), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCheckUpdates), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiOfficialSite), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAbout, True)})
        Me.mnuHelp.Name = "mnuHelp"
        '
        'bbiAddFiles
        '
        Me.bbiAddFiles.Caption = "画像追加"
        Me.bbiAddFiles.Id = 6
        Me.bbiAddFiles.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O)
        Me.bbiAddFiles.Name = "bbiAddFiles"
        Me.bbiAddFiles.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiAddFolder
        '
        Me.bbiAddFolder.Caption = "フォルダ追加"
        Me.bbiAddFolder.Id = 7
        Me.bbiAddFolder.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O Or System.Windows.Forms.Keys.Shift)
        Me.bbiAddFolder.Name = "bbiAddFolder"
        Me.bbiAddFolder.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiOpenOutputFolder
        '
        Me.bbiOpenOutputFolder.Caption = "出力フォルダ"
        Me.bbiOpenOutputFolder.Enabled = False
        Me.bbiOpenOutputFolder.Id = 8
        Me.bbiOpenOutputFolder.Name = "bbiOpenOutputFolder"
        Me.bbiOpenOutputFolder.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiExit
        '
        Me.bbiExit.Caption = "終了(&X)"
        Me.bbiExit.Id = 9
        Me.bbiExit.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4)
        Me.bbiExit.Name = "bbiExit"
        '
        'bbiRemoveSelected
        '
        Me.bbiRemoveSelected.Caption = "削除"
        Me.bbiRemoveSelected.Enabled = False
        Me.bbiRemoveSelected.Id = 10
        Me.bbiRemoveSelected.Name = "bbiRemoveSelected"
        Me.bbiRemoveSelected.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiClearAll
        '
        Me.bbiClearAll.Caption = "クリア"
        Me.bbiClearAll.Enabled = False
        Me.bbiClearAll.Id = 11
        Me.bbiClearAll.Name = "bbiClearAll"
        Me.bbiClearAll.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiSelectAll
        '
        Me.bbiSelectAll.Caption = "すべて選択"
        Me.bbiSelectAll.Enabled = False
        Me.bbiSelectAll.Id = 12
        Me.bbiSelectAll.Name = "bbiSelectAll"
        '
        'bbiSettings
        '
        Me.bbiSettings.Caption = "詳細設定..."
        Me.bbiSettings.Id = 41
        Me.bbiSettings.Name = "bbiSettings"
        '
        'bbiSettingsToolbar
        '
        Me.bbiSettingsToolbar.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiSettingsToolbar.Caption = "詳細設定"
        Me.bbiSettingsToolbar.Id = 42
        Me.bbiSettingsToolbar.ItemAppearance.Normal.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.bbiSettingsToolbar.ItemAppearance.Normal.Options.UseFont = True
        Me.bbiSettingsToolbar.Name = "bbiSettingsToolbar"
        Me.bbiSettingsToolbar.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bsiPresetLabel
        '
        Me.bsiPresetLabel.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bsiPresetLabel.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.bsiPresetLabel.Caption = "プリセット:"
        Me.bsiPresetLabel.Id = 13
        Me.bsiPresetLabel.ItemAppearance.Normal.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.bsiPresetLabel.ItemAppearance.Normal.Options.UseFont = True
        Me.bsiPresetLabel.Name = "bsiPresetLabel"
        '
        'beiPreset
        '
        Me.beiPreset.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.beiPreset.Caption = ""
        Me.beiPreset.Edit = Me.repPresetCombo
        Me.beiPreset.EditWidth = 215
        Me.beiPreset.Id = 14
        Me.beiPreset.Name = "beiPreset"
        '
        'bbiSavePreset
        '
        Me.bbiSavePreset.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiSavePreset.Caption = "保存"
        Me.bbiSavePreset.Id = 15
        Me.bbiSavePreset.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S)
        Me.bbiSavePreset.Name = "bbiSavePreset"
        Me.bbiSavePreset.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiImportPreset
        '
        Me.bbiImportPreset.Caption = "プリセットファイルを読み込み..."
        Me.bbiImportPreset.Id = 16
        Me.bbiImportPreset.Name = "bbiImportPreset"
        '
        'bbiExportPreset
        '
        Me.bbiExportPreset.Caption = "プリセットファイルへ書き出し..."
        Me.bbiExportPreset.Id = 17
        Me.bbiExportPreset.Name = "bbiExportPreset"
        '
        'bbiStartBatch
        '
        Me.bbiStartBatch.Caption = "一括仕上げを実行"
        Me.bbiStartBatch.Enabled = False
        Me.bbiStartBatch.Id = 18
        Me.bbiStartBatch.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.bbiStartBatch.Name = "bbiStartBatch"
        '
        'bbiStartBatchToolbar
        '
        Me.bbiStartBatchToolbar.Caption = "一括仕上げを実行"
        Me.bbiStartBatchToolbar.Enabled = False
        Me.bbiStartBatchToolbar.Id = 43
        Me.bbiStartBatchToolbar.ItemAppearance.Disabled.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.bbiStartBatchToolbar.ItemAppearance.Disabled.Options.UseFont = True
        Me.bbiStartBatchToolbar.ItemAppearance.Hovered.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.bbiStartBatchToolbar.ItemAppearance.Hovered.ForeColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(91, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.bbiStartBatchToolbar.ItemAppearance.Hovered.Options.UseFont = True
        Me.bbiStartBatchToolbar.ItemAppearance.Hovered.Options.UseForeColor = True
        Me.bbiStartBatchToolbar.ItemAppearance.Normal.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.bbiStartBatchToolbar.ItemAppearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(165, Byte), Integer))
        Me.bbiStartBatchToolbar.ItemAppearance.Normal.Options.UseFont = True
        Me.bbiStartBatchToolbar.ItemAppearance.Normal.Options.UseForeColor = False
        Me.bbiStartBatchToolbar.Name = "bbiStartBatchToolbar"
        Me.bbiStartBatchToolbar.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCancelBatch
        '
        Me.bbiCancelBatch.Caption = "キャンセル"
        Me.bbiCancelBatch.Enabled = False
        Me.bbiCancelBatch.Id = 19
        Me.bbiCancelBatch.Name = "bbiCancelBatch"
        Me.bbiCancelBatch.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bciPreviewSideBySide
        '
        Me.bciPreviewSideBySide.Caption = "並べて比較"
        Me.bciPreviewSideBySide.Checked = True
        Me.bciPreviewSideBySide.GroupIndex = 1
        Me.bciPreviewSideBySide.Id = 20
        Me.bciPreviewSideBySide.Name = "bciPreviewSideBySide"
        '
        'bciPreviewAfterOnly
        '
        Me.bciPreviewAfterOnly.Caption = "加工後のみ表示"
        Me.bciPreviewAfterOnly.GroupIndex = 1
        Me.bciPreviewAfterOnly.Id = 21
        Me.bciPreviewAfterOnly.Name = "bciPreviewAfterOnly"
        '
        'bciPreviewBeforeOnly
        '
        Me.bciPreviewBeforeOnly.Caption = "加工前のみ表示"
        Me.bciPreviewBeforeOnly.GroupIndex = 1
        Me.bciPreviewBeforeOnly.Id = 22
        Me.bciPreviewBeforeOnly.Name = "bciPreviewBeforeOnly"
        '
        'bbiRefreshPreview
        '
        Me.bbiRefreshPreview.Caption = "プレビューを再描画"
        Me.bbiRefreshPreview.Enabled = False
        Me.bbiRefreshPreview.Id = 23
        Me.bbiRefreshPreview.Name = "bbiRefreshPreview"
        '
        'bbiOnlineManual
        '
        Me.bbiOnlineManual.Caption = "オンラインマニュアルを開く"
        Me.bbiOnlineManual.Id = 39
        Me.bbiOnlineManual.Name = "bbiOnlineManual"
        '
        'bbiOnlineManualToolbar
        '
        Me.bbiOnlineManualToolbar.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiOnlineManualToolbar.Caption = "オンラインマニュアル"
        Me.bbiOnlineManualToolbar.Id = 44
        Me.bbiOnlineManualToolbar.Name = "bbiOnlineManualToolbar"
        Me.bbiOnlineManualToolbar.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCheckUpdates
        '
        Me.bbiCheckUpdates.Caption = "最新版を確認"
        Me.bbiCheckUpdates.Id = 24
        Me.bbiCheckUpdates.Name = "bbiCheckUpdates"
        '
        'bbiCheckUpdatesToolbar
        '
        Me.bbiCheckUpdatesToolbar.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiCheckUpdatesToolbar.Caption = "最新版を確認"
        Me.bbiCheckUpdatesToolbar.Id = 27
        Me.bbiCheckUpdatesToolbar.Name = "bbiCheckUpdatesToolbar"
        Me.bbiCheckUpdatesToolbar.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiOfficialSite
        '
        Me.bbiOfficialSite.Caption = "DALRILIN2公式サイトを開く"
        Me.bbiOfficialSite.Id = 25
        Me.bbiOfficialSite.Name = "bbiOfficialSite"
        '
        'bbiAbout
        '
        Me.bbiAbout.Caption = "バージョン情報"
        Me.bbiAbout.Id = 26
        Me.bbiAbout.Name = "bbiAbout"
        '
        'bsiStatusHint
        '
        Me.bsiStatusHint.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.bsiStatusHint.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.bsiStatusHint.Caption = "準備完了：写真を右側へドロップするか「画像追加」から選択してください。"
        Me.bsiStatusHint.Id = 28
        Me.bsiStatusHint.Name = "bsiStatusHint"
        '
        'beiBatchProgress
        '
        Me.beiBatchProgress.Caption = ""
        Me.beiBatchProgress.Edit = Me.repBatchProgress
        Me.beiBatchProgress.EditValue = 0
        Me.beiBatchProgress.EditWidth = 108
        Me.beiBatchProgress.Id = 45
        Me.beiBatchProgress.Name = "beiBatchProgress"
        '
        'bsiQueueCount
        '
        Me.bsiQueueCount.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.bsiQueueCount.Caption = "投入数：0 枚（0 B）"
        Me.bsiQueueCount.Id = 29
        Me.bsiQueueCount.Name = "bsiQueueCount"
        '
        'bbiDalrilinCredit
        '
        Me.bbiDalrilinCredit.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bbiDalrilinCredit.Caption = "提供：HP作成ソフト DALRILIN2（https://www.web-builder.example/）"
        Me.bbiDalrilinCredit.Hint = "クリックしてSIRIUS2公式サイトを開く"
        Me.bbiDalrilinCredit.Id = 30
        Me.bbiDalrilinCredit.ItemAppearance.Hovered.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!, System.Drawing.FontStyle.Underline)
        Me.bbiDalrilinCredit.ItemAppearance.Hovered.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.bbiDalrilinCredit.ItemAppearance.Hovered.Options.UseFont = True
        Me.bbiDalrilinCredit.ItemAppearance.Hovered.Options.UseForeColor = True
        Me.bbiDalrilinCredit.ItemAppearance.Normal.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!, System.Drawing.FontStyle.Underline)
        Me.bbiDalrilinCredit.ItemAppearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.bbiDalrilinCredit.ItemAppearance.Normal.Options.UseFont = True
        Me.bbiDalrilinCredit.ItemAppearance.Normal.Options.UseForeColor = True
        Me.bbiDalrilinCredit.ItemAppearance.Pressed.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!, System.Drawing.FontStyle.Underline)
        Me.bbiDalrilinCredit.ItemAppearance.Pressed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.bbiDalrilinCredit.ItemAppearance.Pressed.Options.UseFont = True
        Me.bbiDalrilinCredit.ItemAppearance.Pressed.Options.UseForeColor = True
        Me.bbiDalrilinCredit.Name = "bbiDalrilinCredit"
        Me.bbiDalrilinCredit.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCtxPreview
        '
        Me.bbiCtxPreview.Caption = "プレビュー表示"
        Me.bbiCtxPreview.Id = 31
        Me.bbiCtxPreview.Name = "bbiCtxPreview"
        '
        'bbiCtxImageDetails
        '
        Me.bbiCtxImageDetails.Caption = "画像の詳細・EXIF/GPS情報を表示..."
        Me.bbiCtxImageDetails.Id = 46
        Me.bbiCtxImageDetails.Name = "bbiCtxImageDetails"
        '
        'bbiCtxOpenSourceImage
        '
        Me.bbiCtxOpenSourceImage.Caption = "元画像を開く"
        Me.bbiCtxOpenSourceImage.Id = 32
        Me.bbiCtxOpenSourceImage.Name = "bbiCtxOpenSourceImage"
        '
        'bbiCtxOpenOutputImage
        '
        Me.bbiCtxOpenOutputImage.Caption = "変換後の画像を開く"
        Me.bbiCtxOpenOutputImage.Id = 33
        Me.bbiCtxOpenOutputImage.Name = "bbiCtxOpenOutputImage"
        '
        'bbiCtxOpenSourceFolder
        '
        Me.bbiCtxOpenSourceFolder.Caption = "エクスプローラーで元画像の場所を開く"
        Me.bbiCtxOpenSourceFolder.Id = 34
        Me.bbiCtxOpenSourceFolder.Name = "bbiCtxOpenSourceFolder"
        '
        'bbiCtxOpenOutputFolderItem
        '
        Me.bbiCtxOpenOutputFolderItem.Caption = "エクスプローラーで出力先を開く"
        Me.bbiCtxOpenOutputFolderItem.Id = 35
        Me.bbiCtxOpenOutputFolderItem.Name = "bbiCtxOpenOutputFolderItem"
        '
        'bbiCtxCopySourcePath
        '
        Me.bbiCtxCopySourcePath.Caption = "元ファイルパスをコピー"
        Me.bbiCtxCopySourcePath.Id = 36
        Me.bbiCtxCopySourcePath.Name = "bbiCtxCopySourcePath"
        '
        'bbiCtxCopyOutputPath
        '
        Me.bbiCtxCopyOutputPath.Caption = "出力ファイルパスをコピー"
        Me.bbiCtxCopyOutputPath.Id = 37
        Me.bbiCtxCopyOutputPath.Name = "bbiCtxCopyOutputPath"
        '
        'bbiCtxSavePreviewAfter
        '
        Me.bbiCtxSavePreviewAfter.Caption = "加工後プレビュー画像を保存..."
        Me.bbiCtxSavePreviewAfter.Id = 38
        Me.bbiCtxSavePreviewAfter.Name = "bbiCtxSavePreviewAfter"
        '
        'popupQueueMenu
        '
        Me.popupQueueMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxPreview), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxImageDetails), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenSourceImage, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenOutputImage), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenSourceFolder, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenOutputFolderItem), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxCopySourcePath, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxCopyOutputPath), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFiles, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAddFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRemoveSelected, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiClearAll)})
        Me.popupQueueMenu.Manager = Me.barManagerMain
        Me.popupQueueMenu.Name = "popupQueueMenu"
        '
        'popupPreviewMenu
        '
        Me.popupPreviewMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewSideBySide), New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewAfterOnly), New DevExpress.XtraBars.LinkPersistInfo(Me.bciPreviewBeforeOnly), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefreshPreview, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxImageDetails, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenSourceImage), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxOpenSourceFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxCopySourcePath), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCtxSavePreviewAfter, True)})
        Me.popupPreviewMenu.Manager = Me.barManagerMain
        Me.popupPreviewMenu.Name = "popupPreviewMenu"
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.Location = New System.Drawing.Point(0, 86)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.lcLeft)
        Me.splitMain.Panel1MinSize = LeftPaneLogicalMinWidth
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.splitRight)
        Me.splitMain.Panel2MinSize = 540
        Me.splitMain.Size = New System.Drawing.Size(984, 629)
        Me.splitMain.SplitterDistance = LeftPaneLogicalWidth
        Me.splitMain.SplitterWidth = 5
        Me.splitMain.TabIndex = 0
        '
        'lcLeft
        '
        Me.lcLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcLeft.Location = New System.Drawing.Point(0, 0)
        Me.lcLeft.MaximumSize = New System.Drawing.Size(LeftPaneLogicalMaxWidth, 0)
        Me.lcLeft.Name = "lcLeft"
        Me.lcLeft.Root = Me.rootLeft
        Me.lcLeft.Size = New System.Drawing.Size(LeftPaneLogicalWidth, 629)
        Me.lcLeft.TabIndex = 0
        Me.lcLeft.ToolTipController = Me.toolTipControllerMain
        Me.lcLeft.Controls.Add(Me.chkBrightFood)
        Me.lcLeft.Controls.Add(Me.lblBrightFoodIntensity)
        Me.lcLeft.Controls.Add(Me.trkBrightFoodIntensity)
        Me.lcLeft.Controls.Add(Me.cboWatermarkMode)
        Me.lcLeft.Controls.Add(Me.cboOutputFormat)
        Me.lcLeft.Controls.Add(Me.cboResizePreset)
        '
        'chkBrightFood
        '
        Me.chkBrightFood.Checked = True
        Me.chkBrightFood.Name = "chkBrightFood"
        Me.chkBrightFood.Properties.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkBrightFood.Properties.Appearance.Options.UseFont = True
        Me.chkBrightFood.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkBrightFood.Properties.AutoHeight = True
        Me.chkBrightFood.Properties.Caption = "料理・店舗明るく補正"
        Me.chkBrightFood.ToolTipController = Me.toolTipControllerMain
        '
        'lblBrightFoodIntensity
        '
        Me.lblBrightFoodIntensity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblBrightFoodIntensity.Name = "lblBrightFoodIntensity"
        Me.lblBrightFoodIntensity.Text = "補正の総合強度：70%"
        '
        'trkBrightFoodIntensity
        '
        Me.trkBrightFoodIntensity.MaximumSize = New System.Drawing.Size(0, 30)
        Me.trkBrightFoodIntensity.MinimumSize = New System.Drawing.Size(0, 28)
        Me.trkBrightFoodIntensity.Name = "trkBrightFoodIntensity"
        Me.trkBrightFoodIntensity.Properties.Maximum = 100
        Me.trkBrightFoodIntensity.Properties.Minimum = 0
        Me.trkBrightFoodIntensity.Properties.ShowLabels = False
        Me.trkBrightFoodIntensity.Properties.TickFrequency = 10
        Me.trkBrightFoodIntensity.Properties.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.trkBrightFoodIntensity.Value = 70
        '
        'cboWatermarkMode
        '
        Me.cboWatermarkMode.Name = "cboWatermarkMode"
        Me.cboWatermarkMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboWatermarkMode.Properties.Items.AddRange(New Object() {"なし", "テキスト透かし", "透過PNGロゴ画像"})
        Me.cboWatermarkMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboWatermarkMode.SelectedIndex = 0
        Me.cboWatermarkMode.ToolTipController = Me.toolTipControllerMain
        '
        'cboOutputFormat
        '
        Me.cboOutputFormat.Name = "cboOutputFormat"
        Me.cboOutputFormat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOutputFormat.Properties.Items.AddRange(New Object() {"WebP（推奨・軽量）", "JPEG（汎用）", "PNG（無劣化）"})
        Me.cboOutputFormat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboOutputFormat.SelectedIndex = 0
        Me.cboOutputFormat.ToolTipController = Me.toolTipControllerMain
        '
        'cboResizePreset
        '
        Me.cboResizePreset.Name = "cboResizePreset"
        Me.cboResizePreset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboResizePreset.Properties.Items.AddRange(New Object() {"1200px（HP標準）", "1000px（記事幅）", "800px（一覧用）", "1600px（高精細）", "640px（サムネイル）", "リサイズなし", "カスタム指定"})
        Me.cboResizePreset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboResizePreset.SelectedIndex = 0
        Me.cboResizePreset.ToolTipController = Me.toolTipControllerMain
        '
        'rootLeft
        '
        Me.rootLeft.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.rootLeft.GroupBordersVisible = False
        Me.rootLeft.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.grpRetouch, Me.grpWatermark, Me.grpOutputBasic, Me.emptySpaceLeft})
        Me.rootLeft.Name = "rootLeft"
        Me.rootLeft.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 6, 6)
        Me.rootLeft.TextVisible = False
        '
        'grpRetouch
        '
        Me.grpRetouch.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpRetouch.AppearanceGroup.Options.UseFont = True
        Me.grpRetouch.ExpandButtonVisible = False
        Me.grpRetouch.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciChkBrightFood, Me.lciLblBrightFoodIntensity, Me.lciTrkBrightFoodIntensity})
        Me.grpRetouch.Name = "grpRetouch"
        Me.grpRetouch.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 4, 4)
        Me.grpRetouch.Text = "1. 自動レタッチ補正"
        '
        'lciChkBrightFood
        '
        Me.lciChkBrightFood.Control = Me.chkBrightFood
        Me.lciChkBrightFood.Name = "lciChkBrightFood"
        Me.lciChkBrightFood.TextVisible = False
        '
        'lciLblBrightFoodIntensity
        '
        Me.lciLblBrightFoodIntensity.Control = Me.lblBrightFoodIntensity
        Me.lciLblBrightFoodIntensity.Name = "lciLblBrightFoodIntensity"
        Me.lciLblBrightFoodIntensity.TextVisible = False
        '
        'lciTrkBrightFoodIntensity
        '
        Me.lciTrkBrightFoodIntensity.Control = Me.trkBrightFoodIntensity
        Me.lciTrkBrightFoodIntensity.Name = "lciTrkBrightFoodIntensity"
        Me.lciTrkBrightFoodIntensity.TextVisible = False
        '
        'grpWatermark
        '
        Me.grpWatermark.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpWatermark.AppearanceGroup.Options.UseFont = True
        Me.grpWatermark.ExpandButtonVisible = False
        Me.grpWatermark.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWatermarkMode})
        Me.grpWatermark.Name = "grpWatermark"
        Me.grpWatermark.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 4, 4)
        Me.grpWatermark.Text = "2. 透かし（ウォーターマーク）"
        '
        'lciWatermarkMode
        '
        Me.lciWatermarkMode.Control = Me.cboWatermarkMode
        Me.lciWatermarkMode.Name = "lciWatermarkMode"
        Me.lciWatermarkMode.Text = "種別"
        '
        'grpOutputBasic
        '
        Me.grpOutputBasic.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpOutputBasic.AppearanceGroup.Options.UseFont = True
        Me.grpOutputBasic.ExpandButtonVisible = False
        Me.grpOutputBasic.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciOutputFormat, Me.lciResizePreset})
        Me.grpOutputBasic.Name = "grpOutputBasic"
        Me.grpOutputBasic.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 4, 4)
        Me.grpOutputBasic.Text = "3. 出力形式・リサイズ"
        '
        'lciOutputFormat
        '
        Me.lciOutputFormat.Control = Me.cboOutputFormat
        Me.lciOutputFormat.Name = "lciOutputFormat"
        Me.lciOutputFormat.Text = "形式"
        '
        'lciResizePreset
        '
        Me.lciResizePreset.Control = Me.cboResizePreset
        Me.lciResizePreset.Name = "lciResizePreset"
        Me.lciResizePreset.Text = "長辺"
        '
        'emptySpaceLeft
        '
        Me.emptySpaceLeft.AllowHotTrack = False
        Me.emptySpaceLeft.Name = "emptySpaceLeft"
        Me.emptySpaceLeft.Size = New System.Drawing.Size(224, 12)
        '
        'splitRight
        '
        Me.splitRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRight.Location = New System.Drawing.Point(0, 0)
        Me.splitRight.Name = "splitRight"
        Me.splitRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitRight.Panel1
        '
        Me.splitRight.Panel1.Controls.Add(Me.tblPreviewSplit)
        Me.splitRight.Panel1.Controls.Add(Me.pnlPreviewHeader)
        Me.splitRight.Panel1MinSize = 200
        '
        'splitRight.Panel2
        '
        Me.splitRight.Panel2.Controls.Add(Me.gridQueue)
        Me.splitRight.Panel2.Controls.Add(Me.pnlQueueHeader)
        Me.splitRight.Panel2MinSize = 180
        Me.splitRight.Size = New System.Drawing.Size(735, 629)
        Me.splitRight.SplitterDistance = 340
        Me.splitRight.SplitterWidth = 5
        Me.splitRight.TabIndex = 0
        '
        'pnlPreviewHeader
        '
        Me.pnlPreviewHeader.AutoSize = True
        Me.pnlPreviewHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlPreviewHeader.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlPreviewHeader.Controls.Add(Me.tblPreviewHeader)
        Me.pnlPreviewHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPreviewHeader.Name = "pnlPreviewHeader"
        Me.pnlPreviewHeader.Padding = New System.Windows.Forms.Padding(10, 6, 10, 4)
        '
        'tblPreviewHeader
        '
        Me.tblPreviewHeader.AutoSize = True
        Me.tblPreviewHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPreviewHeader.BackColor = System.Drawing.Color.Transparent
        Me.tblPreviewHeader.ColumnCount = 2
        Me.tblPreviewHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblPreviewHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblPreviewHeader.Controls.Add(Me.tblPreviewTitles, 0, 0)
        Me.tblPreviewHeader.Controls.Add(Me.rgPreviewMode, 1, 0)
        Me.tblPreviewHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPreviewHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblPreviewHeader.Name = "tblPreviewHeader"
        Me.tblPreviewHeader.RowCount = 1
        Me.tblPreviewHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'tblPreviewTitles
        '
        Me.tblPreviewTitles.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblPreviewTitles.AutoSize = True
        Me.tblPreviewTitles.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPreviewTitles.BackColor = System.Drawing.Color.Transparent
        Me.tblPreviewTitles.ColumnCount = 1
        Me.tblPreviewTitles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblPreviewTitles.Controls.Add(Me.lblPreviewTitle, 0, 0)
        Me.tblPreviewTitles.Controls.Add(Me.lblPreviewStatus, 0, 1)
        Me.tblPreviewTitles.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.tblPreviewTitles.Name = "tblPreviewTitles"
        Me.tblPreviewTitles.RowCount = 2
        Me.tblPreviewTitles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblPreviewTitles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblPreviewTitle
        '
        Me.lblPreviewTitle.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblPreviewTitle.Appearance.Options.UseFont = True
        Me.lblPreviewTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblPreviewTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviewTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviewTitle.Name = "lblPreviewTitle"
        Me.lblPreviewTitle.Text = "リアルタイム ビフォー・アフター プレビュー"
        '
        'lblPreviewStatus
        '
        Me.lblPreviewStatus.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.lblPreviewStatus.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblPreviewStatus.Appearance.Options.UseFont = True
        Me.lblPreviewStatus.Appearance.Options.UseForeColor = True
        Me.lblPreviewStatus.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.lblPreviewStatus.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblPreviewStatus.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblPreviewStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviewStatus.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblPreviewStatus.Name = "lblPreviewStatus"
        Me.lblPreviewStatus.Text = DefaultPreviewHint
        '
        'rgPreviewMode
        '
        Me.rgPreviewMode.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.rgPreviewMode.AutoSizeInLayoutControl = True
        Me.rgPreviewMode.EditValue = 0
        Me.rgPreviewMode.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.rgPreviewMode.MinimumSize = New System.Drawing.Size(288, 26)
        Me.rgPreviewMode.Name = "rgPreviewMode"
        Me.rgPreviewMode.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgPreviewMode.Properties.Appearance.Options.UseBackColor = True
        Me.rgPreviewMode.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgPreviewMode.Properties.Columns = 3
        Me.rgPreviewMode.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "並べて比較"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "加工後のみ"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "加工前のみ")})
        Me.rgPreviewMode.Size = New System.Drawing.Size(296, 26)
        Me.rgPreviewMode.ToolTipController = Me.toolTipControllerMain
        '
        'tblPreviewSplit
        '
        Me.tblPreviewSplit.BackColor = System.Drawing.Color.Transparent
        Me.tblPreviewSplit.ColumnCount = 2
        Me.tblPreviewSplit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblPreviewSplit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblPreviewSplit.Controls.Add(Me.pnlBeforeCard, 0, 0)
        Me.tblPreviewSplit.Controls.Add(Me.pnlAfterCard, 1, 0)
        Me.tblPreviewSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPreviewSplit.Name = "tblPreviewSplit"
        Me.tblPreviewSplit.Padding = New System.Windows.Forms.Padding(8, 4, 8, 6)
        Me.tblPreviewSplit.RowCount = 1
        Me.tblPreviewSplit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'pnlBeforeCard
        '
        Me.pnlBeforeCard.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.pnlBeforeCard.Controls.Add(Me.picBefore)
        Me.pnlBeforeCard.Controls.Add(Me.lblBeforeCaption)
        Me.pnlBeforeCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBeforeCard.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlBeforeCard.Name = "pnlBeforeCard"
        '
        'lblBeforeCaption
        '
        Me.lblBeforeCaption.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!, System.Drawing.FontStyle.Bold)
        Me.lblBeforeCaption.Appearance.Options.UseFont = True
        Me.lblBeforeCaption.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblBeforeCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblBeforeCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBeforeCaption.Name = "lblBeforeCaption"
        Me.lblBeforeCaption.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.lblBeforeCaption.Text = "加工前（Before）"
        '
        'picBefore
        '
        Me.picBefore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBefore.Name = "picBefore"
        Me.picBefore.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picBefore.Properties.NullText = "画像をドラッグ＆ドロップしてプレビュー"
        Me.picBefore.Properties.ReadOnly = True
        Me.picBefore.Properties.ShowMenu = False
        Me.picBefore.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'pnlAfterCard
        '
        Me.pnlAfterCard.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.pnlAfterCard.Controls.Add(Me.picAfter)
        Me.pnlAfterCard.Controls.Add(Me.lblAfterCaption)
        Me.pnlAfterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAfterCard.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.pnlAfterCard.Name = "pnlAfterCard"
        '
        'lblAfterCaption
        '
        Me.lblAfterCaption.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!, System.Drawing.FontStyle.Bold)
        Me.lblAfterCaption.Appearance.Options.UseFont = True
        Me.lblAfterCaption.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblAfterCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblAfterCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAfterCaption.Name = "lblAfterCaption"
        Me.lblAfterCaption.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.lblAfterCaption.Text = "加工後（After・推定出力）"
        '
        'picAfter
        '
        Me.picAfter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picAfter.Name = "picAfter"
        Me.picAfter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAfter.Properties.NullText = "設定変更がリアルタイムに反映されます"
        Me.picAfter.Properties.ReadOnly = True
        Me.picAfter.Properties.ShowMenu = False
        Me.picAfter.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'pnlQueueHeader
        '
        Me.pnlQueueHeader.AutoSize = True
        Me.pnlQueueHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlQueueHeader.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlQueueHeader.Controls.Add(Me.tblQueueHeader)
        Me.pnlQueueHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQueueHeader.Name = "pnlQueueHeader"
        Me.pnlQueueHeader.Padding = New System.Windows.Forms.Padding(10, 6, 10, 4)
        '
        'tblQueueHeader
        '
        Me.tblQueueHeader.AutoSize = True
        Me.tblQueueHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblQueueHeader.BackColor = System.Drawing.Color.Transparent
        Me.tblQueueHeader.ColumnCount = 2
        Me.tblQueueHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblQueueHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblQueueHeader.Controls.Add(Me.lblQueueTitle, 0, 0)
        Me.tblQueueHeader.Controls.Add(Me.lblQueueCount, 1, 0)
        Me.tblQueueHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblQueueHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblQueueHeader.Name = "tblQueueHeader"
        Me.tblQueueHeader.RowCount = 1
        Me.tblQueueHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblQueueTitle
        '
        Me.lblQueueTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQueueTitle.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.lblQueueTitle.Appearance.Options.UseFont = True
        Me.lblQueueTitle.Appearance.Options.UseTextOptions = True
        Me.lblQueueTitle.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.lblQueueTitle.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblQueueTitle.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblQueueTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblQueueTitle.Margin = New System.Windows.Forms.Padding(0, 2, 10, 2)
        Me.lblQueueTitle.Name = "lblQueueTitle"
        Me.lblQueueTitle.Text = "投入ファイル一覧（ドラッグ＆ドロップ投入・行ダブルクリックでEXIF詳細表示・右クリック対応）"
        '
        'lblQueueCount
        '
        Me.lblQueueCount.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblQueueCount.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!, System.Drawing.FontStyle.Bold)
        Me.lblQueueCount.Appearance.Options.UseFont = True
        Me.lblQueueCount.Appearance.Options.UseTextOptions = True
        Me.lblQueueCount.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblQueueCount.Margin = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.lblQueueCount.Name = "lblQueueCount"
        Me.lblQueueCount.Text = "投入数：0 枚（元容量合計：0 B）"
        '
        'gridQueue
        '
        Me.gridQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridQueue.MainView = Me.viewQueue
        Me.gridQueue.Name = "gridQueue"
        Me.gridQueue.ToolTipController = Me.toolTipControllerMain
        Me.gridQueue.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.viewQueue})
        '
        'viewQueue
        '
        Me.viewQueue.Appearance.HeaderPanel.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!, System.Drawing.FontStyle.Bold)
        Me.viewQueue.Appearance.HeaderPanel.Options.UseFont = True
        Me.viewQueue.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colFileName, Me.colOriginalRes, Me.colOriginalSize, Me.colExifBadge, Me.colPlannedName, Me.colOutputSize, Me.colReductionRate, Me.colStatus})
        Me.viewQueue.GridControl = Me.gridQueue
        Me.viewQueue.Name = "viewQueue"
        Me.viewQueue.OptionsBehavior.Editable = False
        Me.viewQueue.OptionsSelection.MultiSelect = True
        Me.viewQueue.OptionsView.ColumnAutoWidth = False
        Me.viewQueue.OptionsView.RowAutoHeight = True
        Me.viewQueue.OptionsView.ShowGroupPanel = False
        Me.viewQueue.OptionsView.ShowIndicator = False
        '
        'colFileName
        '
        Me.colFileName.Caption = "元ファイル名"
        Me.colFileName.FieldName = "FileName"
        Me.colFileName.Name = "colFileName"
        Me.colFileName.Visible = True
        Me.colFileName.VisibleIndex = 0
        Me.colFileName.Width = 132
        '
        'colOriginalRes
        '
        Me.colOriginalRes.Caption = "元解像度"
        Me.colOriginalRes.FieldName = "OriginalResolutionText"
        Me.colOriginalRes.Name = "colOriginalRes"
        Me.colOriginalRes.Visible = True
        Me.colOriginalRes.VisibleIndex = 1
        Me.colOriginalRes.Width = 82
        '
        'colOriginalSize
        '
        Me.colOriginalSize.Caption = "元容量"
        Me.colOriginalSize.FieldName = "OriginalSizeText"
        Me.colOriginalSize.Name = "colOriginalSize"
        Me.colOriginalSize.Visible = True
        Me.colOriginalSize.VisibleIndex = 2
        Me.colOriginalSize.Width = 68
        '
        'colExifBadge
        '
        Me.colExifBadge.Caption = "EXIF/GPS"
        Me.colExifBadge.FieldName = "ExifBadgeText"
        Me.colExifBadge.Name = "colExifBadge"
        Me.colExifBadge.Visible = True
        Me.colExifBadge.VisibleIndex = 3
        Me.colExifBadge.Width = 78
        '
        'colPlannedName
        '
        Me.colPlannedName.Caption = "出力予定名"
        Me.colPlannedName.FieldName = "PlannedOutputFileName"
        Me.colPlannedName.Name = "colPlannedName"
        Me.colPlannedName.Visible = True
        Me.colPlannedName.VisibleIndex = 4
        Me.colPlannedName.Width = 132
        '
        'colOutputSize
        '
        Me.colOutputSize.Caption = "変換後容量"
        Me.colOutputSize.FieldName = "OutputSizeText"
        Me.colOutputSize.Name = "colOutputSize"
        Me.colOutputSize.Visible = True
        Me.colOutputSize.VisibleIndex = 5
        Me.colOutputSize.Width = 76
        '
        'colReductionRate
        '
        Me.colReductionRate.Caption = "削減率"
        Me.colReductionRate.FieldName = "ReductionRateText"
        Me.colReductionRate.Name = "colReductionRate"
        Me.colReductionRate.Visible = True
        Me.colReductionRate.VisibleIndex = 6
        Me.colReductionRate.Width = 62
        '
        'colStatus
        '
        Me.colStatus.Caption = "状態"
        Me.colStatus.FieldName = "StatusText"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.Visible = True
        Me.colStatus.VisibleIndex = 7
        Me.colStatus.Width = 92
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(984, 741)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.MinimumSize = New System.Drawing.Size(880, 660)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "店舗・HP用 写真一括レタッチ＆透かしスタジオ by DALRILIN2"
        CType(Me.repPresetCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repBatchProgress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupQueueMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupPreviewMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManagerMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barAndDockingControllerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        CType(Me.lcLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcLeft.ResumeLayout(False)
        CType(Me.rootLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRetouch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkBrightFood.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBrightFoodIntensity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBrightFoodIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkBrightFood, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblBrightFoodIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkBrightFoodIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpWatermark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboWatermarkMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWatermarkMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpOutputBasic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOutputFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboResizePreset.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOutputFormat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciResizePreset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptySpaceLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRight.Panel1.ResumeLayout(False)
        Me.splitRight.Panel1.PerformLayout()
        Me.splitRight.Panel2.ResumeLayout(False)
        Me.splitRight.Panel2.PerformLayout()
        CType(Me.splitRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRight.ResumeLayout(False)
        Me.tblPreviewTitles.ResumeLayout(False)
        Me.tblPreviewTitles.PerformLayout()
        Me.tblPreviewHeader.ResumeLayout(False)
        Me.tblPreviewHeader.PerformLayout()
        CType(Me.pnlPreviewHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPreviewHeader.ResumeLayout(False)
        Me.pnlPreviewHeader.PerformLayout()
        CType(Me.rgPreviewMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblPreviewSplit.ResumeLayout(False)
        CType(Me.pnlBeforeCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBeforeCard.ResumeLayout(False)
        Me.pnlBeforeCard.PerformLayout()
        CType(Me.picBefore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAfterCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAfterCard.ResumeLayout(False)
        Me.pnlAfterCard.PerformLayout()
        CType(Me.picAfter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblQueueHeader.ResumeLayout(False)
        Me.tblQueueHeader.PerformLayout()
        CType(Me.pnlQueueHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlQueueHeader.ResumeLayout(False)
        Me.pnlQueueHeader.PerformLayout()
        CType(Me.gridQueue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.viewQueue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
