Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents repBatchProgress As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents mnuFile As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuPreset As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuProcess As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuView As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuHelp As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiAddFiles As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAddFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiOpenOutputFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiRemoveSelected As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiClearAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSelectAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSettings As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSettingsToolbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiPresetLabel As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents beiPreset As DevExpress.XtraBars.BarEditItem
    Friend WithEvents bbiSavePreset As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiImportPreset As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiExportPreset As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiStartBatch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiStartBatchToolbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCancelBatch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bciPreviewSideBySide As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciPreviewAfterOnly As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciPreviewBeforeOnly As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiRefreshPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiOnlineManual As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiOnlineManualToolbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCheckUpdates As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCheckUpdatesToolbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiOfficialSite As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiStatusHint As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents beiBatchProgress As DevExpress.XtraBars.BarEditItem
    Friend WithEvents bsiQueueCount As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents bbiDalrilinCredit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popupQueueMenu As DevExpress.XtraBars.PopupMenu

End Class
