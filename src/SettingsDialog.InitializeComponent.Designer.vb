Partial Class SettingsDialog
    Inherits DevExpress.XtraEditors.XtraForm

    'メモ: 以下のプロシージャは Windows Form デザイナーで必要です。
    'Windows Form デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.toolTipControllerSettings = New DevExpress.Utils.ToolTipController(Me.components)
        Me.tabSettings = New DevExpress.XtraTab.XtraTabControl()
        Me.tabRetouch = New DevExpress.XtraTab.XtraTabPage()
        Me.tabPrivacyWatermark = New DevExpress.XtraTab.XtraTabPage()
        Me.tabOutputRename = New DevExpress.XtraTab.XtraTabPage()
        Me.lcRetouch = New DevExpress.XtraLayout.LayoutControl()
        Me.rootRetouch = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.grpColorTune = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lblRetouchNote = New DevExpress.XtraEditors.LabelControl()
        Me.lblBrightness = New DevExpress.XtraEditors.LabelControl()
        Me.trkBrightness = New DevExpress.XtraEditors.TrackBarControl()
        Me.lblContrast = New DevExpress.XtraEditors.LabelControl()
        Me.trkContrast = New DevExpress.XtraEditors.TrackBarControl()
        Me.lblSaturation = New DevExpress.XtraEditors.LabelControl()
        Me.trkSaturation = New DevExpress.XtraEditors.TrackBarControl()
        Me.lblWarmth = New DevExpress.XtraEditors.LabelControl()
        Me.trkWarmth = New DevExpress.XtraEditors.TrackBarControl()
        Me.grpShadowSharpen = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.chkShadowHighlight = New DevExpress.XtraEditors.CheckEdit()
        Me.lblShadowIntensity = New DevExpress.XtraEditors.LabelControl()
        Me.trkShadowIntensity = New DevExpress.XtraEditors.TrackBarControl()
        Me.chkSharpen = New DevExpress.XtraEditors.CheckEdit()
        Me.lblSharpenIntensity = New DevExpress.XtraEditors.LabelControl()
        Me.trkSharpenIntensity = New DevExpress.XtraEditors.TrackBarControl()
        Me.emptyRetouch = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciRetouchNote = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblBrightness = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkBrightness = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblContrast = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkContrast = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblSaturation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkSaturation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblWarmth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkWarmth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciChkShadowHighlight = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblShadowIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkShadowIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciChkSharpen = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblSharpenIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkSharpenIntensity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcPrivacy = New DevExpress.XtraLayout.LayoutControl()
        Me.rootPrivacy = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.grpPrivacy = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.chkStripExif = New DevExpress.XtraEditors.CheckEdit()
        Me.grpWatermarkDetail = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.cboWatermarkMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtWatermarkText = New DevExpress.XtraEditors.TextEdit()
        Me.tblWatermarkTextStyle = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWatermarkColorCap = New DevExpress.XtraEditors.LabelControl()
        Me.colorWatermarkText = New DevExpress.XtraEditors.ColorPickEdit()
        Me.chkWatermarkOutline = New DevExpress.XtraEditors.CheckEdit()
        Me.tblLogoPicker = New System.Windows.Forms.TableLayoutPanel()
        Me.txtWatermarkLogoPath = New DevExpress.XtraEditors.TextEdit()
        Me.btnBrowseLogo = New DevExpress.XtraEditors.SimpleButton()
        Me.cboWatermarkPosition = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblWatermarkOpacity = New DevExpress.XtraEditors.LabelControl()
        Me.trkWatermarkOpacity = New DevExpress.XtraEditors.TrackBarControl()
        Me.lblWatermarkSize = New DevExpress.XtraEditors.LabelControl()
        Me.trkWatermarkSize = New DevExpress.XtraEditors.TrackBarControl()
        Me.lblWatermarkMargin = New DevExpress.XtraEditors.LabelControl()
        Me.trkWatermarkMargin = New DevExpress.XtraEditors.TrackBarControl()
        Me.emptyPrivacy = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciChkStripExif = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWatermarkMode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWatermarkText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWatermarkTextStyle = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLogoPicker = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWatermarkPosition = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblWatermarkOpacity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkWatermarkOpacity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblWatermarkSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkWatermarkSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblWatermarkMargin = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkWatermarkMargin = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcOutput = New DevExpress.XtraLayout.LayoutControl()
        Me.rootOutput = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.grpOutputQuality = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.chkEnableResize = New DevExpress.XtraEditors.CheckEdit()
        Me.tblResizeDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.spnMaxLongEdge = New DevExpress.XtraEditors.SpinEdit()
        Me.lblPxUnit = New DevExpress.XtraEditors.LabelControl()
        Me.chkPreventUpscale = New DevExpress.XtraEditors.CheckEdit()
        Me.cboOutputFormat = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblQuality = New DevExpress.XtraEditors.LabelControl()
        Me.trkQuality = New DevExpress.XtraEditors.TrackBarControl()
        Me.grpSeoRename = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.chkEnableSeoRename = New DevExpress.XtraEditors.CheckEdit()
        Me.txtRenamePrefix = New DevExpress.XtraEditors.TextEdit()
        Me.tblRenameDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSepCap = New DevExpress.XtraEditors.LabelControl()
        Me.cboRenameSeparator = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblDigitsCap = New DevExpress.XtraEditors.LabelControl()
        Me.spnRenameDigits = New DevExpress.XtraEditors.SpinEdit()
        Me.lblStartCap = New DevExpress.XtraEditors.LabelControl()
        Me.spnRenameStart = New DevExpress.XtraEditors.SpinEdit()
        Me.lblRenameSample = New DevExpress.XtraEditors.LabelControl()
        Me.grpDestination = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.cboOutputFolderMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtSubFolderName = New DevExpress.XtraEditors.TextEdit()
        Me.tblCustomOutput = New System.Windows.Forms.TableLayoutPanel()
        Me.txtCustomOutputFolder = New DevExpress.XtraEditors.TextEdit()
        Me.btnBrowseOutputFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.chkIncludeSubfolders = New DevExpress.XtraEditors.CheckEdit()
        Me.emptyOutput = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciChkEnableResize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciResizeDetail = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOutputFormat = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLblQuality = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrkQuality = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciChkEnableSeoRename = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRenamePrefix = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRenameDetail = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRenameSample = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOutputFolderMode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSubFolderName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCustomOutput = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciChkIncludeSubfolders = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnlFooter = New DevExpress.XtraEditors.PanelControl()
        Me.tblFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnImportJson = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExportJson = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.tabSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSettings.SuspendLayout()
        Me.tabRetouch.SuspendLayout()
        Me.tabPrivacyWatermark.SuspendLayout()
        Me.tabOutputRename.SuspendLayout()
        CType(Me.lcRetouch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcRetouch.SuspendLayout()
        CType(Me.rootRetouch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpColorTune, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkBrightness.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkContrast.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkSaturation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWarmth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWarmth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpShadowSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShadowHighlight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkShadowIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkShadowIntensity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSharpen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkSharpenIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkSharpenIntensity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptyRetouch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRetouchNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblWarmth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkWarmth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkShadowHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblShadowIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkShadowIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblSharpenIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkSharpenIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcPrivacy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcPrivacy.SuspendLayout()
        CType(Me.rootPrivacy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpPrivacy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkStripExif.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpWatermarkDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboWatermarkMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWatermarkText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblWatermarkTextStyle.SuspendLayout()
        CType(Me.colorWatermarkText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWatermarkOutline.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblLogoPicker.SuspendLayout()
        CType(Me.txtWatermarkLogoPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboWatermarkPosition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkOpacity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWatermarkMargin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptyPrivacy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkStripExif, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWatermarkMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWatermarkText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWatermarkTextStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLogoPicker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWatermarkPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblWatermarkOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkWatermarkOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblWatermarkSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkWatermarkSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblWatermarkMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkWatermarkMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcOutput.SuspendLayout()
        CType(Me.rootOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpOutputQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableResize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblResizeDetail.SuspendLayout()
        CType(Me.spnMaxLongEdge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPreventUpscale.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOutputFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSeoRename, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableSeoRename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRenamePrefix.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblRenameDetail.SuspendLayout()
        CType(Me.cboRenameSeparator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnRenameDigits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnRenameStart.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDestination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOutputFolderMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubFolderName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblCustomOutput.SuspendLayout()
        CType(Me.txtCustomOutputFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIncludeSubfolders.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptyOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkEnableResize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciResizeDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOutputFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLblQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrkQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkEnableSeoRename, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRenamePrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRenameDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRenameSample, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOutputFolderMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSubFolderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCustomOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciChkIncludeSubfolders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.tblFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolTipControllerSettings
        '
        Me.toolTipControllerSettings.AutoPopDelay = 10000
        Me.toolTipControllerSettings.InitialDelay = 300
        Me.toolTipControllerSettings.Rounded = True
        Me.toolTipControllerSettings.ShowBeak = True
        Me.toolTipControllerSettings.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'tabSettings
        '
        Me.tabSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedTabPage = Me.tabRetouch
        Me.tabSettings.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabRetouch, Me.tabPrivacyWatermark, Me.tabOutputRename})
        '
        'tabRetouch
        '
        Me.tabRetouch.Controls.Add(Me.lcRetouch)
        Me.tabRetouch.Name = "tabRetouch"
        Me.tabRetouch.Text = "レタッチ微調整"
        '
        'tabPrivacyWatermark
        '
        Me.tabPrivacyWatermark.Controls.Add(Me.lcPrivacy)
        Me.tabPrivacyWatermark.Name = "tabPrivacyWatermark"
        Me.tabPrivacyWatermark.Text = "プライバシー・透かし"
        '
        'tabOutputRename
        '
        Me.tabOutputRename.Controls.Add(Me.lcOutput)
        Me.tabOutputRename.Name = "tabOutputRename"
        Me.tabOutputRename.Text = "書き出し・SEOリネーム"
        '
        'lcRetouch
        '
        Me.lcRetouch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcRetouch.Name = "lcRetouch"
        Me.lcRetouch.Root = Me.rootRetouch
        Me.lcRetouch.ToolTipController = Me.toolTipControllerSettings
        Me.lcRetouch.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRetouchNote, Me.lblBrightness, Me.trkBrightness, Me.lblContrast, Me.trkContrast, Me.lblSaturation, Me.trkSaturation, Me.lblWarmth, Me.trkWarmth, Me.chkShadowHighlight, Me.lblShadowIntensity, Me.trkShadowIntensity, Me.chkSharpen, Me.lblSharpenIntensity, Me.trkSharpenIntensity})
        '
        'rootRetouch
        '
        Me.rootRetouch.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.rootRetouch.GroupBordersVisible = False
        Me.rootRetouch.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.grpColorTune, Me.grpShadowSharpen, Me.emptyRetouch})
        Me.rootRetouch.Name = "rootRetouch"
        Me.rootRetouch.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 10, 10)
        Me.rootRetouch.TextVisible = False
        '
        'grpColorTune
        '
        Me.grpColorTune.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpColorTune.AppearanceGroup.Options.UseFont = True
        Me.grpColorTune.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciRetouchNote, Me.lciLblBrightness, Me.lciTrkBrightness, Me.lciLblContrast, Me.lciTrkContrast, Me.lciLblSaturation, Me.lciTrkSaturation, Me.lciLblWarmth, Me.lciTrkWarmth})
        Me.grpColorTune.Name = "grpColorTune"
        Me.grpColorTune.Text = "色調の微調整（明るさ・コントラスト・彩度・暖色）"
        '
        'lblRetouchNote
        '
        Me.lblRetouchNote.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!)
        Me.lblRetouchNote.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblRetouchNote.Appearance.Options.UseFont = True
        Me.lblRetouchNote.Appearance.Options.UseForeColor = True
        Me.lblRetouchNote.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblRetouchNote.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblRetouchNote.Name = "lblRetouchNote"
        Me.lblRetouchNote.Text = "※色調の微調整は、メイン画面の「自動レタッチ補正」がONの時に総合強度と掛け合わせて反映されます。"
        '
        'lblBrightness
        '
        Me.lblBrightness.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblBrightness.Name = "lblBrightness"
        Me.lblBrightness.Text = "明るさ：+14"
        '
        'trkBrightness
        '
        Me.trkBrightness.Name = "trkBrightness"
        Me.trkBrightness.Properties.Maximum = 50
        Me.trkBrightness.Properties.Minimum = -50
        Me.trkBrightness.Properties.TickFrequency = 10
        Me.trkBrightness.Value = 14
        '
        'lblContrast
        '
        Me.lblContrast.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblContrast.Name = "lblContrast"
        Me.lblContrast.Text = "コントラスト：+10"
        '
        'trkContrast
        '
        Me.trkContrast.Name = "trkContrast"
        Me.trkContrast.Properties.Maximum = 50
        Me.trkContrast.Properties.Minimum = -50
        Me.trkContrast.Properties.TickFrequency = 10
        Me.trkContrast.Value = 10
        '
        'lblSaturation
        '
        Me.lblSaturation.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Text = "彩度：+16"
        '
        'trkSaturation
        '
        Me.trkSaturation.Name = "trkSaturation"
        Me.trkSaturation.Properties.Maximum = 50
        Me.trkSaturation.Properties.Minimum = -50
        Me.trkSaturation.Properties.TickFrequency = 10
        Me.trkSaturation.Value = 16
        '
        'lblWarmth
        '
        Me.lblWarmth.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblWarmth.Name = "lblWarmth"
        Me.lblWarmth.Text = "暖色補正（色温度）：+14"
        '
        'trkWarmth
        '
        Me.trkWarmth.Name = "trkWarmth"
        Me.trkWarmth.Properties.Maximum = 50
        Me.trkWarmth.Properties.Minimum = -50
        Me.trkWarmth.Properties.TickFrequency = 10
        Me.trkWarmth.Value = 14
        '
        'grpShadowSharpen
        '
        Me.grpShadowSharpen.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpShadowSharpen.AppearanceGroup.Options.UseFont = True
        Me.grpShadowSharpen.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciChkShadowHighlight, Me.lciLblShadowIntensity, Me.lciTrkShadowIntensity, Me.lciChkSharpen, Me.lciLblSharpenIntensity, Me.lciTrkSharpenIntensity})
        Me.grpShadowSharpen.Name = "grpShadowSharpen"
        Me.grpShadowSharpen.Text = "白飛び抑制・暗部補正・シャープネス"
        '
        'chkShadowHighlight
        '
        Me.chkShadowHighlight.Checked = True
        Me.chkShadowHighlight.Name = "chkShadowHighlight"
        Me.chkShadowHighlight.Properties.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkShadowHighlight.Properties.Appearance.Options.UseFont = True
        Me.chkShadowHighlight.Properties.Caption = "白飛び・暗部持ち上げ（シャドウ補正）"
        '
        'lblShadowIntensity
        '
        Me.lblShadowIntensity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblShadowIntensity.Name = "lblShadowIntensity"
        Me.lblShadowIntensity.Text = "シャドウ補正強度：45%"
        '
        'trkShadowIntensity
        '
        Me.trkShadowIntensity.Name = "trkShadowIntensity"
        Me.trkShadowIntensity.Properties.Maximum = 100
        Me.trkShadowIntensity.Properties.Minimum = 0
        Me.trkShadowIntensity.Properties.TickFrequency = 10
        Me.trkShadowIntensity.Value = 45
        '
        'chkSharpen
        '
        Me.chkSharpen.Checked = True
        Me.chkSharpen.Name = "chkSharpen"
        Me.chkSharpen.Properties.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkSharpen.Properties.Appearance.Options.UseFont = True
        Me.chkSharpen.Properties.Caption = "シャープネス微強調（Web縮小時のボケ防止）"
        '
        'lblSharpenIntensity
        '
        Me.lblSharpenIntensity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblSharpenIntensity.Name = "lblSharpenIntensity"
        Me.lblSharpenIntensity.Text = "シャープネス強度：35%"
        '
        'trkSharpenIntensity
        '
        Me.trkSharpenIntensity.Name = "trkSharpenIntensity"
        Me.trkSharpenIntensity.Properties.Maximum = 100
        Me.trkSharpenIntensity.Properties.Minimum = 0
        Me.trkSharpenIntensity.Properties.TickFrequency = 10
        Me.trkSharpenIntensity.Value = 35
        '
        'emptyRetouch
        '
        Me.emptyRetouch.AllowHotTrack = False
        Me.emptyRetouch.Name = "emptyRetouch"
        '
        'lciRetouchNote
        '
        Me.lciRetouchNote.Control = Me.lblRetouchNote
        Me.lciRetouchNote.Name = "lciRetouchNote"
        Me.lciRetouchNote.TextVisible = False
        '
        'lciLblBrightness
        '
        Me.lciLblBrightness.Control = Me.lblBrightness
        Me.lciLblBrightness.Name = "lciLblBrightness"
        Me.lciLblBrightness.TextVisible = False
        '
        'lciTrkBrightness
        '
        Me.lciTrkBrightness.Control = Me.trkBrightness
        Me.lciTrkBrightness.Name = "lciTrkBrightness"
        Me.lciTrkBrightness.TextVisible = False
        '
        'lciLblContrast
        '
        Me.lciLblContrast.Control = Me.lblContrast
        Me.lciLblContrast.Name = "lciLblContrast"
        Me.lciLblContrast.TextVisible = False
        '
        'lciTrkContrast
        '
        Me.lciTrkContrast.Control = Me.trkContrast
        Me.lciTrkContrast.Name = "lciTrkContrast"
        Me.lciTrkContrast.TextVisible = False
        '
        'lciLblSaturation
        '
        Me.lciLblSaturation.Control = Me.lblSaturation
        Me.lciLblSaturation.Name = "lciLblSaturation"
        Me.lciLblSaturation.TextVisible = False
        '
        'lciTrkSaturation
        '
        Me.lciTrkSaturation.Control = Me.trkSaturation
        Me.lciTrkSaturation.Name = "lciTrkSaturation"
        Me.lciTrkSaturation.TextVisible = False
        '
        'lciLblWarmth
        '
        Me.lciLblWarmth.Control = Me.lblWarmth
        Me.lciLblWarmth.Name = "lciLblWarmth"
        Me.lciLblWarmth.TextVisible = False
        '
        'lciTrkWarmth
        '
        Me.lciTrkWarmth.Control = Me.trkWarmth
        Me.lciTrkWarmth.Name = "lciTrkWarmth"
        Me.lciTrkWarmth.TextVisible = False
        '
        'lciChkShadowHighlight
        '
        Me.lciChkShadowHighlight.Control = Me.chkShadowHighlight
        Me.lciChkShadowHighlight.Name = "lciChkShadowHighlight"
        Me.lciChkShadowHighlight.TextVisible = False
        '
        'lciLblShadowIntensity
        '
        Me.lciLblShadowIntensity.Control = Me.lblShadowIntensity
        Me.lciLblShadowIntensity.Name = "lciLblShadowIntensity"
        Me.lciLblShadowIntensity.TextVisible = False
        '
        'lciTrkShadowIntensity
        '
        Me.lciTrkShadowIntensity.Control = Me.trkShadowIntensity
        Me.lciTrkShadowIntensity.Name = "lciTrkShadowIntensity"
        Me.lciTrkShadowIntensity.TextVisible = False
        '
        'lciChkSharpen
        '
        Me.lciChkSharpen.Control = Me.chkSharpen
        Me.lciChkSharpen.Name = "lciChkSharpen"
        Me.lciChkSharpen.TextVisible = False
        '
        'lciLblSharpenIntensity
        '
        Me.lciLblSharpenIntensity.Control = Me.lblSharpenIntensity
        Me.lciLblSharpenIntensity.Name = "lciLblSharpenIntensity"
        Me.lciLblSharpenIntensity.TextVisible = False
        '
        'lciTrkSharpenIntensity
        '
        Me.lciTrkSharpenIntensity.Control = Me.trkSharpenIntensity
        Me.lciTrkSharpenIntensity.Name = "lciTrkSharpenIntensity"
        Me.lciTrkSharpenIntensity.TextVisible = False
        '
        'lcPrivacy
        '
        Me.lcPrivacy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcPrivacy.Name = "lcPrivacy"
        Me.lcPrivacy.Root = Me.rootPrivacy
        Me.lcPrivacy.ToolTipController = Me.toolTipControllerSettings
        Me.lcPrivacy.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkStripExif, Me.cboWatermarkMode, Me.txtWatermarkText, Me.tblWatermarkTextStyle, Me.tblLogoPicker, Me.cboWatermarkPosition, Me.lblWatermarkOpacity, Me.trkWatermarkOpacity, Me.lblWatermarkSize, Me.trkWatermarkSize, Me.lblWatermarkMargin, Me.trkWatermarkMargin})
        '
        'rootPrivacy
        '
        Me.rootPrivacy.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.rootPrivacy.GroupBordersVisible = False
        Me.rootPrivacy.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.grpPrivacy, Me.grpWatermarkDetail, Me.emptyPrivacy})
        Me.rootPrivacy.Name = "rootPrivacy"
        Me.rootPrivacy.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 10, 10)
        Me.rootPrivacy.TextVisible = False
        '
        'grpPrivacy
        '
        Me.grpPrivacy.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpPrivacy.AppearanceGroup.Options.UseFont = True
        Me.grpPrivacy.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciChkStripExif})
        Me.grpPrivacy.Name = "grpPrivacy"
        Me.grpPrivacy.Text = "プライバシー保護（EXIF / GPS削除）"
        '
        'chkStripExif
        '
        Me.chkStripExif.Checked = True
        Me.chkStripExif.Name = "chkStripExif"
        Me.chkStripExif.Properties.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.chkStripExif.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.chkStripExif.Properties.Appearance.Options.UseFont = True
        Me.chkStripExif.Properties.Appearance.Options.UseForeColor = True
        Me.chkStripExif.Properties.Caption = "EXIF / GPS位置情報・カメラ機種情報を完全削除（推奨）"
        '
        'grpWatermarkDetail
        '
        Me.grpWatermarkDetail.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpWatermarkDetail.AppearanceGroup.Options.UseFont = True
        Me.grpWatermarkDetail.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWatermarkMode, Me.lciWatermarkText, Me.lciWatermarkTextStyle, Me.lciLogoPicker, Me.lciWatermarkPosition, Me.lciLblWatermarkOpacity, Me.lciTrkWatermarkOpacity, Me.lciLblWatermarkSize, Me.lciTrkWatermarkSize, Me.lciLblWatermarkMargin, Me.lciTrkWatermarkMargin})
        Me.grpWatermarkDetail.Name = "grpWatermarkDetail"
        Me.grpWatermarkDetail.Text = "透かし（ウォーターマーク）詳細"
        '
        'cboWatermarkMode
        '
        Me.cboWatermarkMode.Name = "cboWatermarkMode"
        Me.cboWatermarkMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboWatermarkMode.Properties.Items.AddRange(New Object() {"なし", "テキスト透かし", "透過PNGロゴ画像"})
        Me.cboWatermarkMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboWatermarkMode.SelectedIndex = 0
        '
        'txtWatermarkText
        '
        Me.txtWatermarkText.EditValue = "© Sample Shop"
        Me.txtWatermarkText.Name = "txtWatermarkText"
        Me.txtWatermarkText.Properties.NullValuePrompt = "例：© Sample Shop"
        '
        'tblWatermarkTextStyle
        '
        Me.tblWatermarkTextStyle.AutoSize = True
        Me.tblWatermarkTextStyle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblWatermarkTextStyle.BackColor = System.Drawing.Color.Transparent
        Me.tblWatermarkTextStyle.ColumnCount = 3
        Me.tblWatermarkTextStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblWatermarkTextStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tblWatermarkTextStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblWatermarkTextStyle.Controls.Add(Me.lblWatermarkColorCap, 0, 0)
        Me.tblWatermarkTextStyle.Controls.Add(Me.colorWatermarkText, 1, 0)
        Me.tblWatermarkTextStyle.Controls.Add(Me.chkWatermarkOutline, 2, 0)
        Me.tblWatermarkTextStyle.Margin = New System.Windows.Forms.Padding(0)
        Me.tblWatermarkTextStyle.Name = "tblWatermarkTextStyle"
        Me.tblWatermarkTextStyle.RowCount = 1
        Me.tblWatermarkTextStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblWatermarkColorCap
        '
        Me.lblWatermarkColorCap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWatermarkColorCap.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.lblWatermarkColorCap.Name = "lblWatermarkColorCap"
        Me.lblWatermarkColorCap.Text = "文字色："
        '
        'colorWatermarkText
        '
        Me.colorWatermarkText.Color = System.Drawing.Color.White
        Me.colorWatermarkText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.colorWatermarkText.Margin = New System.Windows.Forms.Padding(0, 1, 12, 1)
        Me.colorWatermarkText.Name = "colorWatermarkText"
        Me.colorWatermarkText.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.colorWatermarkText.Properties.ShowCustomColors = True
        '
        'chkWatermarkOutline
        '
        Me.chkWatermarkOutline.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkWatermarkOutline.Checked = True
        Me.chkWatermarkOutline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkWatermarkOutline.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.chkWatermarkOutline.Name = "chkWatermarkOutline"
        Me.chkWatermarkOutline.Properties.AutoWidth = True
        Me.chkWatermarkOutline.Properties.Caption = "影・縁取り（視認性向上）"
        '
        'tblLogoPicker
        '
        Me.tblLogoPicker.AutoSize = True
        Me.tblLogoPicker.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblLogoPicker.BackColor = System.Drawing.Color.Transparent
        Me.tblLogoPicker.ColumnCount = 2
        Me.tblLogoPicker.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLogoPicker.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblLogoPicker.Controls.Add(Me.txtWatermarkLogoPath, 0, 0)
        Me.tblLogoPicker.Controls.Add(Me.btnBrowseLogo, 1, 0)
        Me.tblLogoPicker.Margin = New System.Windows.Forms.Padding(0)
        Me.tblLogoPicker.Name = "tblLogoPicker"
        Me.tblLogoPicker.RowCount = 1
        Me.tblLogoPicker.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'txtWatermarkLogoPath
        '
        Me.txtWatermarkLogoPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWatermarkLogoPath.Margin = New System.Windows.Forms.Padding(0, 1, 6, 1)
        Me.txtWatermarkLogoPath.Name = "txtWatermarkLogoPath"
        Me.txtWatermarkLogoPath.Properties.NullValuePrompt = "透過PNGロゴファイルを選択..."
        '
        'btnBrowseLogo
        '
        Me.btnBrowseLogo.AutoSize = True
        Me.btnBrowseLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBrowseLogo.MinimumSize = New System.Drawing.Size(96, 26)
        Me.btnBrowseLogo.Name = "btnBrowseLogo"
        Me.btnBrowseLogo.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.btnBrowseLogo.Text = "参照..."
        '
        'cboWatermarkPosition
        '
        Me.cboWatermarkPosition.Name = "cboWatermarkPosition"
        Me.cboWatermarkPosition.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboWatermarkPosition.Properties.Items.AddRange(New Object() {"左上", "上中央", "右上", "左中央", "中央", "右中央", "左下", "下中央", "右下"})
        Me.cboWatermarkPosition.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboWatermarkPosition.SelectedIndex = 8
        '
        'lblWatermarkOpacity
        '
        Me.lblWatermarkOpacity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblWatermarkOpacity.Name = "lblWatermarkOpacity"
        Me.lblWatermarkOpacity.Text = "不透明度：65%"
        '
        'trkWatermarkOpacity
        '
        Me.trkWatermarkOpacity.Name = "trkWatermarkOpacity"
        Me.trkWatermarkOpacity.Properties.Maximum = 100
        Me.trkWatermarkOpacity.Properties.Minimum = 10
        Me.trkWatermarkOpacity.Properties.TickFrequency = 10
        Me.trkWatermarkOpacity.Value = 65
        '
        'lblWatermarkSize
        '
        Me.lblWatermarkSize.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblWatermarkSize.Name = "lblWatermarkSize"
        Me.lblWatermarkSize.Text = "透かしサイズ（長辺比）：18%"
        '
        'trkWatermarkSize
        '
        Me.trkWatermarkSize.Name = "trkWatermarkSize"
        Me.trkWatermarkSize.Properties.Maximum = 50
        Me.trkWatermarkSize.Properties.Minimum = 5
        Me.trkWatermarkSize.Properties.TickFrequency = 5
        Me.trkWatermarkSize.Value = 18
        '
        'lblWatermarkMargin
        '
        Me.lblWatermarkMargin.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblWatermarkMargin.Name = "lblWatermarkMargin"
        Me.lblWatermarkMargin.Text = "端からの余白（短辺比）：3%"
        '
        'trkWatermarkMargin
        '
        Me.trkWatermarkMargin.Name = "trkWatermarkMargin"
        Me.trkWatermarkMargin.Properties.Maximum = 15
        Me.trkWatermarkMargin.Properties.Minimum = 1
        Me.trkWatermarkMargin.Properties.TickFrequency = 2
        Me.trkWatermarkMargin.Value = 3
        '
        'emptyPrivacy
        '
        Me.emptyPrivacy.AllowHotTrack = False
        Me.emptyPrivacy.Name = "emptyPrivacy"
        '
        'lciChkStripExif
        '
        Me.lciChkStripExif.Control = Me.chkStripExif
        Me.lciChkStripExif.Name = "lciChkStripExif"
        Me.lciChkStripExif.TextVisible = False
        '
        'lciWatermarkMode
        '
        Me.lciWatermarkMode.Control = Me.cboWatermarkMode
        Me.lciWatermarkMode.Name = "lciWatermarkMode"
        Me.lciWatermarkMode.Text = "透かし種別"
        '
        'lciWatermarkText
        '
        Me.lciWatermarkText.Control = Me.txtWatermarkText
        Me.lciWatermarkText.Name = "lciWatermarkText"
        Me.lciWatermarkText.Text = "透かし文字"
        '
        'lciWatermarkTextStyle
        '
        Me.lciWatermarkTextStyle.Control = Me.tblWatermarkTextStyle
        Me.lciWatermarkTextStyle.Name = "lciWatermarkTextStyle"
        Me.lciWatermarkTextStyle.TextVisible = False
        '
        'lciLogoPicker
        '
        Me.lciLogoPicker.Control = Me.tblLogoPicker
        Me.lciLogoPicker.Name = "lciLogoPicker"
        Me.lciLogoPicker.Text = "透過PNGロゴ"
        '
        'lciWatermarkPosition
        '
        Me.lciWatermarkPosition.Control = Me.cboWatermarkPosition
        Me.lciWatermarkPosition.Name = "lciWatermarkPosition"
        Me.lciWatermarkPosition.Text = "配置位置（9方向）"
        '
        'lciLblWatermarkOpacity
        '
        Me.lciLblWatermarkOpacity.Control = Me.lblWatermarkOpacity
        Me.lciLblWatermarkOpacity.Name = "lciLblWatermarkOpacity"
        Me.lciLblWatermarkOpacity.TextVisible = False
        '
        'lciTrkWatermarkOpacity
        '
        Me.lciTrkWatermarkOpacity.Control = Me.trkWatermarkOpacity
        Me.lciTrkWatermarkOpacity.Name = "lciTrkWatermarkOpacity"
        Me.lciTrkWatermarkOpacity.TextVisible = False
        '
        'lciLblWatermarkSize
        '
        Me.lciLblWatermarkSize.Control = Me.lblWatermarkSize
        Me.lciLblWatermarkSize.Name = "lciLblWatermarkSize"
        Me.lciLblWatermarkSize.TextVisible = False
        '
        'lciTrkWatermarkSize
        '
        Me.lciTrkWatermarkSize.Control = Me.trkWatermarkSize
        Me.lciTrkWatermarkSize.Name = "lciTrkWatermarkSize"
        Me.lciTrkWatermarkSize.TextVisible = False
        '
        'lciLblWatermarkMargin
        '
        Me.lciLblWatermarkMargin.Control = Me.lblWatermarkMargin
        Me.lciLblWatermarkMargin.Name = "lciLblWatermarkMargin"
        Me.lciLblWatermarkMargin.TextVisible = False
        '
        'lciTrkWatermarkMargin
        '
        Me.lciTrkWatermarkMargin.Control = Me.trkWatermarkMargin
        Me.lciTrkWatermarkMargin.Name = "lciTrkWatermarkMargin"
        Me.lciTrkWatermarkMargin.TextVisible = False
        '
        'lcOutput
        '
        Me.lcOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcOutput.Name = "lcOutput"
        Me.lcOutput.Root = Me.rootOutput
        Me.lcOutput.ToolTipController = Me.toolTipControllerSettings
        Me.lcOutput.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkEnableResize, Me.tblResizeDetail, Me.cboOutputFormat, Me.lblQuality, Me.trkQuality, Me.chkEnableSeoRename, Me.txtRenamePrefix, Me.tblRenameDetail, Me.lblRenameSample, Me.cboOutputFolderMode, Me.txtSubFolderName, Me.tblCustomOutput, Me.chkIncludeSubfolders})
        '
        'rootOutput
        '
        Me.rootOutput.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.rootOutput.GroupBordersVisible = False
        Me.rootOutput.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.grpOutputQuality, Me.grpSeoRename, Me.grpDestination, Me.emptyOutput})
        Me.rootOutput.Name = "rootOutput"
        Me.rootOutput.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 10, 10)
        Me.rootOutput.TextVisible = False
        '
        'grpOutputQuality
        '
        Me.grpOutputQuality.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpOutputQuality.AppearanceGroup.Options.UseFont = True
        Me.grpOutputQuality.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciChkEnableResize, Me.lciResizeDetail, Me.lciOutputFormat, Me.lciLblQuality, Me.lciTrkQuality})
        Me.grpOutputQuality.Name = "grpOutputQuality"
        Me.grpOutputQuality.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 3, 3)
        Me.grpOutputQuality.Text = "リサイズ・書き出し画質"
        '
        'chkEnableResize
        '
        Me.chkEnableResize.Checked = True
        Me.chkEnableResize.Name = "chkEnableResize"
        Me.chkEnableResize.Properties.Caption = "長辺の最大サイズを指定してリサイズ"
        '
        'tblResizeDetail
        '
        Me.tblResizeDetail.AutoSize = True
        Me.tblResizeDetail.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblResizeDetail.BackColor = System.Drawing.Color.Transparent
        Me.tblResizeDetail.ColumnCount = 3
        Me.tblResizeDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblResizeDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblResizeDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblResizeDetail.Controls.Add(Me.spnMaxLongEdge, 0, 0)
        Me.tblResizeDetail.Controls.Add(Me.lblPxUnit, 1, 0)
        Me.tblResizeDetail.Controls.Add(Me.chkPreventUpscale, 2, 0)
        Me.tblResizeDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.tblResizeDetail.Name = "tblResizeDetail"
        Me.tblResizeDetail.RowCount = 1
        Me.tblResizeDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'spnMaxLongEdge
        '
        Me.spnMaxLongEdge.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.spnMaxLongEdge.EditValue = New Decimal(New Integer() {1200, 0, 0, 0})
        Me.spnMaxLongEdge.Margin = New System.Windows.Forms.Padding(0, 1, 4, 1)
        Me.spnMaxLongEdge.MinimumSize = New System.Drawing.Size(92, 0)
        Me.spnMaxLongEdge.Name = "spnMaxLongEdge"
        Me.spnMaxLongEdge.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.spnMaxLongEdge.Properties.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnMaxLongEdge.Properties.IsFloatValue = False
        Me.spnMaxLongEdge.Properties.MaxValue = New Decimal(New Integer() {8000, 0, 0, 0})
        Me.spnMaxLongEdge.Properties.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnMaxLongEdge.Size = New System.Drawing.Size(96, 22)
        '
        'lblPxUnit
        '
        Me.lblPxUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPxUnit.Margin = New System.Windows.Forms.Padding(0, 3, 14, 3)
        Me.lblPxUnit.Name = "lblPxUnit"
        Me.lblPxUnit.Text = "px"
        '
        'chkPreventUpscale
        '
        Me.chkPreventUpscale.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkPreventUpscale.Checked = True
        Me.chkPreventUpscale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPreventUpscale.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.chkPreventUpscale.Name = "chkPreventUpscale"
        Me.chkPreventUpscale.Properties.AutoWidth = True
        Me.chkPreventUpscale.Properties.Caption = "元画像が指定サイズ以下なら拡大しない"
        '
        'cboOutputFormat
        '
        Me.cboOutputFormat.Name = "cboOutputFormat"
        Me.cboOutputFormat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOutputFormat.Properties.Items.AddRange(New Object() {"WebP（推奨・軽量高画質）", "JPEG（汎用フォーマット）", "PNG（無劣化・透過維持）"})
        Me.cboOutputFormat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboOutputFormat.SelectedIndex = 0
        '
        'lblQuality
        '
        Me.lblQuality.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Text = "書き出し画質：82（推奨 78〜86）"
        '
        'trkQuality
        '
        Me.trkQuality.Name = "trkQuality"
        Me.trkQuality.Properties.Maximum = 100
        Me.trkQuality.Properties.Minimum = 10
        Me.trkQuality.Properties.TickFrequency = 10
        Me.trkQuality.Value = 82
        '
        'grpSeoRename
        '
        Me.grpSeoRename.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpSeoRename.AppearanceGroup.Options.UseFont = True
        Me.grpSeoRename.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciChkEnableSeoRename, Me.lciRenamePrefix, Me.lciRenameDetail, Me.lciRenameSample})
        Me.grpSeoRename.Name = "grpSeoRename"
        Me.grpSeoRename.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 3, 3)
        Me.grpSeoRename.Text = "SEO連番リネーム"
        '
        'chkEnableSeoRename
        '
        Me.chkEnableSeoRename.Checked = True
        Me.chkEnableSeoRename.Name = "chkEnableSeoRename"
        Me.chkEnableSeoRename.Properties.Caption = "SEO連番リネームを有効にする"
        '
        'txtRenamePrefix
        '
        Me.txtRenamePrefix.EditValue = "hp-photo"
        Me.txtRenamePrefix.Name = "txtRenamePrefix"
        Me.txtRenamePrefix.Properties.NullValuePrompt = "例：cafe-lunch"
        '
        'tblRenameDetail
        '
        Me.tblRenameDetail.AutoSize = True
        Me.tblRenameDetail.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRenameDetail.BackColor = System.Drawing.Color.Transparent
        Me.tblRenameDetail.ColumnCount = 6
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblRenameDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRenameDetail.Controls.Add(Me.lblSepCap, 0, 0)
        Me.tblRenameDetail.Controls.Add(Me.cboRenameSeparator, 1, 0)
        Me.tblRenameDetail.Controls.Add(Me.lblDigitsCap, 2, 0)
        Me.tblRenameDetail.Controls.Add(Me.spnRenameDigits, 3, 0)
        Me.tblRenameDetail.Controls.Add(Me.lblStartCap, 4, 0)
        Me.tblRenameDetail.Controls.Add(Me.spnRenameStart, 5, 0)
        Me.tblRenameDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRenameDetail.Name = "tblRenameDetail"
        Me.tblRenameDetail.RowCount = 1
        Me.tblRenameDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblSepCap
        '
        Me.lblSepCap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSepCap.Margin = New System.Windows.Forms.Padding(0, 3, 4, 3)
        Me.lblSepCap.Name = "lblSepCap"
        Me.lblSepCap.Text = "区切り："
        '
        'cboRenameSeparator
        '
        Me.cboRenameSeparator.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboRenameSeparator.Margin = New System.Windows.Forms.Padding(0, 1, 12, 1)
        Me.cboRenameSeparator.MinimumSize = New System.Drawing.Size(56, 0)
        Me.cboRenameSeparator.Name = "cboRenameSeparator"
        Me.cboRenameSeparator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboRenameSeparator.Properties.Items.AddRange(New Object() {"-", "_"})
        Me.cboRenameSeparator.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboRenameSeparator.SelectedIndex = 0
        Me.cboRenameSeparator.Size = New System.Drawing.Size(58, 22)
        '
        'lblDigitsCap
        '
        Me.lblDigitsCap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDigitsCap.Margin = New System.Windows.Forms.Padding(0, 3, 4, 3)
        Me.lblDigitsCap.Name = "lblDigitsCap"
        Me.lblDigitsCap.Text = "連番桁数："
        '
        'spnRenameDigits
        '
        Me.spnRenameDigits.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.spnRenameDigits.EditValue = New Decimal(New Integer() {2, 0, 0, 0})
        Me.spnRenameDigits.Margin = New System.Windows.Forms.Padding(0, 1, 12, 1)
        Me.spnRenameDigits.MinimumSize = New System.Drawing.Size(60, 0)
        Me.spnRenameDigits.Name = "spnRenameDigits"
        Me.spnRenameDigits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.spnRenameDigits.Properties.IsFloatValue = False
        Me.spnRenameDigits.Properties.MaxValue = New Decimal(New Integer() {4, 0, 0, 0})
        Me.spnRenameDigits.Properties.MinValue = New Decimal(New Integer() {2, 0, 0, 0})
        Me.spnRenameDigits.Size = New System.Drawing.Size(62, 22)
        '
        'lblStartCap
        '
        Me.lblStartCap.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblStartCap.Margin = New System.Windows.Forms.Padding(0, 3, 4, 3)
        Me.lblStartCap.Name = "lblStartCap"
        Me.lblStartCap.Text = "開始番号："
        '
        'spnRenameStart
        '
        Me.spnRenameStart.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.spnRenameStart.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnRenameStart.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.spnRenameStart.MinimumSize = New System.Drawing.Size(76, 0)
        Me.spnRenameStart.Name = "spnRenameStart"
        Me.spnRenameStart.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.spnRenameStart.Properties.IsFloatValue = False
        Me.spnRenameStart.Properties.MaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.spnRenameStart.Properties.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spnRenameStart.Size = New System.Drawing.Size(80, 22)
        '
        'lblRenameSample
        '
        Me.lblRenameSample.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!, System.Drawing.FontStyle.Bold)
        Me.lblRenameSample.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblRenameSample.Appearance.Options.UseFont = True
        Me.lblRenameSample.Appearance.Options.UseForeColor = True
        Me.lblRenameSample.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblRenameSample.Name = "lblRenameSample"
        Me.lblRenameSample.Text = "例: hp-photo-01.webp, hp-photo-02.webp ..."
        '
        'grpDestination
        '
        Me.grpDestination.AppearanceGroup.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.grpDestination.AppearanceGroup.Options.UseFont = True
        Me.grpDestination.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciOutputFolderMode, Me.lciSubFolderName, Me.lciCustomOutput, Me.lciChkIncludeSubfolders})
        Me.grpDestination.Name = "grpDestination"
        Me.grpDestination.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 3, 3)
        Me.grpDestination.Text = "保存先・フォルダ投入設定"
        '
        'cboOutputFolderMode
        '
        Me.cboOutputFolderMode.Name = "cboOutputFolderMode"
        Me.cboOutputFolderMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOutputFolderMode.Properties.Items.AddRange(New Object() {"元フォルダ配下のサブフォルダへ出力", "指定フォルダへ出力"})
        Me.cboOutputFolderMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboOutputFolderMode.SelectedIndex = 0
        '
        'txtSubFolderName
        '
        Me.txtSubFolderName.EditValue = "web_optimized"
        Me.txtSubFolderName.Name = "txtSubFolderName"
        Me.txtSubFolderName.Properties.NullValuePrompt = "web_optimized"
        '
        'tblCustomOutput
        '
        Me.tblCustomOutput.AutoSize = True
        Me.tblCustomOutput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblCustomOutput.BackColor = System.Drawing.Color.Transparent
        Me.tblCustomOutput.ColumnCount = 2
        Me.tblCustomOutput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCustomOutput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblCustomOutput.Controls.Add(Me.txtCustomOutputFolder, 0, 0)
        Me.tblCustomOutput.Controls.Add(Me.btnBrowseOutputFolder, 1, 0)
        Me.tblCustomOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.tblCustomOutput.Name = "tblCustomOutput"
        Me.tblCustomOutput.RowCount = 1
        Me.tblCustomOutput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'txtCustomOutputFolder
        '
        Me.txtCustomOutputFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCustomOutputFolder.Margin = New System.Windows.Forms.Padding(0, 1, 6, 1)
        Me.txtCustomOutputFolder.Name = "txtCustomOutputFolder"
        Me.txtCustomOutputFolder.Properties.NullValuePrompt = "出力先フォルダを選択..."
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.AutoSize = True
        Me.btnBrowseOutputFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBrowseOutputFolder.MinimumSize = New System.Drawing.Size(96, 26)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.btnBrowseOutputFolder.Text = "参照..."
        '
        'chkIncludeSubfolders
        '
        Me.chkIncludeSubfolders.Checked = True
        Me.chkIncludeSubfolders.Name = "chkIncludeSubfolders"
        Me.chkIncludeSubfolders.Properties.Caption = "フォルダ投入時にサブフォルダ内の画像も含める"
        '
        'emptyOutput
        '
        Me.emptyOutput.AllowHotTrack = False
        Me.emptyOutput.Name = "emptyOutput"
        '
        'lciChkEnableResize
        '
        Me.lciChkEnableResize.Control = Me.chkEnableResize
        Me.lciChkEnableResize.Name = "lciChkEnableResize"
        Me.lciChkEnableResize.TextVisible = False
        '
        'lciResizeDetail
        '
        Me.lciResizeDetail.Control = Me.tblResizeDetail
        Me.lciResizeDetail.Name = "lciResizeDetail"
        Me.lciResizeDetail.Text = "長辺最大"
        '
        'lciOutputFormat
        '
        Me.lciOutputFormat.Control = Me.cboOutputFormat
        Me.lciOutputFormat.Name = "lciOutputFormat"
        Me.lciOutputFormat.Text = "出力形式"
        '
        'lciLblQuality
        '
        Me.lciLblQuality.Control = Me.lblQuality
        Me.lciLblQuality.Name = "lciLblQuality"
        Me.lciLblQuality.TextVisible = False
        '
        'lciTrkQuality
        '
        Me.lciTrkQuality.Control = Me.trkQuality
        Me.lciTrkQuality.Name = "lciTrkQuality"
        Me.lciTrkQuality.TextVisible = False
        '
        'lciChkEnableSeoRename
        '
        Me.lciChkEnableSeoRename.Control = Me.chkEnableSeoRename
        Me.lciChkEnableSeoRename.Name = "lciChkEnableSeoRename"
        Me.lciChkEnableSeoRename.TextVisible = False
        '
        'lciRenamePrefix
        '
        Me.lciRenamePrefix.Control = Me.txtRenamePrefix
        Me.lciRenamePrefix.Name = "lciRenamePrefix"
        Me.lciRenamePrefix.Text = "接頭辞"
        '
        'lciRenameDetail
        '
        Me.lciRenameDetail.Control = Me.tblRenameDetail
        Me.lciRenameDetail.Name = "lciRenameDetail"
        Me.lciRenameDetail.TextVisible = False
        '
        'lciRenameSample
        '
        Me.lciRenameSample.Control = Me.lblRenameSample
        Me.lciRenameSample.Name = "lciRenameSample"
        Me.lciRenameSample.TextVisible = False
        '
        'lciOutputFolderMode
        '
        Me.lciOutputFolderMode.Control = Me.cboOutputFolderMode
        Me.lciOutputFolderMode.Name = "lciOutputFolderMode"
        Me.lciOutputFolderMode.Text = "出力先"
        '
        'lciSubFolderName
        '
        Me.lciSubFolderName.Control = Me.txtSubFolderName
        Me.lciSubFolderName.Name = "lciSubFolderName"
        Me.lciSubFolderName.Text = "サブフォルダ名"
        '
        'lciCustomOutput
        '
        Me.lciCustomOutput.Control = Me.tblCustomOutput
        Me.lciCustomOutput.Name = "lciCustomOutput"
        Me.lciCustomOutput.Text = "保存先フォルダ"
        '
        'lciChkIncludeSubfolders
        '
        Me.lciChkIncludeSubfolders.Control = Me.chkIncludeSubfolders
        Me.lciChkIncludeSubfolders.Name = "lciChkIncludeSubfolders"
        Me.lciChkIncludeSubfolders.TextVisible = False
        '
        'pnlFooter
        '
        Me.pnlFooter.AutoSize = True
        Me.pnlFooter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFooter.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlFooter.Controls.Add(Me.tblFooter)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        '
        'tblFooter
        '
        Me.tblFooter.AutoSize = True
        Me.tblFooter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblFooter.BackColor = System.Drawing.Color.Transparent
        Me.tblFooter.ColumnCount = 5
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblFooter.Controls.Add(Me.btnImportJson, 0, 0)
        Me.tblFooter.Controls.Add(Me.btnExportJson, 1, 0)
        Me.tblFooter.Controls.Add(Me.btnOk, 3, 0)
        Me.tblFooter.Controls.Add(Me.btnCancel, 4, 0)
        Me.tblFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tblFooter.Name = "tblFooter"
        Me.tblFooter.RowCount = 1
        Me.tblFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'btnImportJson
        '
        Me.btnImportJson.AutoSize = True
        Me.btnImportJson.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnImportJson.MinimumSize = New System.Drawing.Size(128, 32)
        Me.btnImportJson.Name = "btnImportJson"
        Me.btnImportJson.Padding = New System.Windows.Forms.Padding(10, 2, 10, 2)
        Me.btnImportJson.Text = "設定読込..."
        '
        'btnExportJson
        '
        Me.btnExportJson.AutoSize = True
        Me.btnExportJson.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExportJson.MinimumSize = New System.Drawing.Size(128, 32)
        Me.btnExportJson.Name = "btnExportJson"
        Me.btnExportJson.Padding = New System.Windows.Forms.Padding(10, 2, 10, 2)
        Me.btnExportJson.Text = "設定書出..."
        '
        'btnOk
        '
        Me.btnOk.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.btnOk.Appearance.Options.UseFont = True
        Me.btnOk.AutoSize = True
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnOk.MinimumSize = New System.Drawing.Size(104, 32)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Padding = New System.Windows.Forms.Padding(14, 2, 14, 2)
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(112, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(12, 2, 12, 2)
        Me.btnCancel.Text = "キャンセル"
        '
        'SettingsDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(630, 576)
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "詳細設定"
        CType(Me.tabSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSettings.ResumeLayout(False)
        Me.tabRetouch.ResumeLayout(False)
        Me.tabPrivacyWatermark.ResumeLayout(False)
        Me.tabOutputRename.ResumeLayout(False)
        CType(Me.lcRetouch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcRetouch.ResumeLayout(False)
        CType(Me.rootRetouch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpColorTune, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBrightness.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkContrast.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkSaturation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWarmth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWarmth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpShadowSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShadowHighlight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkShadowIntensity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkShadowIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSharpen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkSharpenIntensity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkSharpenIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptyRetouch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRetouchNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblWarmth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkWarmth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkShadowHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblShadowIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkShadowIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblSharpenIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkSharpenIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcPrivacy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcPrivacy.ResumeLayout(False)
        CType(Me.rootPrivacy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpPrivacy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkStripExif.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpWatermarkDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboWatermarkMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWatermarkText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblWatermarkTextStyle.ResumeLayout(False)
        Me.tblWatermarkTextStyle.PerformLayout()
        CType(Me.colorWatermarkText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWatermarkOutline.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblLogoPicker.ResumeLayout(False)
        Me.tblLogoPicker.PerformLayout()
        CType(Me.txtWatermarkLogoPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboWatermarkPosition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkOpacity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkMargin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWatermarkMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptyPrivacy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkStripExif, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWatermarkMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWatermarkText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWatermarkTextStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLogoPicker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWatermarkPosition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblWatermarkOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkWatermarkOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblWatermarkSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkWatermarkSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblWatermarkMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkWatermarkMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcOutput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcOutput.ResumeLayout(False)
        CType(Me.rootOutput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpOutputQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableResize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblResizeDetail.ResumeLayout(False)
        Me.tblResizeDetail.PerformLayout()
        CType(Me.spnMaxLongEdge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPreventUpscale.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOutputFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSeoRename, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableSeoRename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRenamePrefix.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblRenameDetail.ResumeLayout(False)
        Me.tblRenameDetail.PerformLayout()
        CType(Me.cboRenameSeparator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnRenameDigits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnRenameStart.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDestination, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOutputFolderMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubFolderName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblCustomOutput.ResumeLayout(False)
        Me.tblCustomOutput.PerformLayout()
        CType(Me.txtCustomOutputFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIncludeSubfolders.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptyOutput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkEnableResize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciResizeDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOutputFormat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLblQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrkQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkEnableSeoRename, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRenamePrefix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRenameDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRenameSample, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOutputFolderMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSubFolderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCustomOutput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciChkIncludeSubfolders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblFooter.ResumeLayout(False)
        Me.tblFooter.PerformLayout()
        CType(Me.pnlFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlFooter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
