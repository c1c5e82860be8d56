' Runs the photo queue as one batch and adds photos to that queue. Before a run it copies the UI
' values into the current preset, checks that the output folder is writable, confirms a missing
' logo and handles name clashes. It then clears old results, creates a new cancellation source and
' hands a snapshot of the queue to the batch service. A progress callback writes each result back
' to its row. Files come in by drag-drop or an open dialog, and the drag-drop and add-file paths
' stop while _isBatchRunning is set.
Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class MainForm
    Inherits XtraForm

    ''' <summary>
    ''' The menu button and the toolbar button both start the same run method.
    ''' </summary>
    Private Async Sub bbiStartBatch_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiStartBatch.ItemClick, bbiStartBatchToolbar.ItemClick
        Await StartBatchExecutionAsync()
    End Sub

    Private Async Function StartBatchExecutionAsync() As Task
        ' Exits without a message when a run is active, the queue is empty or the load count is
        ' above zero.
        If _isBatchRunning Then Exit Function
        If _queueItems.Count = 0 Then Exit Function
        If _activeLoadCount > 0 Then Exit Function

        '実行直前に現在のUI値を 'プリセット' へ反映する。
        '出力先が未指定・書き込み不可などの状態では処理を開始せず、
        '非専門家にも分かる言葉で注意を促す。
        ReadFrontUiIntoPreset(_currentPreset)
        ' Custom-folder mode checks only the configured folder. Other modes check only the folder
        ' resolved for the first queue item, so other items' folders are not checked here.
        If _currentPreset.OutputFolderMode = OutputFolderMode.CustomFolder Then
            If String.IsNullOrWhiteSpace(_currentPreset.CustomOutputFolder) Then
                XtraMessageBox.Show(Me, "出力先が「指定フォルダへ出力」になっています。右上の「詳細設定」から保存先フォルダを選択してください。", "出力先未指定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            ' A non-Nothing result means the folder failed the check, and the run stops before any
            ' row is reset.
            Dim preflightError As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.ValidateDirectoryWritable(_currentPreset.CustomOutputFolder)
            If preflightError IsNot Nothing Then
                XtraMessageBox.Show(Me, preflightError.DetailedMessage, "出力先フォルダエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
        Else
            '先頭の項目の出力先を解決し、書き込み可能かを確認する。
            Dim firstOutputDir As String = FileRenameService.ResolveOutputDirectory(_queueItems(0).SourcePath, _currentPreset)
            Dim preflightError As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.ValidateDirectoryWritable(firstOutputDir)
            If preflightError IsNot Nothing Then
                XtraMessageBox.Show(Me, preflightError.DetailedMessage & Environment.NewLine & Environment.NewLine & "ヒント：右上の「詳細設定」から出力先を「指定フォルダへ出力」に切り替え、書き込み可能なフォルダを選択してください。", "出力先フォルダエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
        End If

        '透過PNGロゴモードでロゴ未指定・ファイル消失の場合は黙って書き出さず、
        '続行するかどうかをユーザーに確認する。
        If _currentPreset.WatermarkMode = WatermarkMode.LogoImage Then
            ' OrElse skips File.Exists when the path is blank. Any answer other than Yes aborts,
            ' and Yes continues with the preset unchanged.
            Dim logoMissing As Boolean = String.IsNullOrWhiteSpace(_currentPreset.WatermarkLogoPath) OrElse Not System.IO.File.Exists(_currentPreset.WatermarkLogoPath)
            If logoMissing Then
                Dim logoChoice As DialogResult = XtraMessageBox.Show(Me, "指定された透過PNGロゴファイルが見つかりません（未設定・移動・削除の可能性があります）。透かしなしで続行しますか？" & Environment.NewLine & "※ロゴ画像の指定は右上の「詳細設定」＞「プライバシー・透かし」から行えます。", "ロゴ画像確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If logoChoice <> DialogResult.Yes Then Exit Function
            End If
        End If

        ' Stays True when no output file already exists. Only the clash dialog can set it to
        ' False.
        Dim overwrite As Boolean = True
        Dim existingFiles As List(Of String) = New List(Of String)
        Try
            existingFiles = ImageBatchService.FindExistingOutputFiles(_queueItems.ToList(), _currentPreset)
        Catch exOutputCheck As Exception
            '出力先の確認中に入出力例外が起きた場合は、分かりやすい警告を表示して中止する。
            Dim outputError As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(exOutputCheck, _currentPreset.CustomOutputFolder, "出力ファイル名の確認")
            ' The error is analysed against CustomOutputFolder even when the preset is not in
            ' custom-folder mode.
            XtraMessageBox.Show(Me, outputError.DetailedMessage, "出力先フォルダエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End Try

        If existingFiles.Count > 0 Then
            ' Lists at most five names. For example, 7 clashes show five names, then a line with 7
            ' - 5 = 2 as the remaining count.
            Dim sampleText As String = String.Join(Environment.NewLine, existingFiles.Take(5).Select(Function(p) "・" & System.IO.Path.GetFileName(p)))
            If existingFiles.Count > 5 Then
                sampleText &= Environment.NewLine & $"・ほか {existingFiles.Count - 5} 件"
            End If

            ' Button2 makes No the default, so pressing Enter keeps the existing files and uses
            ' new names. Yes sets overwrite to True, No sets it to False and Cancel aborts.
            Dim answer As DialogResult = XtraMessageBox.Show(Me, $"出力先に同じ名前のファイルが {existingFiles.Count} 件あります。" & Environment.NewLine & sampleText & Environment.NewLine & Environment.NewLine & "［はい］上書きして保存する" & Environment.NewLine & "［いいえ］既存のファイルは残し、末尾に -2 などを付けた別の名前で保存する" & Environment.NewLine & "［キャンセル］一括仕上げを中止する", "同じ名前のファイルの確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If answer = DialogResult.Cancel Then Exit Function
            overwrite = (answer = DialogResult.Yes)
        End If

        '前回の処理結果が残っていると、中止後に再実行したとき
        '中止済みの行のステータスが「実行中」または「成功」のままで表示されてしまう。
        'プリフライト（ユーザー中止可能な処理）を通過した後に、
        '新しい処理開始直前にすべてのキュー項目の結果をクリアする。
        For Each item As PhotoQueueItem In _queueItems
            ' The reset comes after every prompt that can cancel, so backing out of a prompt
            ' leaves the previous results on screen.
            item.ResetResult()
        Next
        ' Planned output names are recomputed from the updated preset before the grid is redrawn.
        _batchService.UpdatePlannedFileNames(_queueItems, _currentPreset)
        viewQueue.RefreshData()

        ' Any earlier source is cancelled and disposed before a new one is made, and the token is
        ' read once for this run.
        CancelAndDisposeCts(_batchCts)
        _batchCts = New CancellationTokenSource()
        Dim token As CancellationToken = _batchCts.Token

        SetBatchRunningState(True)
        SetBatchProgressValue(0)
        SetStatusMessage($"一括仕上げを実行中...（0 / {_queueItems.Count} 枚）")

        ' A separate list is made, and ItemIndex in each progress report indexes this copy.
        Dim targets As List(Of PhotoQueueItem) = _queueItems.ToList()
        Dim lastReported As Integer = 0
        ' Progress(Of T) posts callbacks to the context it was created on, here the UI thread, so
        ' the rows and status bar can be updated directly.
        Dim progress = New Progress(Of BatchProgressInfo)(
            Sub(info As BatchProgressInfo)
                ' Percent is floored. For example, 3 of 8 gives 37.5, which becomes 37. The clamp
                ' holds the value within 0 to 100.
                Dim percent As Integer = CInt(Math.Floor((info.CompletedCount / CDbl(info.TotalCount)) * 100.0))
                ' Keeps the last reported percentage so a cancelled run can leave the bar where it
                ' stopped.
                lastReported = Math.Max(0, Math.Min(100, percent))
                SetBatchProgressValue(lastReported)
                SetStatusMessage($"一括仕上げを実行中...（{info.CompletedCount} / {info.TotalCount} 枚）{info.CurrentFileName}")
                ' Each report carries one photo's result; its row takes it, the status last.
                Dim target As PhotoQueueItem = targets(info.ItemIndex)
                ' Empty or non-positive fields are skipped, so a report without them keeps the
                ' row's earlier values.
                If Not String.IsNullOrEmpty(info.OutputPath) Then target.OutputPath = info.OutputPath
                If info.OutputWidth > 0 Then target.OutputWidth = info.OutputWidth
                If info.OutputHeight > 0 Then target.OutputHeight = info.OutputHeight
                If info.OutputFileSizeBytes > 0 Then target.OutputFileSizeBytes = info.OutputFileSizeBytes
                If Not String.IsNullOrEmpty(info.ErrorMessage) Then target.ErrorMessage = info.ErrorMessage
                target.Status = info.Status
            End Sub)

        Try
            ' The overwrite choice from the clash dialog is passed through to the service.
            Dim summary As BatchSummaryResult = Await _batchService.ExecuteBatchAsync(targets, _currentPreset, progress, token, overwrite)

            ' A blank directory in the summary keeps the folder remembered from an earlier run.
            If Not String.IsNullOrWhiteSpace(summary.LastOutputDirectory) Then
                _lastOutputDirectory = summary.LastOutputDirectory
            End If

            viewQueue.RefreshData()
            ' A cancelled run leaves the bar at the last reported percentage, and a finished run
            ' forces it to 100.
            SetBatchProgressValue(If(summary.WasCancelled, lastReported, 100))
            SetStatusMessage(summary.BuildSummaryText())

            Dim summaryText As String = summary.BuildSummaryText()
            If Not String.IsNullOrWhiteSpace(_lastOutputDirectory) Then
                summaryText &= Environment.NewLine & Environment.NewLine & "出力先フォルダ：" & _lastOutputDirectory
            End If
            ' Only the first five error messages are shown, followed by general hints.
            If summary.ErrorMessages.Count > 0 Then
                summaryText &= Environment.NewLine & Environment.NewLine & "【失敗したファイル（先頭5件）】" & Environment.NewLine & String.Join(Environment.NewLine, summary.ErrorMessages.Take(5)) & Environment.NewLine & Environment.NewLine & "対処ヒント：他アプリで画像を開いている場合は閉じる／保護フォルダの場合は別フォルダを出力先に指定／クラウド上の画像はローカル同期後に再実行してください。"
            End If
            XtraMessageBox.Show(Me, summaryText, If(summary.WasCancelled, "処理中断", "一括仕上げ完了"), MessageBoxButtons.OK, If(summary.FailedCount > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
        Catch ex As Exception
            '予期せぬ失敗でもアプリは落とさず、分かりやすく伝える
            Dim err As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, _lastOutputDirectory, "一括仕上げ処理")
            SetStatusMessage("処理エラー：" & err.ShortLabel)
            XtraMessageBox.Show(Me, err.DetailedMessage, "処理エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success, cancellation and error alike, so the token source is always
            ' released and the running state cleared.
            CancelAndDisposeCts(_batchCts)
            SetBatchRunningState(False)
        End Try
    End Function

#Region " ファイル追加処理 "

    Private Async Sub Common_DragDrop(sender As Object, e As DragEventArgs)
        ' Drops are ignored during a run.
        If _isBatchRunning Then Exit Sub
        If e.Data IsNot Nothing AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' TryCast gives Nothing when the drop data is not a string array, and nothing is
            ' added.
            Dim paths() As String = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
            If paths IsNot Nothing AndAlso paths.Length > 0 Then
                '今回ドロップされたフォルダを記録する
                RememberDroppedFolder(paths(0))
                Await AddPathsToQueueAsync(paths)
            End If
        End If
    End Sub

    Private Async Sub bbiAddFiles_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiAddFiles.ItemClick
        Await AddFilesDialogAsync()
    End Sub


    Private Async Function AddFilesDialogAsync() As Task
        If _isBatchRunning Then Exit Function
        ' Using keeps the dialog alive until the awaited add has finished, then disposes it.
        Using openDlg As New OpenFileDialog()
            openDlg.Title = "仕上げ対象の画像ファイルを選択（複数選択可）"
            openDlg.Filter = "画像ファイル (*.jpg;*.jpeg;*.png;*.webp;*.bmp)|*.jpg;*.jpeg;*.png;*.webp;*.bmp|すべてのファイル (*.*)|*.*"
            openDlg.Multiselect = True
            openDlg.CheckFileExists = True

            '前回使ったフォルダを初期表示にする
            Dim initialFolder As String = AppSettingsService.ResolveExistingFolder(_appSettings.LastAddFilesFolder, _appSettings.LastAddFolderPath)
            ' The initial folder is set only when the settings give a non-empty folder.
            If Not String.IsNullOrEmpty(initialFolder) Then
                openDlg.InitialDirectory = initialFolder
            End If

            If openDlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK AndAlso openDlg.FileNames.Length > 0 Then
                '選択した最初のファイルの親フォルダを記録
                Dim selectedFolder As String = System.IO.Path.GetDirectoryName(openDlg.FileNames(0))
                If Not String.IsNullOrWhiteSpace(selectedFolder) Then
                    _appSettings.LastAddFilesFolder = selectedFolder
                    AppSettingsService.Save(_appSettings)
                End If
                Await AddPathsToQueueAsync(openDlg.FileNames)
            End If
        End Using
    End Function


    ''' <summary>
    ''' Folder adding goes through its own dialog method.
    ''' </summary>
    Private Async Sub bbiAddFolder_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiAddFolder.ItemClick
        Await AddFolderDialogAsync()
    End Sub

#End Region

End Class
