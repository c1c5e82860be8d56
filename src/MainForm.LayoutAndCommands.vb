' Handles the main form's shutdown, ribbon icons and two-part tooltips, a single-column table
' layout for the left pane, DPI-scaled sizes, the saving and restoring of window and splitter
' state, drag-and-drop wiring, and the queue commands. On closing, a running batch is cancelled
' only after the user confirms. Settings are then saved while the controls still hold their
' values, and only after that are timers, token sources, preview images and the bold font
' released. Splitter positions are stored as distance divided by size and restored by multiplying
' back, clamped to the current minimums and the DPI-scaled maximum. Most commands read
' `_isBatchRunning` and `_queueItems`, and `UpdateActionEnableStates` recomputes which buttons are
' enabled after the queue changes.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' アプリケーションを終了する前に、現在の UI 状態を保存し、画像や非同期処理を解放します。
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' 実行中の一括処理を中断する
        If _isBatchRunning Then
            ' The confirmation appears only while a batch runs. Any answer other than Yes cancels
            ' the close, and nothing is saved or released.
            Dim dr As DialogResult = XtraMessageBox.Show(Me, "現在一括仕上げ処理を実行中です。処理を中断して終了しますか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dr <> DialogResult.Yes Then
                e.Cancel = True
                Return
            End If
            If _batchCts IsNot Nothing Then
                ' This only signals cancellation. The same token source is passed to
                ' `CancelAndDisposeCts` further down.
                _batchCts.Cancel()
            End If
        End If

        ' 終了時に状態（現在のプリセットや最後の設定）をディスクへ保存する
        SaveAllSettingsSafely()

        ' プレビュー更新用タイマーの停止と、進行中の非同期処理をすべてキャンセル・解放する
        _previewDebounceTimer.Stop()
        ' The timer is stopped before it is disposed so no preview tick fires during teardown.
        ' Settings were already saved above, so the preset was read from the UI before any of this
        ' cleanup.
        _previewDebounceTimer.Dispose()

        ' All three token sources go through the same helper. The batch source was already
        ' cancelled above when the user confirmed.
        CancelAndDisposeCts(_previewCts)
        CancelAndDisposeCts(_loadCts)
        CancelAndDisposeCts(_batchCts)

        ' Passing Nothing clears both preview boxes as the form closes.
        ReplacePictureImage(picBefore, Nothing)
        ReplacePictureImage(picAfter, Nothing)

        ' The field is set to Nothing after disposal, so running this check again does not touch
        ' the disposed font.
        If _gridBoldFont IsNot Nothing Then
            _gridBoldFont.Dispose()
            _gridBoldFont = Nothing
        End If
    End Sub

#Region "プロフェッショナルなベクターアイコンおよびツールチップ整備"

    ''' <summary>
    ''' リボン内の各ボタンにベクター SVG アイコンを適用します。
    ''' </summary>
    Private Sub ConfigureSvgIcons()
        ' `SetBarItemIcon` returns early for Nothing, so a missing item is skipped. Several keys
        ' are reused so that paired ribbon and toolbar buttons look the same.
        SetBarItemIcon(bbiAddFiles, "AddImage")
        SetBarItemIcon(bbiAddFolder, "AddFolder")
        SetBarItemIcon(bbiOpenOutputFolder, "FolderOpen")
        SetBarItemIcon(bbiExit, "ExitApp")
        SetBarItemIcon(bbiRemoveSelected, "DeleteRow")
        SetBarItemIcon(bbiClearAll, "ClearAll")
        SetBarItemIcon(bbiSelectAll, "SelectAll")
        SetBarItemIcon(bbiSettings, "Settings")
        SetBarItemIcon(bbiSettingsToolbar, "Settings")
        SetBarItemIcon(bbiSavePreset, "SavePreset")
        SetBarItemIcon(bbiImportPreset, "ImportJson")
        SetBarItemIcon(bbiExportPreset, "ExportJson")
        SetBarItemIcon(bbiStartBatch, "PlayBatch")
        ' Only the primary toolbar start button passes 17 pixels; every other call uses the 16
        ' pixel default.
        SetBarItemIcon(bbiStartBatchToolbar, "PlayBatchPrimary", 17)
        SetBarItemIcon(bbiCancelBatch, "CancelBatch")
        SetBarItemIcon(bciPreviewSideBySide, "PreviewSplit")
        SetBarItemIcon(bciPreviewAfterOnly, "PreviewAfter")
        SetBarItemIcon(bciPreviewBeforeOnly, "PreviewBefore")
        SetBarItemIcon(bbiRefreshPreview, "Refresh")
        SetBarItemIcon(bbiOnlineManual, "OnlineManual")
        SetBarItemIcon(bbiOnlineManualToolbar, "OnlineManual")
        SetBarItemIcon(bbiCheckUpdates, "CheckUpdate")
        SetBarItemIcon(bbiCheckUpdatesToolbar, "CheckUpdate")
        SetBarItemIcon(bbiOfficialSite, "GlobeLink")
        SetBarItemIcon(bbiAbout, "InfoAbout")
        SetBarItemIcon(bbiDalrilinCredit, "GlobeLinkMuted")
        SetBarItemIcon(bbiCtxPreview, "PreviewEye")
        SetBarItemIcon(bbiCtxImageDetails, "InfoAbout")
        SetBarItemIcon(bbiCtxOpenSourceImage, "ImageOpen")
        SetBarItemIcon(bbiCtxOpenOutputImage, "ImageOpen")
        SetBarItemIcon(bbiCtxOpenSourceFolder, "FolderOpen")
        SetBarItemIcon(bbiCtxOpenOutputFolderItem, "FolderOpen")
        SetBarItemIcon(bbiCtxCopySourcePath, "CopyPath")
        SetBarItemIcon(bbiCtxCopyOutputPath, "CopyPath")
        SetBarItemIcon(bbiCtxSavePreviewAfter, "SaveImage")
    End Sub

    ''' <summary>
    ''' 指定されたアイテムに対して、ベクター SVG アイコンを直接設定します。
    ''' </summary>
    Private Shared Sub SetBarItemIcon(ByVal item As BarItem, ByVal iconKey As String, Optional ByVal sizePx As Integer = 16)
        If item Is Nothing Then Return
        ' The icon is looked up by key, drawn as a `sizePx` by `sizePx` square and colorized in
        ' the Default mode. For example, 17 gives a 17×17 icon.
        item.ImageOptions.SvgImage = SvgIconProvider.GetIcon(iconKey)
        item.ImageOptions.SvgImageSize = New Size(sizePx, sizePx)
        item.ImageOptions.SvgImageColorizationMode = SvgImageColorizationMode.Default
    End Sub

    ''' <summary>
    ''' リボンボタンおよびコントロールに対し、見出しと説明文の 2 段構成リッチツールチップを適用します。
    ''' </summary>
    Private Sub ConfigureAllTooltips()
        ' ファイル・フォルダ
        SetRichTooltip(bbiAddFiles, "仕上げ対象の画像を追加（Ctrl+O）", "JPG / PNG / WebP / BMP の画像ファイルを複数選択して一覧へ追加します。ウィンドウへのドラッグ＆ドロップにも対応しています。")
        ' Each call builds a tooltip with a title line and a body line. Items that are Nothing are
        ' ignored by the helper.
        SetRichTooltip(bbiAddFolder, "フォルダ内の画像を一括追加（Ctrl+Shift+O）", "指定フォルダ内の対応画像をまとめて一覧へ追加します（詳細設定の「フォルダ投入時にサブフォルダ内の画像も含める」に連動します）。書き出し先の web_optimized フォルダや指定した出力先フォルダの画像は追加しません。")
        SetRichTooltip(bbiRemoveSelected, "選択中の画像を一覧から削除（Deleteキー）", "一覧で選択している行を一覧から除外します。PC上の元画像ファイル自体は削除されません。")
        SetRichTooltip(bbiClearAll, "投入一覧をすべてクリア", "一覧に登録されているすべての画像とプレビューをリセットします。PC上の元画像ファイル自体は削除されません。")
        ' プリセット
        SetRichTooltip(beiPreset, "加工プリセットを切り替え", "料理・店舗・商品・人物などの標準プリセット、または保存済みマイプリセットを1クリックで適用します。")
        SetRichTooltip(bbiSavePreset, "現在の設定をプリセット保存（Ctrl+S）", "現在の自動レタッチ・透かし・リサイズ・SEOリネーム設定に名前を付けてプリセットとして保存します。")
        SetRichTooltip(bbiImportPreset, "プリセットファイルを読み込み", "保存済みのプリセット設定ファイルを選択し、すべての加工設定を一括で復元します。")
        SetRichTooltip(bbiExportPreset, "現在の設定をファイルへ書き出し", "現在の加工設定を任意のフォルダへプリセット設定ファイルとして書き出します。")
        ' 一括処理
        SetRichTooltip(bbiStartBatchToolbar, "全画像を一括仕上げ・書き出し（F5）", "一覧内の全画像に対し、自動レタッチ・位置情報削除・透かし合成・リサイズ・WebP/JPG/PNG変換を一括実行します。")
        SetRichTooltip(bbiCancelBatch, "実行中の一括処理をキャンセル", "実行中の一括仕上げ処理を中断し、処理中の画像が完了次第安全に停止します。")
        SetRichTooltip(bbiOpenOutputFolder, "出力フォルダを開く", "仕上げ後の画像が保存された出力先フォルダをWindowsエクスプローラーで開きます。")
        SetRichTooltip(bbiSettingsToolbar, "詳細設定を開く", "色調微調整・シャドウ/シャープネス・EXIF削除・透かし詳細・書き出し画質・SEOリネーム・保存先を設定します。")
        ' プレビューモード
        SetRichTooltip(rgPreviewMode, "プレビュー表示モードを切り替え", "「並べて比較」「加工後のみ」「加工前のみ」をワンクリックで切り替えられます。")
        ' ヘルプ・ブランディング
        SetRichTooltip(bbiOnlineManual, "オンラインマニュアルを開く", "既定ブラウザでオンラインマニュアル（https://weldalia-web.example/help/web-photo-batch.html）を開きます。")
        ' The ribbon and toolbar manual buttons get identical text so both entries read the same.
        SetRichTooltip(bbiOnlineManualToolbar, "オンラインマニュアルを開く", "既定ブラウザでオンラインマニュアル（https://weldalia-web.example/help/web-photo-batch.html）を開きます。")
        SetRichTooltip(bbiCheckUpdatesToolbar, "最新版を確認", "既定ブラウザで WELDALIA フリーソフト配布ページ（https://weldalia-web.example/freesoft/）を開きます。")
        SetRichTooltip(bbiDalrilinCredit, "クリックしてWELDALIA公式サイトを開く", "既定ブラウザで https://weldalia-web.example/ を開きます。")
    End Sub

    ''' <summary>
    ''' 指定されたコントロールおよびバーアイテムに対し、見出しと説明文が両方含まれるリッチツールチップを設計して関連付けます。
    ''' </summary>
    Private Shared Sub SetRichTooltip(ByVal ctrl As DevExpress.XtraEditors.BaseControl, ByVal title As String, ByVal body As String)
        ' This overload serves editor controls such as `rgPreviewMode`. Each call assigns a new
        ' `SuperToolTip`, replacing any earlier one.
        If ctrl Is Nothing Then Return
        Dim tip As New SuperToolTip()
        tip.Items.Add(New ToolTipTitleItem() With {.Text = title})
        tip.Items.Add(New ToolTipItem() With {.Text = body})
        ctrl.SuperTip = tip
    End Sub

    ''' <summary>
    ''' The bar item overload builds the same two-item tooltip. Visual Basic picks the overload from
    ''' the argument's declared type.
    ''' </summary>
    Private Shared Sub SetRichTooltip(ByVal item As BarItem, ByVal title As String, ByVal body As String)
        If item Is Nothing Then Return
        Dim tip As New SuperToolTip()
        tip.Items.Add(New ToolTipTitleItem() With {.Text = title})
        tip.Items.Add(New ToolTipItem() With {.Text = body})
        item.SuperTip = tip
    End Sub

#End Region

#Region "左ペインレイアウトの等厚及び等幅最適化と、DPI スケーリング完全対応"

    ''' <summary>
    ''' レタッチ要素等が自動的に左右 2 列に展開される問題を阻止し、全ての要素を 1 列に整理・線形レイアウトへ再構成します。
    ''' </summary>
    Private Sub ArrangeLeftPanelLayout()
        ' `BeginUpdate` and `EndUpdate` sit around the four rearrangements so the layout
        ' recalculates once. Finally makes sure `EndUpdate` runs even if a step throws.
        lcLeft.BeginUpdate()
        Try
            ' Inner groups are arranged first. The root is arranged last with `lastRowFillsRest`
            ' set to True, so `emptySpaceLeft`, its final item, absorbs the leftover height.
            ArrangeGroupAsSingleColumn(grpRetouch, False, lciChkBrightFood, lciLblBrightFoodIntensity, lciTrkBrightFoodIntensity)
            ArrangeGroupAsSingleColumn(grpWatermark, False, lciWatermarkMode)
            ArrangeGroupAsSingleColumn(grpOutputBasic, False, lciOutputFormat, lciResizePreset)
            ArrangeGroupAsSingleColumn(rootLeft, True, grpRetouch, grpWatermark, grpOutputBasic, emptySpaceLeft)
        Finally
            lcLeft.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' 指定されたレイアウトグループ内の各レイアウト項目を 1 列（単一列スタック）に構成し、等厚及び等幅のレイアウトを適用します。
    ''' </summary>
    Private Shared Sub ArrangeGroupAsSingleColumn(ByVal group As LayoutControlGroup, ByVal lastRowFillsRest As Boolean, ByVal ParamArray items As BaseLayoutItem())
        ' Table mode with a single 100 percent column puts exactly one item on each row, so items
        ' can no longer sit side by side.
        group.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table

        Dim options = group.OptionsTableLayoutGroup
        options.ShrinkEmptyAutoSizeDefinition = DefaultBoolean.True
        ' A zero default length together with shrinking empty auto-size definitions lets auto-size
        ' rows collapse to their content.
        options.AutoSizeDefaultDefinitionLength = 0

        options.ColumnDefinitions.Clear()
        options.ColumnDefinitions.Add(New DevExpress.XtraLayout.ColumnDefinition() With {.SizeType = System.Windows.Forms.SizeType.Percent, .Width = 100.0})

        ' Rows are rebuilt from scratch, and item i goes to row i, so the argument order is the
        ' on-screen order. The root call makes four rows: rows 0 to 2 are AutoSize for the groups,
        ' and row 3 is Percent 100 for the empty space.
        options.RowDefinitions.Clear()
        For i As Integer = 0 To items.Length - 1
            ' Only the last item can be a filler, and only when `lastRowFillsRest` is True. Other
            ' rows are AutoSize, so their Height of 24 acts only as a nominal value.
            Dim isLastRowFiller = (lastRowFillsRest AndAlso i = items.Length - 1)
            options.RowDefinitions.Add(New DevExpress.XtraLayout.RowDefinition() With {
                .SizeType = If(isLastRowFiller, System.Windows.Forms.SizeType.Percent, System.Windows.Forms.SizeType.AutoSize),
                .Height = If(isLastRowFiller, 100.0, 24.0)
            })
            items(i).OptionsTableLayoutItem.RowIndex = i
            items(i).OptionsTableLayoutItem.ColumnIndex = 0
        Next
    End Sub

    ''' <summary>
    ''' 現在のディスプレイ倍率（DPI 値）を取得し、各種インジケーターやコントロールの寸法をスケール完全対応で再補正します。
    ''' </summary>
    Private Sub AdjustControlsForCurrentDpi()
        ' The scale is DPI divided by 96, so 144 DPI gives 1.5. Values below 96 DPI are clamped to
        ' 1, so no size shrinks below its logical value.
        Dim scale As Single = Me.DeviceDpi / 96.0F
        If scale < 1.0F Then scale = 1.0F

        ' These two edit widths are raw pixels and are not multiplied by the scale.
        beiPreset.EditWidth = 215
        beiBatchProgress.EditWidth = 108

        ' At scale 1.5, 26 × 1.5 rounds to 39, so the trackbar can be 39 to 41 pixels tall.
        Dim trkHeight As Integer = CInt(Math.Round(26.0F * scale))
        trkBrightFoodIntensity.MinimumSize = New Size(0, trkHeight)
        trkBrightFoodIntensity.MaximumSize = New Size(0, trkHeight + 2)

        ' 左ペインの横幅の最大制限（250 * scale）を設定
        Dim leftMax As Integer = CInt(Math.Round(LeftPaneLogicalMaxWidth * scale))
        ' The right pane minimum stops growing at scale 1.35. At scale 2.0 it is 520 × 1.35 = 702
        ' rather than 1040.
        Dim leftMin As Integer = CInt(Math.Round(LeftPaneLogicalMinWidth * scale))
        Dim panel2Min As Integer = CInt(Math.Round(520.0F * Math.Min(scale, 1.35F)))
        lcLeft.MaximumSize = New Size(leftMax, 0)

        ' Splitter 境界の Min 値もスケールに合わせて完全同期
        If splitMain.Width > leftMin + panel2Min + 20 Then
            splitMain.Panel1MinSize = leftMin
            splitMain.Panel2MinSize = panel2Min
        End If
        ' 現在の幅に応じて最大幅の上限を確認
        EnforceLeftPaneMaxWidth()

        ' 表示モードラジオボタンの各選択肢の表示幅をスケール計算した上で固定
        Using g As System.Drawing.Graphics = Me.CreateGraphics()
            ' The widest of the three captions sets the width of every option. If the widest is 70
            ' pixels at scale 1, each option is 98 pixels and the group is 294.
            Dim captionFont As System.Drawing.Font = rgPreviewMode.Font
            Dim choices() As String = {"並べて比較", "加工後のみ", "加工前のみ"}
            Dim maxW As Integer = 0
            For Each s As String In choices
                Dim sz As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText(g, s, captionFont)
                If sz.Width > maxW Then maxW = sz.Width
            Next

            Dim itemW As Integer = maxW + CInt(Math.Round(28.0F * scale))
            Dim totalW As Integer = CInt(Math.Ceiling(itemW * 3.0))
            rgPreviewMode.MinimumSize = New Size(totalW, CInt(Math.Round(26.0F * scale)))
            rgPreviewMode.Width = totalW
        End Using

        ' 右ペインの一覧グリッドの各テーブル列幅を、HDPI 倍率計算に基づいて動的に補正
        Dim gridWidths = {132, 82, 68, 78, 132, 76, 62, 92}
        Dim gridCols() As DevExpress.XtraGrid.Columns.GridColumn = {colFileName, colOriginalRes, colOriginalSize, colExifBadge, colPlannedName, colOutputSize, colReductionRate, colStatus}
        For i As Integer = 0 To gridCols.Length - 1
            gridCols(i).Width = CInt(Math.Round(gridWidths(i) * scale))
        Next
    End Sub

    ''' <summary>
    ''' 左ペインの割合や最大幅制約等を超過しないことを保証します。
    ''' </summary>
    Private Sub EnforceLeftPaneMaxWidth()
        Try
            ' `maxW` is the smaller of the scaled logical maximum and the width that still leaves
            ' room for panel 2 and the splitter bar. The distance is only ever reduced, never
            ' widened.
            Dim scale As Single = Math.Max(1.0F, Me.DeviceDpi / 96.0F)
            Dim maxW As Integer = Math.Min(CInt(Math.Round(LeftPaneLogicalMaxWidth * scale)), splitMain.Width - splitMain.Panel2MinSize - splitMain.SplitterWidth)
            ' If the allowed maximum falls below `Panel1MinSize`, nothing is changed. Any
            ' exception while setting the distance is swallowed.
            If maxW >= splitMain.Panel1MinSize AndAlso splitMain.SplitterDistance > maxW Then
                splitMain.SplitterDistance = maxW
            End If
        Catch
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' JSON 設定にキャッシュされていた最後のウィンドウ位置・サイズを復元します。
    ''' </summary>
    Private Sub RestoreWindowBoundsSafely(ByVal settings As AppUserSettings)
        FormLocationHelper.RestoreMainFormBounds(Me, settings, 1000, 780, 880, 660)
    End Sub

    ''' <summary>
    ''' ユーザーアプリケーション設定から各区画ペインのスプリッター位置を安全に復元します。
    ''' </summary>
    Private Sub RestoreSplitterRatiosSafely(ByVal settings As AppUserSettings)
        If settings Is Nothing Then Return
        Try
            Dim scale As Single = Math.Max(1.0F, Me.DeviceDpi / 96.0F)
            ' The main splitter is restored only when it has room for both minimums plus 20
            ' pixels. The default width is used unless saved bounds exist; then it is the saved
            ' ratio times the width, capped at the maximum. For example, 1200 × 0.25 gives 300.
            If splitMain.Width > splitMain.Panel1MinSize + splitMain.Panel2MinSize + 20 Then
                Dim defL As Integer = CInt(Math.Round(LeftPaneLogicalWidth * scale))
                Dim maxL As Integer = CInt(Math.Round(LeftPaneLogicalMaxWidth * scale))
                Dim newL As Integer = defL
                If settings.HasWindowBounds Then
                    newL = Math.Min(maxL, CInt(Math.Round(splitMain.Width * settings.MainSplitterRatio)))
                End If

                Dim minP1 As Integer = splitMain.Panel1MinSize
                Dim maxP1 As Integer = Math.Min(maxL, splitMain.Width - splitMain.Panel2MinSize - splitMain.SplitterWidth)

                ' `newL` is clamped into the range from `Panel1MinSize` to `maxP1`. If that range
                ' is empty, the clamps leave `newL` below `minP1`, the check fails and the
                ' distance is left alone.
                If newL < minP1 Then newL = minP1
                If newL > maxP1 Then newL = maxP1
                If newL >= minP1 AndAlso newL <= maxP1 Then
                    splitMain.SplitterDistance = newL
                End If
            End If

            If splitRight.Height > splitRight.Panel1MinSize + splitRight.Panel2MinSize + 20 Then
                ' The right splitter ratio is applied whether or not bounds were saved, and it
                ' uses height. For example, 800 × 0.55 gives 440 before clamping.
                Dim newT As Integer = CInt(Math.Round(splitRight.Height * settings.RightSplitterRatio))
                Dim minP1 As Integer = splitRight.Panel1MinSize
                Dim maxP1 As Integer = splitRight.Height - splitRight.Panel2MinSize - splitRight.SplitterWidth
                If newT < minP1 Then newT = minP1
                If newT > maxP1 Then newT = maxP1
                If newT >= minP1 AndAlso newT <= maxP1 Then
                    splitRight.SplitterDistance = newT
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' アプリケーションを終了する前に、UI の状態を正式なプリセットモデルに同期し、現在の状態をディスクに安全に保存します。
    ''' </summary>
    Private Sub SaveAllSettingsSafely()
        ' Everything sits in one Try with an empty Catch, so a failure silently skips every save
        ' step after it.
        Try
            ' The on-screen settings are copied into `_currentPreset` first, so the saved last
            ' session matches what the user sees.
            ReadFrontUiIntoPreset(_currentPreset)
            PresetStorageService.SaveLastSession(_currentPreset)

            ' 最新のウィンドウ位置・サイズ
            FormLocationHelper.SaveMainFormBounds(Me, _appSettings)

            ' スプリッター比率の記憶
            If splitMain.Width > 0 Then
                ' Ratios are the inverse of the restore calculation. The zero-size checks stop a
                ' minimized or collapsed splitter from storing NaN or infinity.
                _appSettings.MainSplitterRatio = CDbl(splitMain.SplitterDistance) / CDbl(splitMain.Width)
            End If
            If splitRight.Height > 0 Then
                _appSettings.RightSplitterRatio = CDbl(splitRight.SplitterDistance) / CDbl(splitRight.Height)
            End If

            ' プレビュー表示モード設定
            Dim modeVal As Integer = 0
            ' If `EditValue` is missing or not an integer, `modeVal` stays 0 and the enum value 0
            ' is saved.
            If rgPreviewMode.EditValue IsNot Nothing Then Integer.TryParse(rgPreviewMode.EditValue.ToString(), modeVal)
            _appSettings.PreviewMode = CType(modeVal, PreviewViewMode)

            ' アプリケーション設定をディスクへ保存
            AppSettingsService.Save(_appSettings)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' フォーム及び画面上の全子コントロールに対し、ファイルやフォルダのドロップを受け取ることができるように再帰的に設定します。
    ''' </summary>
    Private Sub InitializeDragDropRecursive(ByVal parent As Control)
        ' `BarDockControl` and everything inside it are skipped. Every other control and
        ' descendant accepts drops and shares the same two handlers.
        If TypeOf parent Is BarDockControl Then Return
        parent.AllowDrop = True
        AddHandler parent.DragEnter, AddressOf Common_DragEnter
        AddHandler parent.DragDrop, AddressOf Common_DragDrop

        For Each c As Control In parent.Controls
            InitializeDragDropRecursive(c)
        Next
    End Sub

    ''' <summary>
    ''' ドラッグ中のエフェクトを決定し、一括実行中なら Copy を拒否して禁止アイコンを表示します。
    ''' </summary>
    Private Sub Common_DragEnter(sender As Object, e As DragEventArgs)
        ' While a batch runs, every drop is refused. Otherwise only file-drop data gets the Copy
        ' effect.
        If _isBatchRunning Then
            e.Effect = DragDropEffects.None
            Return
        End If
        If e.Data IsNot Nothing AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' ユーザーがドロップした先頭のパスからフォルダを判定し、次回の追加時の初期フォルダとして設定に記録します。
    ''' </summary>
    Private Sub RememberDroppedFolder(ByVal firstPath As String)
        Try
            If String.IsNullOrWhiteSpace(firstPath) Then Return
            ' A folder path becomes the start folder for adding a folder. A file path stores its
            ' parent directory as the start folder for adding files. Paths that do not exist are
            ' ignored, and settings are saved at once.
            If Directory.Exists(firstPath) Then
                _appSettings.LastAddFolderPath = firstPath
                AppSettingsService.Save(_appSettings)
            ElseIf File.Exists(firstPath) Then
                Dim dir As String = Path.GetDirectoryName(firstPath)
                If Not String.IsNullOrWhiteSpace(dir) Then
                    _appSettings.LastAddFilesFolder = dir
                    AppSettingsService.Save(_appSettings)
                End If
            End If
        Catch
        End Try
    End Sub

#Region "バーコマンド"

    Private Sub bbiRemoveSelected_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRemoveSelected.ItemClick
        RemoveSelectedRows()
    End Sub

    Private Sub bbiClearAll_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiClearAll.ItemClick
        ClearAllQueueItems()
    End Sub

    Private Sub bbiSelectAll_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSelectAll.ItemClick
        ' Nothing happens on an empty queue. Focus moves to the grid so keyboard actions apply to
        ' the selection.
        If _queueItems.Count = 0 Then Return
        viewQueue.SelectAll()
        gridQueue.Focus()
    End Sub

    Private Sub bbiExit_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiExit.ItemClick
        ' Closing goes through `MainForm_FormClosing`, so the batch confirmation and the settings
        ' save apply here as well.
        Me.Close()
    End Sub

    Private Sub ClearAllQueueItems()
        ' Clearing is ignored during a batch or on an empty queue. The pending preview is
        ' cancelled and the progress bar is reset to 0.
        If _isBatchRunning OrElse _queueItems.Count = 0 Then Return
        _queueItems.Clear()
        CancelPendingPreview()
        ResetPreviewDisplay(DefaultPreviewHint)
        SetStatusMessage("一覧をクリアしました。写真またはフォルダをドロップしてください。")
        SetBatchProgressValue(0)
        UpdateQueueSummaryLabel()
        UpdateActionEnableStates()
    End Sub

    ''' <summary>
    ''' グリッド上で選択されているユーザー選択行を、安全かつ即座に一覧から取り除きます。
    ''' </summary>
    Private Sub RemoveSelectedRows()
        If _isBatchRunning OrElse _queueItems.Count = 0 Then Return
        Dim selectedRows As Integer() = viewQueue.GetSelectedRows()
        If selectedRows Is Nothing OrElse selectedRows.Length = 0 Then Return

        ' Rows are collected as objects before any removal, because row handles refer to positions
        ' in the view, and those positions shift once items are removed.
        Dim itemsToRemove As New List(Of PhotoQueueItem)()
        For Each rowHandle As Integer In selectedRows
            ' Handles whose row is not a `PhotoQueueItem` are skipped.
            Dim itm As PhotoQueueItem = TryCast(viewQueue.GetRow(rowHandle), PhotoQueueItem)
            If itm IsNot Nothing Then itemsToRemove.Add(itm)
        Next

        For Each itm As PhotoQueueItem In itemsToRemove
            _queueItems.Remove(itm)
        Next

        ' Planned output names for the remaining items are recomputed with the preset just read
        ' from the UI.
        ReadFrontUiIntoPreset(_currentPreset)
        _batchService.UpdatePlannedFileNames(_queueItems, _currentPreset)
        viewQueue.RefreshData()
        UpdateQueueSummaryLabel()
        UpdateActionEnableStates()

        ' An emptied queue resets the preview to the hint. Otherwise a preview update is
        ' scheduled.
        If _queueItems.Count = 0 Then
            CancelPendingPreview()
            ResetPreviewDisplay(DefaultPreviewHint)
        Else
            SchedulePreviewUpdate()
        End If
    End Sub

    ''' <summary>
    ''' グリッド上でキーボードのショートカット（Delete／Ctrl + A）が入力された際の動作を設定する。
    ''' </summary>
    Private Sub gridQueue_ProcessGridKey(sender As Object, e As KeyEventArgs) Handles gridQueue.ProcessGridKey
        ' Delete is blocked during a batch, but Ctrl+A still works then if the queue has items.
        ' Setting `e.Handled` stops the grid's own handling of the key.
        If e.KeyCode = Keys.Delete AndAlso Not _isBatchRunning Then
            RemoveSelectedRows()
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.A AndAlso _queueItems.Count > 0 Then
            viewQueue.SelectAll()
            e.Handled = True
        End If
    End Sub

    Private Sub UpdateQueueSummaryLabel()
        ' The total is summed as a `Long`, formatted once, and shown in both the panel label and
        ' the status bar.
        Dim total As Long = 0
        For Each item As PhotoQueueItem In _queueItems
            total += item.OriginalFileSizeBytes
        Next
        Dim sizeStr As String = PhotoQueueItem.FormatByteSize(total)
        lblQueueCount.Text = String.Format("投入数：{0} 枚（元容量合計：{1}）", _queueItems.Count, sizeStr)
        bsiQueueCount.Caption = String.Format("投入数：{0} 枚（{1}）", _queueItems.Count, sizeStr)
    End Sub

    Private Sub SetStatusMessage(message As String)
        bsiStatusHint.Caption = message
    End Sub

    Private Sub SetBatchProgressValue(percent As Integer)
        ' The value is clamped to the range 0 to 100, so 130 shows as 100 and -5 as 0.
        Dim val = Math.Max(0, Math.Min(100, percent))
        beiBatchProgress.EditValue = val
    End Sub

    ''' <summary>
    ''' 読込状態やバッチ処理の状況に応じ、操作メニューやツールバー上の各アクションボタンの色と活性状態を決定する。
    ''' </summary>
    Private Sub UpdateActionEnableStates()
        Dim hasQueue As Boolean = _queueItems.Count > 0
        Dim selectedRows As Integer() = viewQueue.GetSelectedRows()
        ' Only non-negative handles count, because negative handles in the grid are not data rows.
        Dim hasSelectedRows As Boolean = hasQueue AndAlso selectedRows IsNot Nothing AndAlso selectedRows.Any(
            Function(h As Integer) h >= 0)
        Dim isLoading = (_activeLoadCount > 0)
        ' A batch can start only when the queue has items, no batch is running and
        ' `_activeLoadCount` is zero.
        Dim canRunBatch = hasQueue AndAlso Not _isBatchRunning AndAlso Not isLoading
        ' Once cancellation has been requested, the cancel button is disabled until the batch
        ' ends.
        Dim cancelPending = (_batchCts IsNot Nothing AndAlso _batchCts.IsCancellationRequested)
        ' The output folder is checked on disk each time, so a deleted folder disables the button.
        Dim hasOutputFolder = Not _isBatchRunning AndAlso _
                               Not String.IsNullOrWhiteSpace(_lastOutputDirectory) AndAlso _
                               Directory.Exists(_lastOutputDirectory)

        bbiAddFiles.Enabled = Not _isBatchRunning
        bbiAddFolder.Enabled = Not _isBatchRunning
        ' 一覧表(viewQueue)上で行が選択されている時のみ、一覧から選択項目を削除するボタンを有効化します
        bbiRemoveSelected.Enabled = If(_isBatchRunning, False, hasSelectedRows)
        ' 一覧表(viewQueue)上にデータ行が存在する時のみ、一覧内の項目を全消去するボタンを有効化します
        bbiClearAll.Enabled = If(_isBatchRunning, False, hasQueue)
        ' 一覧表(viewQueue) 上にデータ行が存在する時のみ、「すべて選択」ボタンを有効化します
        bbiSelectAll.Enabled = If(_isBatchRunning, False, hasQueue)
        bbiSettings.Enabled = Not _isBatchRunning
        bbiSettingsToolbar.Enabled = Not _isBatchRunning

        ' 一括実行中などは加工プリセットの切り替え及び管理をロック
        beiPreset.Enabled = Not _isBatchRunning
        bbiSavePreset.Enabled = Not _isBatchRunning
        bbiImportPreset.Enabled = Not _isBatchRunning
        bbiExportPreset.Enabled = Not _isBatchRunning

        ' 一覧表(viewQueue)に 1 つ以上のデータ行が存在しており、現在一括仕上げ処理が実行中でなく、かつ非同期の画像追加やフォルダスキャン作業等が実行中でない時のみ可能とします。
        bbiStartBatch.Enabled = canRunBatch
        bbiStartBatchToolbar.Enabled = canRunBatch
        ' The custom text color of the start button shows only while a batch can start.
        bbiStartBatchToolbar.ItemAppearance.Normal.Options.UseForeColor = canRunBatch
        ' 一括実行中で、まだキャンセルが要求されていない時のみキャンセルボタンを有効化します
        bbiCancelBatch.Enabled = (_isBatchRunning AndAlso Not cancelPending)

        ' プレビュー更新
        bbiRefreshPreview.Enabled = hasSelectedRows AndAlso Not _isBatchRunning

        ' 一括実行中ではなく、最後処理を行ったフォルダが存在している時のみ可能とする
        bbiOpenOutputFolder.Enabled = hasOutputFolder

    End Sub


    ''' <summary>
    ''' 画面上の設定ボタンやツールバー・メインメニューの設定アイコンをクリックした際、加工条件設定ダイアログを開きます。
    ''' </summary>
    Private Sub bbiSettings_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSettings.ItemClick, bbiSettingsToolbar.ItemClick
        OpenSettingsDialog()
    End Sub

    Private Sub OpenSettingsDialog()
        If _isBatchRunning Then Return
        ' The UI is read into the preset first so the dialog starts from the on-screen values.
        ReadFrontUiIntoPreset(_currentPreset)
        Using dlg As New SettingsDialog(_currentPreset, _appSettings)
            ' ダイアログの表示モーダル結果に応じて処理を分岐させます
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' With OK, the result preset is applied and the preview is rescheduled. On either
                ' result, the catalog is reloaded if the dialog reports changes, keeping the
                ' current preset name selected.
                ApplyPresetToUi(dlg.ResultPreset)
                If dlg.CatalogChanged Then
                    RefreshPresetCatalog(_currentPreset.PresetName)
                End If
                SetStatusMessage("詳細設定を反映しました。")
                SchedulePreviewUpdate()
            Else
                If dlg.CatalogChanged Then
                    RefreshPresetCatalog(_currentPreset.PresetName)
                End If
            End If
        End Using
    End Sub

    '''  <summary>
    ''' プリセットカタログを JSON フォルダから再読み込みし、プルダウン上のコレクションを更新します。
    ''' 指定名のプリセットが見つからない場合は、先頭のプリセットを選択します。
    ''' </summary>
    Private Sub RefreshPresetCatalog(ByVal selectDisplayName As String)
        ' `_suppressUiEvents` stays set while the combo is rebuilt and is cleared in Finally even
        ' if loading throws.
        _suppressUiEvents = True
        Try
            _presetCatalog = PresetStorageService.LoadCatalog()
            repPresetCombo.Items.Clear()
            For Each entry As PresetStorageService.PresetCatalogEntry In _presetCatalog
                repPresetCombo.Items.Add(entry)
            Next
            ' `idx` defaults to 0. The first case-insensitive match wins, so "food" selects an
            ' entry named "Food". An empty catalog leaves `EditValue` as Nothing.
            Dim idx As Integer = 0
            If Not String.IsNullOrWhiteSpace(selectDisplayName) Then
                For i As Integer = 0 To _presetCatalog.Count - 1
                    If String.Equals(_presetCatalog(i).DisplayName, selectDisplayName, StringComparison.OrdinalIgnoreCase) Then
                        idx = i
                        Exit For
                    End If
                Next
            End If
            If _presetCatalog.Count > 0 Then
                beiPreset.EditValue = _presetCatalog(idx)
            Else
                beiPreset.EditValue = Nothing
            End If
        Finally
            _suppressUiEvents = False
        End Try
    End Sub

#End Region

End Class
