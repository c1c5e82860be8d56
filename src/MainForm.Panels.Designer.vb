Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents popupPreviewMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bbiCtxPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxImageDetails As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxOpenSourceImage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxOpenOutputImage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxOpenSourceFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxOpenOutputFolderItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxCopySourcePath As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxCopyOutputPath As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCtxSavePreviewAfter As DevExpress.XtraBars.BarButtonItem

    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lcLeft As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents rootLeft As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpRetouch As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents chkBrightFood As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblBrightFoodIntensity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents trkBrightFoodIntensity As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents lciChkBrightFood As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblBrightFoodIntensity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkBrightFoodIntensity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grpWatermark As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents cboWatermarkMode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lciWatermarkMode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grpOutputBasic As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents cboOutputFormat As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboResizePreset As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lciOutputFormat As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciResizePreset As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents emptySpaceLeft As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents splitRight As System.Windows.Forms.SplitContainer

    Friend WithEvents pnlPreviewHeader As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblPreviewHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblPreviewTitles As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPreviewTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPreviewStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rgPreviewMode As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents tblPreviewSplit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlBeforeCard As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblBeforeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents picBefore As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pnlAfterCard As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblAfterCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents picAfter As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pnlQueueHeader As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblQueueHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblQueueTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQueueCount As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gridQueue As DevExpress.XtraGrid.GridControl
End Class
