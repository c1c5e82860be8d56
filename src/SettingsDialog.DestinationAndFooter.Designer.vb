Partial Class SettingsDialog
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents txtSubFolderName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents tblCustomOutput As TableLayoutPanel
    Friend WithEvents txtCustomOutputFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnBrowseOutputFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkIncludeSubfolders As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents emptyOutput As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lciChkEnableResize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciResizeDetail As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOutputFormat As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLblQuality As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrkQuality As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciChkEnableSeoRename As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRenamePrefix As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRenameDetail As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRenameSample As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOutputFolderMode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSubFolderName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCustomOutput As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciChkIncludeSubfolders As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlFooter As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblFooter As TableLayoutPanel
    Friend WithEvents btnImportJson As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExportJson As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
End Class
