' Dialog that edits one batch preset across three tabs: retouch and colour tuning, privacy and
' watermark, and output and rename. The constructor builds the controls, lays out the tabs and
' copies the preset's values into the controls, while the suppress flag is True. Load then resizes
' track bars, buttons and row panels and positions the form against its owner. Callers read the
' edited preset back through ResultPreset.
Imports DevExpress.XtraEditors
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SettingsDialog
    Inherits XtraForm

    ''' <summary>
    ''' The constructor always replaces this starting value, with either the clone of the caller's
    ''' preset or a fresh BatchPreset when none was passed.
    ''' </summary>
    Private _workingPreset As BatchPreset = New BatchPreset()
    ''' <summary>
    ''' The constructor substitutes a new AppUserSettings for Nothing, so this field is never
    ''' Nothing afterwards.
    ''' </summary>
    Private ReadOnly _appSettings As AppUserSettings
    ''' <summary>
    ''' Already True here, and the constructor sets it True again, so it stays True through
    ''' InitializeComponent and through ApplyPresetToControls filling the controls.
    ''' </summary>
    Private _suppressEvents As Boolean = True

    Private components As System.ComponentModel.IContainer

    ' DevExpress Tooltip Controller
    Friend WithEvents toolTipControllerSettings As DevExpress.Utils.ToolTipController

    ' ------------------------------------------------------------------
    ' Tab Control & Pages
    ' ------------------------------------------------------------------
    Friend WithEvents tabSettings As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabRetouch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabPrivacyWatermark As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabOutputRename As DevExpress.XtraTab.XtraTabPage

#Region "Content Containers"

    ' Retouch / Color Tune
    Friend WithEvents lcRetouch As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents rootRetouch As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpColorTune As DevExpress.XtraLayout.LayoutControlGroup

    ' Privacy & Watermark
    Friend WithEvents lcPrivacy As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents rootPrivacy As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpPrivacy As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpWatermarkDetail As DevExpress.XtraLayout.LayoutControlGroup

#End Region

#Region "Layout Items"

    Friend WithEvents emptyRetouch As DevExpress.XtraLayout.EmptySpaceItem
#End Region

#Region "Retouch Controls"


    Friend WithEvents lblRetouchNote As DevExpress.XtraEditors.LabelControl

    Friend WithEvents lblBrightness As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkBrightness As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents lblContrast As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkContrast As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents lblSaturation As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkSaturation As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents lblWarmth As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkWarmth As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents grpShadowSharpen As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents chkShadowHighlight As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents lblShadowIntensity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkShadowIntensity As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents chkSharpen As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents lblSharpenIntensity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkSharpenIntensity As DevExpress.XtraEditors.TrackBarControl

    Friend WithEvents lciRetouchNote As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblBrightness As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkBrightness As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblContrast As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkContrast As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblSaturation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkSaturation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblWarmth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkWarmth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciChkShadowHighlight As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblShadowIntensity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkShadowIntensity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciChkSharpen As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblSharpenIntensity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkSharpenIntensity As DevExpress.XtraLayout.LayoutControlItem

#End Region

#Region "Privacy Controls"
    Friend WithEvents chkStripExif As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents cboWatermarkMode As DevExpress.XtraEditors.ComboBoxEdit

#End Region

    ''' <summary>
    ''' Returns the same working instance on each read, so it reflects whatever edits the dialog has
    ''' made to it by then.
    ''' </summary>
    Public ReadOnly Property ResultPreset As BatchPreset
        Get
            Return _workingPreset
        End Get
    End Property


    ''' <summary>
    ''' A public flag that starts False and is not set by any code shown in this class.
    ''' </summary>
    Public Property CatalogChanged As Boolean = False

    ''' <summary>
    ''' Either argument may be Nothing; both have defaults, so construction never fails on missing
    ''' input.
    ''' </summary>
    Public Sub New(currentPreset As BatchPreset, appSettings As AppUserSettings)
        ' The dialog edits the object Clone returns, not the caller's currentPreset instance.
        _workingPreset = If(currentPreset IsNot Nothing, currentPreset.Clone(), New BatchPreset())
        _appSettings = If(appSettings, New AppUserSettings())
        _suppressEvents = True

        InitializeComponent()
        ' These run only after InitializeComponent, because each one works on the designer-created
        ' controls.
        AppIconHelper.ApplyToForm(Me)
        ArrangeTabLayouts()
        ConfigureIconsAndTooltips()
        ' Runs last, so the controls are already arranged and configured when the preset's values
        ' are loaded into them.
        ApplyPresetToControls(_workingPreset)
    End Sub

    ''' <summary>
    ''' The sizing steps run at Load, not in the constructor, and positioning comes after the
    ''' resizing.
    ''' </summary>
    Private Sub SettingsDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplyCompactTrackBarHeights()
        EnsureAllButtonsFitText()
        AdjustRowPanelHeights()
        ' Uses Owner, which the form reads only at Load time, after the size changes above.
        FormLocationHelper.ApplyChildFormLocation(Me, Owner)
    End Sub
End Class
