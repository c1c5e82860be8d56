' Main window of the batch photo tool. The constructor builds the controls, sets up a 140 ms
' preview debounce timer, binds the queue grid to an in-memory list and turns on drag and drop,
' all before UI events are allowed through. Load then restores saved settings, window bounds, DPI
' sizing, the preset catalog and the last session's preset, and leaves the splitter ratios for
' Shown to apply. _activeLoadCount is shared state that stops cursor changes from overriding the
' one shown while a load is running.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private Const OfficialSiteUrl As String = "https://studio-maker.example/"
    Private Const FreeSoftUpdateUrl As String = "https://studio-maker.example/freesoft/"
    Private Const OnlineManualUrl As String = "https://studio-maker.example/help/web-photo-batch.html"
    ''' <summary>
    ''' Left pane widths in logical units: the default of 244 lies between the minimum of 210 and
    ''' the maximum of 250.
    ''' </summary>
    Private Const LeftPaneLogicalWidth As Integer = 244
    Private Const LeftPaneLogicalMaxWidth As Integer = 250
    Private Const LeftPaneLogicalMinWidth As Integer = 210
    Private ReadOnly _batchService As New ImageBatchService()
    ''' <summary>
    ''' Bound as the grid's DataSource, so adding or removing items here updates the queue grid
    ''' directly.
    ''' </summary>
    Private ReadOnly _queueItems As New BindingList(Of PhotoQueueItem)()
    ''' <summary>
    ''' Restarting this timer on each change means only the last change within 140 ms reaches the
    ''' Tick handler.
    ''' </summary>
    Private ReadOnly _previewDebounceTimer As New Timer()
    Private _currentPreset As New BatchPreset()
    Private _appSettings As New AppUserSettings()
    Private _presetCatalog As New List(Of PresetStorageService.PresetCatalogEntry)()
    ''' <summary>
    ''' Starts True so events raised during construction can be told apart from user input; it is
    ''' cleared only as the constructor's last step.
    ''' </summary>
    Private _suppressUiEvents As Boolean = True
    Private _isBatchRunning As Boolean = False
    ''' <summary>
    ''' Batch, preview and load work each have their own cancellation source, so cancelling one kind
    ''' does not stop the others.
    ''' </summary>
    Private _batchCts As System.Threading.CancellationTokenSource = Nothing
    Private _previewCts As System.Threading.CancellationTokenSource = Nothing
    Private _loadCts As System.Threading.CancellationTokenSource = Nothing
    ''' <summary>
    ''' Number of loads in progress; the cursor handler changes the form cursor only while this is
    ''' zero or less.
    ''' </summary>
    Private _activeLoadCount As Integer = 0
    Private _lastOutputDirectory As String = String.Empty
    ''' <summary>
    ''' Set in Load and consumed once in Shown, so the splitter ratios are restored only once the
    ''' form is on screen.
    ''' </summary>
    Private _pendingSplitterRestore As Boolean = False
    ''' <summary>
    ''' Bold copy of the queue row font, made once here instead of on each use.
    ''' </summary>
    Private _gridBoldFont As Font = Nothing
    Private Const DefaultPreviewHint As String = "画像を投入して選択するとリアルタイム比較できます（右クリックで表示切替・保存可能）"

    Private components As System.ComponentModel.IContainer

    Friend WithEvents toolTipControllerMain As DevExpress.Utils.ToolTipController
    Friend WithEvents barAndDockingControllerMain As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents barManagerMain As DevExpress.XtraBars.BarManager
    Friend WithEvents barMainMenu As DevExpress.XtraBars.Bar
    Friend WithEvents barSourceToolbar As DevExpress.XtraBars.Bar
    Friend WithEvents barActionToolbar As DevExpress.XtraBars.Bar
    Friend WithEvents barStatusBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents repPresetCombo As DevExpress.XtraEditors.Repository.RepositoryItemComboBox

    Public Sub New()
        InitializeComponent()
        ArrangeLeftPanelLayout()
        AppIconHelper.ApplyToForm(Me)
        _previewDebounceTimer.Interval = 140
        AddHandler _previewDebounceTimer.Tick, AddressOf PreviewDebounceTimer_Tick

        ' Prepare BoldFont for UI Emphasis
        _gridBoldFont = New Font(viewQueue.Appearance.Row.Font, FontStyle.Bold)

        ' Binding happens before the drag and drop setup, so dropped files can go straight into
        ' the bound list.
        gridQueue.DataSource = _queueItems
        ConfigureSvgIcons()
        ConfigureAllTooltips()

        ' Apply unified drag & drop
        InitializeDragDropRecursive(Me)

        ' From here on, UI events count as user changes.
        _suppressUiEvents = False
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _appSettings = AppSettingsService.Load()
        RestoreWindowBoundsSafely(_appSettings)
        AdjustControlsForCurrentDpi()
        RefreshPresetCatalog(Nothing)

        ' The preset is applied after the settings and the preset catalog are loaded.
        Dim lastSession As BatchPreset = PresetStorageService.LoadLastSessionOrDefault()
        ApplyPresetToUi(lastSession)

        SyncPreviewModeUi(_appSettings.PreviewMode)
        ApplyPreviewViewMode(_appSettings.PreviewMode)
        ' Restoring is left to Shown so the ratios use the form's final size instead of its
        ' designer size.
        _pendingSplitterRestore = True
        UpdateQueueSummaryLabel()
        UpdateActionEnableStates()
    End Sub

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If _pendingSplitterRestore Then
            _pendingSplitterRestore = False
            RestoreSplitterRatiosSafely(_appSettings)
        End If
        ' Focus for keyboard shortcuts
        Me.ActiveControl = gridQueue
    End Sub

    Private Sub MainForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles MyBase.DpiChanged
        AdjustControlsForCurrentDpi()
    End Sub

    Private Sub splitMain_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitMain.SplitterMoved
        ' Checks the left pane width against its maximum after every user drag.
        EnforceLeftPaneMaxWidth()
    End Sub

    Private Sub barManagerMain_HighlightedLinkChanged(sender As Object, e As DevExpress.XtraBars.HighlightedLinkChangedEventArgs) Handles barManagerMain.HighlightedLinkChanged
        ' Hovering the credit item makes it look like a link by showing a hand cursor on the
        ' status bar.
        If e.Link IsNot Nothing AndAlso Object.ReferenceEquals(e.Link.Item, bbiDalrilinCredit) Then
            barDockControlBottom.Cursor = Cursors.Hand
            ' Only change the main cursor to Hand if no load is running
            If _activeLoadCount <= 0 Then Me.Cursor = Cursors.Hand
        Else
            barDockControlBottom.Cursor = Cursors.Default
            If _activeLoadCount <= 0 Then Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Status text colors for error, warning, success and running states.
    ''' </summary>
    Private Shared ReadOnly ColorStatusErrorFore As Color = Color.FromArgb(&HB9, &H1C, &H1C)
    Private Shared ReadOnly ColorStatusWarningFore As Color = Color.FromArgb(&HB4, &H53, &H09)
    Private Shared ReadOnly ColorStatusSuccessFore As Color = Color.FromArgb(&HF, &H76, &H6E)
    Private Shared ReadOnly ColorStatusRunningFore As Color = Color.FromArgb(37, 99, 235)

    ''' <summary>
    ''' Background colors for the error, warning and success states.
    ''' </summary>
    Private Shared ReadOnly ColorStatusErrorBack As Color = Color.FromArgb(&HFE, &HF2, &HF2)
    Private Shared ReadOnly ColorStatusWarningBack As Color = Color.FromArgb(&HFF, &HFB, &HEB)
    Private Shared ReadOnly ColorStatusSuccessBack As Color = Color.FromArgb(&HF0, &HFD, &HFA)

End Class
