' Drives the queue grid's context menu, the batch-cancel and open-output-folder menu items, the
' help links and the about dialog, and provides shared helpers for swapping preview images and
' disposing cancellation sources. UpdateContextMenuStates picks one queue row and decides which
' commands apply to it. Each click handler then reads the focused row again and repeats its own
' checks. When no output file exists yet, the menu state and the folder commands first write the
' front-area UI into _currentPreset and then ask FileRenameService for the output directory, so
' the result follows the current on-screen settings. Every external launch goes through
' StartShellProcess, and launch failures appear as dialogs instead of propagating.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "コンテキストメニューの状態更新"

    ''' <summary>
    ''' Recomputes every context menu item's enabled state. The row it checks is the focused row
    ''' when that handle is valid. Otherwise it uses the first selected handle that is zero or
    ''' above, so grid group rows, which have negative handles, are never treated as items.
    ''' </summary>
    Private Sub UpdateContextMenuStates()
        Dim hasItems As Boolean = _queueItems.Count > 0
        Dim selectedRows() As Integer = viewQueue.GetSelectedRows()
        ' GetSelectedRows can return only negative group-row handles, so a selection counts only
        ' when at least one handle is zero or above and the queue is not empty.
        Dim hasSelection As Boolean =
            hasItems AndAlso selectedRows IsNot Nothing AndAlso
            selectedRows.Any(Function(h) h >= 0)

        Dim focusedItem As PhotoQueueItem =
            If(hasSelection AndAlso viewQueue.FocusedRowHandle >= 0,
               TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem), Nothing)

        ' Focus can rest on a group row while data rows are selected, so the first real selected
        ' row stands in for the focused item.
        If focusedItem Is Nothing AndAlso hasSelection Then
            focusedItem = TryCast(
                viewQueue.GetRow(selectedRows.First(Function(h) h >= 0)),
                PhotoQueueItem)
        End If

        Dim hasSource As Boolean =
            focusedItem IsNot Nothing AndAlso
            Not String.IsNullOrWhiteSpace(focusedItem.SourcePath)
        Dim sourceFileExists As Boolean =
            hasSource AndAlso File.Exists(focusedItem.SourcePath)
        ' hasOutputPath depends on hasSource, so an item with an output path but a blank source
        ' path leaves Copy output path disabled.
        Dim hasOutputPath As Boolean =
            hasSource AndAlso Not String.IsNullOrWhiteSpace(focusedItem.OutputPath)
        Dim outputFileExists As Boolean =
            hasOutputPath AndAlso File.Exists(focusedItem.OutputPath)

        ' The open-output-folder item is enabled when the output file exists. It is also enabled
        ' when the folder that the current settings would resolve for this source is already on
        ' disk. For example, an item that was never processed still enables it if its resolved
        ' folder exists.
        Dim outputFolderCanOpen As Boolean = outputFileExists
        If Not outputFolderCanOpen AndAlso hasSource Then
            ' This writes the front UI into _currentPreset, so the resolved folder reflects
            ' unsaved edits. It runs on every refresh where the output file is missing.
            ReadFrontUiIntoPreset(_currentPreset)
            Dim resolvedDir As String =
                FileRenameService.ResolveOutputDirectory(
                    focusedItem.SourcePath, _currentPreset)
            outputFolderCanOpen = Not String.IsNullOrWhiteSpace(resolvedDir) AndAlso
                                  Directory.Exists(resolvedDir)
        End If

        ' Commands that preview or launch something are blocked while a batch runs. The two
        ' copy-path items below stay usable during a batch.
        bbiCtxPreview.Enabled = hasSource AndAlso Not _isBatchRunning
        bbiCtxImageDetails.Enabled = hasSource AndAlso Not _isBatchRunning
        bbiCtxOpenSourceImage.Enabled = sourceFileExists AndAlso Not _isBatchRunning
        bbiCtxOpenOutputImage.Enabled = outputFileExists AndAlso Not _isBatchRunning
        bbiCtxOpenSourceFolder.Enabled = hasSource AndAlso Not _isBatchRunning
        bbiCtxOpenOutputFolderItem.Enabled =
            outputFolderCanOpen AndAlso Not _isBatchRunning
        bbiCtxCopySourcePath.Enabled = hasSource
        bbiCtxCopyOutputPath.Enabled = hasOutputPath
        ' Saving the processed preview also needs an image currently shown in picAfter.
        bbiCtxSavePreviewAfter.Enabled =
            hasSource AndAlso picAfter.Image IsNot Nothing AndAlso
            Not _isBatchRunning

        'フロントエリアのアクションボタン有効状態のチェックも行う
        UpdateActionEnableStates()

    End Sub

#End Region

#Region "コンテキストメニューのクリックイベント"

    Private Sub bbiCtxPreview_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxPreview.ItemClick
        ' No item is passed; this only schedules a preview refresh for whatever is focused.
        SchedulePreviewUpdate()
    End Sub

    Private Sub bbiCtxImageDetails_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxImageDetails.ItemClick
        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If item Is Nothing Then Return
        ShowImageDetailsDialog(item)
    End Sub

    Private Sub bbiCtxOpenSourceImage_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxOpenSourceImage.ItemClick
        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        ' The focused row is read and checked again here, independent of the enabled state set by
        ' UpdateContextMenuStates.
        If item Is Nothing OrElse
                String.IsNullOrWhiteSpace(item.SourcePath) Then Return
        OpenFileWithDefaultApp(item.SourcePath, "元画像")
    End Sub

    Private Sub bbiCtxOpenOutputImage_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxOpenOutputImage.ItemClick
        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If item Is Nothing OrElse
                String.IsNullOrWhiteSpace(item.OutputPath) Then Return
        OpenFileWithDefaultApp(item.OutputPath, "変換後の画像")
    End Sub

    Private Sub bbiCtxOpenSourceFolder_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxOpenSourceFolder.ItemClick
        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If item Is Nothing OrElse
                String.IsNullOrWhiteSpace(item.SourcePath) Then Return
        RevealInExplorer(item.SourcePath)
    End Sub

    Private Sub bbiCtxOpenOutputFolderItem_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxOpenOutputFolderItem.ItemClick
        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If item Is Nothing Then Return

        ' An existing output file is shown selected in Explorer. Otherwise the handler opens the
        ' folder resolved from current settings, and it does nothing when that folder does not
        ' exist.
        If Not String.IsNullOrWhiteSpace(item.OutputPath) AndAlso
                File.Exists(item.OutputPath) Then
            RevealInExplorer(item.OutputPath)
            Return
        End If

        ' This syncs the preset from the UI first, matching the resolution done in
        ' UpdateContextMenuStates.
        ReadFrontUiIntoPreset(_currentPreset)
        Dim dir As String =
            FileRenameService.ResolveOutputDirectory(item.SourcePath, _currentPreset)
        If Not String.IsNullOrWhiteSpace(dir) AndAlso Directory.Exists(dir) Then
            Try
                StartShellProcess(
                    New ProcessStartInfo(dir))
            Catch ex As Exception
                Dim info As ErrorMessageHelper.FriendlyErrorInfo =
                    ErrorMessageHelper.Analyze(ex, dir, "出力先フォルダの表示")
                XtraMessageBox.Show(
                    Me, info.DetailedMessage, "フォルダ表示エラー",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub bbiCtxCopySourcePath_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxCopySourcePath.ItemClick
        ' This copies paths for the whole multi-row selection, not just the focused row, and drops
        ' blank paths. For example, three selected rows with one blank source path copy two lines
        ' joined by newlines, and the status reports 2.
        Dim selectedRows As List(Of PhotoQueueItem) =
            GetSelectedQueueItems()
        Dim texts As List(Of String) =
            selectedRows.Select(Function(x) x.SourcePath) _
                        .Where(Function(p) Not String.IsNullOrWhiteSpace(p)) _
                        .ToList()
        If texts.Count = 0 Then Return
        Try
            ' Clipboard access can fail when another process holds the clipboard, so the error is
            ' shown rather than raised.
            Clipboard.SetText(String.Join(Environment.NewLine, texts))
            SetStatusMessage($"元ファイルパス（{texts.Count}件）をクリップボードへコピーしました。")
        Catch ex As Exception
            XtraMessageBox.Show(
                Me,
                "クリップボードへのコピーに失敗しました。" & Environment.NewLine & ex.Message,
                "コピーエラー", MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub bbiCtxCopyOutputPath_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxCopyOutputPath.ItemClick
        Dim selectedRows As List(Of PhotoQueueItem) =
            GetSelectedQueueItems()
        Dim texts As List(Of String) =
            selectedRows.Select(Function(x) x.OutputPath) _
                        .Where(Function(p) Not String.IsNullOrWhiteSpace(p)) _
                        .ToList()
        If texts.Count = 0 Then Return
        Try
            ' This behaves the same as the source-path copy, but only rows that already have an
            ' output path contribute.
            Clipboard.SetText(String.Join(Environment.NewLine, texts))
            SetStatusMessage($"出力ファイルパス（{texts.Count}件）をクリップボードへコピーしました。")
        Catch ex As Exception
            XtraMessageBox.Show(
                Me,
                "クリップボードへのコピーに失敗しました。" & Environment.NewLine & ex.Message,
                "コピーエラー", MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub bbiCtxSavePreviewAfter_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCtxSavePreviewAfter.ItemClick
        ' This repeats the checks used for the menu item's enabled state.
        If _isBatchRunning OrElse picAfter.Image Is Nothing Then Return

        Dim item As PhotoQueueItem =
            TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        ' The default name is the focused file's base name plus _preview, so IMG_001.jpg gives
        ' IMG_001_preview.png. With no item or a blank file name it falls back to preview_after.
        Dim baseName As String =
            If(item IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(item.FileName),
               Path.GetFileNameWithoutExtension(item.FileName) & "_preview",
               "preview_after")

        Using dlg As New SaveFileDialog()
            dlg.Title = "加工後プレビュー画像を保存"
            dlg.Filter = "PNG 画像 (*.png)|*.png|JPEG 画像 (*.jpg)|*.jpg"
            dlg.FileName = baseName & ".png"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Try
                    ' The format comes from the typed extension, not the selected filter. .jpg and
                    ' .jpeg save as JPEG and anything else saves as PNG, so a name ending in .bmp
                    ' is still written as PNG data.
                    Dim ext As String = Path.GetExtension(dlg.FileName).ToLowerInvariant()
                    Dim format As ImageFormat =
                        If(ext = ".jpg" OrElse ext = ".jpeg",
                           ImageFormat.Jpeg, ImageFormat.Png)
                    picAfter.Image.Save(dlg.FileName, format)
                    SetStatusMessage("加工後プレビュー画像を保存しました：" & Path.GetFileName(dlg.FileName))
                Catch ex As Exception
                    Dim info As ErrorMessageHelper.FriendlyErrorInfo =
                        ErrorMessageHelper.Analyze(ex, dlg.FileName, "プレビュー画像の保存")
                    XtraMessageBox.Show(
                        Me, info.DetailedMessage, "保存エラー",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Collects the PhotoQueueItem rows behind the selected handles and skips anything else, such
    ''' as group rows. With no selection it falls back to the focused row. It returns an empty list,
    ''' never Nothing, so callers can run LINQ on it directly.
    ''' </summary>
    Private Function GetSelectedQueueItems() As List(Of PhotoQueueItem)
        Dim result As New List(Of PhotoQueueItem)
        Dim selectedRows() As Integer = viewQueue.GetSelectedRows()
        If selectedRows IsNot Nothing AndAlso selectedRows.Length > 0 Then
            For Each rowHandle As Integer In selectedRows
                Dim it As PhotoQueueItem =
                    TryCast(viewQueue.GetRow(rowHandle), PhotoQueueItem)
                If it IsNot Nothing Then result.Add(it)
            Next
        Else
            Dim focused As PhotoQueueItem =
                TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
            If focused IsNot Nothing Then result.Add(focused)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Existence is checked first so a moved or deleted file gets a specific message instead of a
    ''' shell error. label names the kind of file in both messages.
    ''' </summary>
    Private Sub OpenFileWithDefaultApp(filePath As String, label As String)
        If Not File.Exists(filePath) Then
            XtraMessageBox.Show(
                Me,
                $"{label}が見つかりません（移動・削除された可能性があります）。",
                "ファイルを開く",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
            Return
        End If
        Try
            StartShellProcess(
                New ProcessStartInfo(filePath))
        Catch ex As Exception
            Dim info As ErrorMessageHelper.FriendlyErrorInfo =
                ErrorMessageHelper.Analyze(ex, filePath, $"{label}の表示")
            XtraMessageBox.Show(
                Me, info.DetailedMessage, "ファイル表示エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' An existing file opens in Explorer with /select so it is highlighted, and the path is quoted
    ''' so spaces survive. If the file is gone, its parent folder opens instead. If that is missing
    ''' too, a warning is shown.
    ''' </summary>
    Private Sub RevealInExplorer(targetPath As String)
        Try
            If File.Exists(targetPath) Then
                StartShellProcess(
                    New ProcessStartInfo(
                        "explorer.exe", $"/select,""{targetPath}"""))
            Else
                ' Path.GetDirectoryName returns Nothing for a root or empty path, which the blank
                ' check below treats as no folder.
                Dim dir As String = Path.GetDirectoryName(targetPath)
                If Not String.IsNullOrWhiteSpace(dir) AndAlso Directory.Exists(dir) Then
                    StartShellProcess(
                        New ProcessStartInfo(dir))
                Else
                    XtraMessageBox.Show(
                        Me,
                        "対象ファイルおよび親フォルダが見つかりません。",
                        "エクスプローラーで開く",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            Dim info As ErrorMessageHelper.FriendlyErrorInfo =
                ErrorMessageHelper.Analyze(ex, targetPath, "エクスプローラー表示")
            XtraMessageBox.Show(
                Me, info.DetailedMessage, "フォルダ表示エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "「バッチ処理をキャンセル」メニューのクリックイベント"

    Private Sub bbiCancelBatch_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCancelBatch.ItemClick
        RequestCancelBatch()
    End Sub

    Private Sub RequestCancelBatch()
        ' This does nothing unless a batch is running and its token source exists, so a click
        ' after the batch has ended has no effect.
        If Not _isBatchRunning OrElse _batchCts Is Nothing Then Return

        ' The button is disabled before signaling, so this button cannot request the same
        ' cancellation again. The status text tells the user the image in progress will finish
        ' first.
        bbiCancelBatch.Enabled = False
        Me.SetStatusMessage(
            "キャンセル要求を送信しました。実行中の画像が完了次第停止します...")
        _batchCts.Cancel()
    End Sub

#End Region

#Region "「保存フォルダを開く」メニューのクリックイベント"

    Private Sub bbiOpenOutputFolder_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiOpenOutputFolder.ItemClick
        OpenLastOutputDirectory()
    End Sub

    ''' <summary>
    ''' Prefers the folder recorded from the last batch. If that is unset or gone, it tries the
    ''' custom output folder when that mode is selected, then the folder resolved for the first
    ''' queued item. Otherwise it shows an information message.
    ''' </summary>
    Private Sub OpenLastOutputDirectory()
        Dim targetDir As String = _lastOutputDirectory

        If String.IsNullOrWhiteSpace(targetDir) OrElse Not Directory.Exists(targetDir) Then
            ReadFrontUiIntoPreset(_currentPreset)

            If _currentPreset.OutputFolderMode = OutputFolderMode.CustomFolder AndAlso
                    Directory.Exists(_currentPreset.CustomOutputFolder) Then
                targetDir = _currentPreset.CustomOutputFolder
            ElseIf _queueItems.Count > 0 Then
                Dim resolvedDir As String =
                    FileRenameService.ResolveOutputDirectory(
                        _queueItems(0).SourcePath, _currentPreset)
                ' Only the first queue item is used, so queues whose items resolve to different
                ' folders open the first item's folder.
                If Directory.Exists(resolvedDir) Then
                    targetDir = resolvedDir
                End If
            End If
        End If

        If String.IsNullOrWhiteSpace(targetDir) OrElse Not Directory.Exists(targetDir) Then
            XtraMessageBox.Show(
                Me,
                "出力先フォルダが見つかりません。一括仕上げを実行した後に再度お試しください。",
                "フォルダを開く",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            Return
        End If

        Try
            StartShellProcess(
                New ProcessStartInfo(targetDir))
        Catch ex As Exception
            Dim info As ErrorMessageHelper.FriendlyErrorInfo =
                ErrorMessageHelper.Analyze(ex, targetDir, "出力フォルダの表示")
            XtraMessageBox.Show(
                Me, info.DetailedMessage, "フォルダ表示エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' バッチ実行中の状態遷移を一元化するプライベートメソッド
    ''' </summary>
    ''' <param name="running">バッチ実行中かどうか</param>
    Private Sub SetBatchRunningState(running As Boolean)
        ' The flag is set before the refreshes below, so any of them that read _isBatchRunning see
        ' the new value.
        _isBatchRunning = running

        '左ペイン（プレビュー領域を除く）の操作を一括制御
        lcLeft.Enabled = Not running

        '操作パネルの各ボタン有効状態を更新
        UpdateActionEnableStates()

        'フロントエリアを一括で無効化
        UpdateFrontLabelsAndEnableStates()
    End Sub

    ''' <summary>ヘルプメニュの「オンラインマニュアル」ボタンのクリックイベント</summary>
    Private Sub bbiOnlineManual_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiOnlineManual.ItemClick, bbiOnlineManualToolbar.ItemClick
        ' Each help link catches launch failures and shows the address in a dialog so the user can
        ' enter it by hand.
        Try
            StartShellProcess(
                New ProcessStartInfo(OnlineManualUrl))
        Catch ex As Exception
            '万が一例外が発生した場合のフォールバック表示
            ShowBrowserLaunchError(OnlineManualUrl)
        End Try
    End Sub

    ''' <summary>ヘルプメニュの「更新をチェック」ボタンのクリックイベント</summary>
    Private Sub bbiCheckUpdates_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiCheckUpdates.ItemClick, bbiCheckUpdatesToolbar.ItemClick
        Try
            StartShellProcess(
                New ProcessStartInfo(FreeSoftUpdateUrl))
        Catch ex As Exception
            ShowBrowserLaunchError(FreeSoftUpdateUrl)
        End Try
    End Sub

    ''' <summary>ヘルプメニュの「公式サイト」ボタンのクリックイベント</summary>
    Private Sub bbiOfficialSite_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiOfficialSite.ItemClick, bbiDalrilinCredit.ItemClick
        ' This handler is wired to two menu items that open the same site.
        Try
            StartShellProcess(
                New ProcessStartInfo(OfficialSiteUrl))
        Catch ex As Exception
            ShowBrowserLaunchError(OfficialSiteUrl)
        End Try
    End Sub

    ''' <summary>
    ''' UseShellExecute is forced on so folders, files and web addresses open with their associated
    ''' programs. The returned Process can be Nothing when no new process starts, which Using
    ''' accepts. It is disposed at once without waiting for the program to exit.
    ''' </summary>
    Private Shared Sub StartShellProcess(startInfo As ProcessStartInfo)
        startInfo.UseShellExecute = True
        Using Process.Start(startInfo)
        End Using
    End Sub

#End Region

#Region "システム情報のクリックイベント"

    Private Sub bbiAbout_ItemClick(
            sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
            Handles bbiAbout.ItemClick

        Using dlg As New AboutForm
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Fallback for the help links; it puts the address in the dialog text so it can be copied or
    ''' typed manually.
    ''' </summary>
    Private Sub ShowBrowserLaunchError(url As String)
        XtraMessageBox.Show(Me,
            "既定のブラウザを起動できませんでした。" & Environment.NewLine &
            "ブラウザのアドレスバーに次のURLを直接入力してください：" & Environment.NewLine &
            url,
        "ブラウザ起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
#End Region

#Region "共通ヘルパーメソッド"

    ''' <summary>
    ''' Swaps the editor's image and disposes the old one, unless it is the same instance as the new
    ''' image, which would otherwise be disposed while still displayed. After the call the editor
    ''' owns newImage, so callers must not dispose it themselves.
    ''' </summary>
    Private Shared Sub ReplacePictureImage(
            editor As DevExpress.XtraEditors.PictureEdit,
            newImage As Image)
        Dim oldImage As Image = editor.Image
        editor.Image = newImage
        If oldImage IsNot Nothing AndAlso
                Not Object.ReferenceEquals(oldImage, newImage) Then
            oldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Cancels, disposes and then clears the caller's variable through ByRef, so later calls see
    ''' Nothing and return immediately. Exceptions from Cancel are swallowed so disposal still
    ''' happens.
    ''' </summary>
    Private Shared Sub CancelAndDisposeCts(
            ByRef cts As System.Threading.CancellationTokenSource)
        If cts IsNot Nothing Then
            Try
                cts.Cancel()
            Catch : End Try
            cts.Dispose()
            cts = Nothing
        End If
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Designer components are disposed only on explicit disposal. The base Dispose runs in
            ' Finally even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
