' Adds images to the batch queue and renders before/after previews for the focused queue row. The
' folder dialog feeds AddPathsToQueueAsync, which loads items through the batch service, drops
' duplicates, recomputes planned file names and refreshes the grid. When the queue was empty
' before the add, it also focuses row 0 and schedules a preview. The debounce timer's tick calls
' RenderSelectedPreviewAsync, which cancels any earlier preview, builds a 960px preview and hands
' its bitmaps to the picture boxes. Both paths first read the front UI into _currentPreset, so
' loading and preview use the current settings.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class MainForm
    Inherits XtraForm

    ''' <summary>
    ''' Does nothing while a batch runs. The picker starts at whatever folder ResolveExistingFolder
    ''' returns from the two remembered paths; an empty result leaves the dialog's default.
    ''' </summary>
    Private Async Function AddFolderDialogAsync() As Task
        If _isBatchRunning Then
            Return
        End If
        Using dialog As New FolderBrowserDialog()
            dialog.Description = "画像が入っているフォルダを選択してください"
            dialog.ShowNewFolderButton = False
            Dim initialFolder As String = AppSettingsService.ResolveExistingFolder(_appSettings.LastAddFolderPath, _appSettings.LastAddFilesFolder)
            If Not String.IsNullOrEmpty(initialFolder) Then
                dialog.SelectedPath = initialFolder
            End If
            If dialog.ShowDialog(Me) <> DialogResult.OK OrElse String.IsNullOrWhiteSpace(dialog.SelectedPath) Then
                Return
            End If
            _appSettings.LastAddFolderPath = dialog.SelectedPath
            ' The choice is saved before loading, so the folder is remembered even if the load
            ' later fails or is cancelled.
            AppSettingsService.Save(_appSettings)
            ' Add the folder itself as a queue item
            Await AddPathsToQueueAsync(New String() {dialog.SelectedPath})
        End Using
    End Function

    Private Async Function AddPathsToQueueAsync(paths As IEnumerable(Of String)) As Task
        ' The source is created once and then reused, so every load shares one token and
        ' cancelling it stops all pending loads.
        If _loadCts Is Nothing Then
            _loadCts = New CancellationTokenSource()
        End If
        Dim token As CancellationToken = _loadCts.Token
        ReadFrontUiIntoPreset(_currentPreset)
        ' This snapshot is only a pre-load filter; loads can overlap across the await, so the
        ' queue is checked again after loading.
        Dim existingSourcePaths As List(Of String) = _queueItems.Select(Function(x) x.SourcePath).ToList()
        Dim includeSubfolders As Boolean = _currentPreset.IncludeSubfoldersOnDrop
        ' Calculate expected subfolder name for filtering
        Dim skipSubFolderName As String = FileRenameService.SanitizeFileNameSegment(_currentPreset.SubFolderName, "web_optimized")
        ' The custom folder is passed only in CustomFolder mode; otherwise an empty string goes to
        ' the loader along with the sanitized subfolder name.
        Dim targetOutputFolder As String = If(_currentPreset.OutputFolderMode = OutputFolderMode.CustomFolder, _currentPreset.CustomOutputFolder, String.Empty)

        SetStatusMessage("投入画像を読み込んでいます...")
        ' Incremented before the await and decremented in Finally, so overlapping loads keep the
        ' wait cursor until the last one ends.
        _activeLoadCount += 1
        Me.Cursor = Cursors.WaitCursor
        UpdateActionEnableStates()

        Try
            Dim report As ImageBatchService.PhotoLoadReport = Await _batchService.LoadPhotoItemsWithReportAsync(paths, existingSourcePaths, includeSubfolders, token, skipSubFolderName, targetOutputFolder)

            ' Final dedup: skip items whose SourcePath already exists in the queue.
            ' This covers concurrent loads that both passed the pre-load filter,
            ' and items that became duplicate during the load (e.g. same file via different paths).
            Dim postLoadSourcePaths As New HashSet(Of String)(_queueItems.Select(Function(x) x.SourcePath), StringComparer.OrdinalIgnoreCase)
            ' HashSet.Add returns False for a path already present (ignoring case), so only the
            ' first occurrence survives. For example, if the queue holds C:\a.jpg and the report
            ' has c:\A.JPG and C:\b.jpg, only b.jpg is kept. ToList runs the filter exactly once.
            Dim newItems As List(Of PhotoQueueItem) = report.AddedItems.Where(Function(x) postLoadSourcePaths.Add(x.SourcePath)).ToList()

            ' With nothing new, up to five warnings are appended and the icon becomes a warning if
            ' any exist. The early Return still runs Finally.
            If newItems.Count = 0 Then
                ' No actually-new items were found. Show a summary.
                Dim hintMessage As String = "新たに追加できる対応画像（JPG / PNG / WebP / BMP）が見つかりませんでした。（すでに登録済みのファイルは自動除外されます）"
                If report.Warnings.Count > 0 Then
                    hintMessage &= Environment.NewLine & Environment.NewLine & "【読み込み時の注意】" & Environment.NewLine & String.Join(Environment.NewLine, report.Warnings.Take(5))
                End If
                XtraMessageBox.Show(Me, hintMessage, "画像追加", MessageBoxButtons.OK, If(report.Warnings.Count > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
                SetStatusMessage("準備完了：写真を右側へドロップするか「画像追加」から選択してください。")
                Return
            End If

            ' Captured before adding, because the first-add selection logic below depends on the
            ' queue having been empty.
            Dim wasEmptyBeforeAdd As Boolean = _queueItems.Count = 0
            For Each item As PhotoQueueItem In newItems
                _queueItems.Add(item)
            Next
            ReadFrontUiIntoPreset(_currentPreset)
            ' Planned names are recomputed for the whole queue, not just the new items, using the
            ' preset re-read just above.
            _batchService.UpdatePlannedFileNames(_queueItems, _currentPreset)
            viewQueue.RefreshData()
            UpdateQueueSummaryLabel()
            UpdateActionEnableStates()
            ' Counts GPS photos across the whole queue. Adding 3 photos to a queue that already
            ' holds 2 GPS photos reports 3 added with GPS detected on 2.
            Dim gpsCount As Integer = _queueItems.Where(Function(x) x.HasGpsMetadata).Count()
            If gpsCount > 0 Then
                SetStatusMessage($"{newItems.Count} 枚追加（GPS位置情報を {gpsCount} 枚検出 — 書き出し時に安全削除）")
            Else
                SetStatusMessage($"{newItems.Count} 枚の画像を追加しました。「一括仕上げを実行」を押してください。")
            End If

            ' Only show warnings when folders/files were inaccessible — not on every add
            If report.Warnings.Count > 0 Then
                XtraMessageBox.Show(Me, "一部のフォルダまたはファイルにアクセスできませんでした（権限不足・オフライン・未接続等）：" & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, report.Warnings.Take(5)), "一部読み込みスキップ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Only a previously empty queue gets auto-selection and a preview; an existing
            ' selection is left alone.
            If wasEmptyBeforeAdd AndAlso _queueItems.Count > 0 Then
                viewQueue.FocusedRowHandle = 0
                viewQueue.SelectRow(0)
                UpdateActionEnableStates()
                SchedulePreviewUpdate()
            End If
        Catch ex As OperationCanceledException
            ' Suppressed intentionally
        Catch ex As Exception
            Dim info As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, String.Empty, "画像の読み込み")
            XtraMessageBox.Show(Me, info.DetailedMessage, "読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _activeLoadCount -= 1
            ' Clamped at zero, and the cursor is restored only when no other load is still active.
            If _activeLoadCount <= 0 Then
                _activeLoadCount = 0
                Me.Cursor = Cursors.Default
            End If
            UpdateActionEnableStates()
        End Try
    End Function

    Private Async Sub PreviewDebounceTimer_Tick(sender As Object, e As EventArgs)
        ' Stopping first makes each debounce period produce a single render.
        _previewDebounceTimer.Stop()
        Await RenderSelectedPreviewAsync()
    End Sub

    ''' <summary>
    ''' Reads the focused row and, for a usable path, fills both picture boxes and captions. If the
    ''' file is missing or generation fails, it resets the display with a reason instead.
    ''' </summary>
    Private Async Function RenderSelectedPreviewAsync() As Task
        Dim item As PhotoQueueItem = TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.SourcePath) Then Return

        ' Cancel + dispose old preview CTS
        CancelAndDisposeCts(_previewCts)

        ' Check file existence before scheduling
        If Not File.Exists(item.SourcePath) Then
            ' The message depends on whether the path is a UNC/network path.
            Dim message As String = If(ErrorMessageHelper.IsUncOrNetworkPath(item.SourcePath), "プレビュー不可：ネットワーク未接続またはオフラインのため参照できません", "プレビュー不可：元ファイルが見つかりません（移動・削除された可能性があります）")
            ResetPreviewDisplay(message)
            Return
        End If

        ' Stored in the field so the next call's CancelAndDisposeCts cancels this render.
        _previewCts = New CancellationTokenSource()
        Dim token As CancellationToken = _previewCts.Token

        ReadFrontUiIntoPreset(_currentPreset)
        lblPreviewStatus.Text = "プレビュー生成中：" & item.FileName

        Try
            ' Use 960px preview width
            Dim result As PreviewRenderResult = Await _batchService.GeneratePreviewAsync(item, _currentPreset, 960, token)

            ' A render that was superseded after finishing is discarded, and its bitmaps are
            ' disposed along with it.
            If token.IsCancellationRequested Then
                result.Dispose()
                Return
            End If

            ' Transfer ownership of GDI bitmaps from PreviewRenderResult to the PictureBox controls.
            ' Setting BeforeImage/AfterImage to Nothing prevents PreviewRenderResult.Dispose() from
            ' calling Dispose() on bitmaps that are now owned by the controls.
            Dim beforeBitmap As Bitmap = result.BeforeImage
            Dim afterBitmap As Bitmap = result.AfterImage
            result.BeforeImage = Nothing
            result.AfterImage = Nothing

            ReplacePictureImage(picBefore, beforeBitmap)
            ReplacePictureImage(picAfter, afterBitmap)

            Dim gpsExifLabel As String = If(result.HasGpsMetadata, " [GPS・EXIF有]", If(result.HasExifMetadata, " [EXIF有]", ""))
            lblBeforeCaption.Text = $"加工前（Before） {result.OriginalWidth}×{result.OriginalHeight} ｜ {PhotoQueueItem.FormatByteSize(result.OriginalBytes)}{gpsExifLabel}"

            ' A positive percent means the output is smaller: 25.0 shows "-25.0%", while -12.34
            ' shows "+12.3%".
            Dim reductionText As String = If(result.ReductionPercent >= 0, $"-{result.ReductionPercent:0.0}%", $"+{Math.Abs(result.ReductionPercent):0.0}%")
            Dim exifText As String = If(result.ExifWillBeStripped, " ｜ EXIF削除済", "")
            lblAfterCaption.Text = $"加工後（After・{result.OutputFormat.ToString.ToUpperInvariant}） {result.OutputWidth}×{result.OutputHeight} ｜ 推定 {PhotoQueueItem.FormatByteSize(result.EstimatedOutputBytes)}（{reductionText}）{exifText}"

            lblPreviewStatus.Text = $"プレビュー中：{item.FileName}"

            ' Dispose result wrapper (bitmaps are already transferred, so no double-free)
            result.Dispose()
        Catch ex As OperationCanceledException
            ' Suppressed intentionally
        Catch ex As Exception
            ' Errors from a cancelled render are ignored so they do not overwrite a newer preview.
            If token.IsCancellationRequested Then Return
            Dim info As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, item.SourcePath, "プレビュー生成")
            ResetPreviewDisplay("プレビュー失敗：" & info.ShortLabel)
        End Try
    End Function

End Class
