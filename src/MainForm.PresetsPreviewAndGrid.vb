' Connects the main form's front settings strip, the Before/After preview area and the photo queue
' grid to the current BatchPreset and the batch service. Most control changes follow one path. The
' controls are read into _currentPreset, then the planned output file names of _queueItems are
' recomputed, then the grid is refreshed and a debounced preview update is scheduled. Presets come
' from the catalog combo, from named saves and from JSON import and export, and they reach the
' controls through ApplyPresetToUi. The _suppressUiEvents flag is raised while code writes control
' values, so the guarded change handlers do not re-run the pipeline once per assignment. The
' _isBatchRunning flag blocks preset actions and previews while a batch runs.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Front Settings Panel Events "

    ''' <summary>
    ''' Ignores selections made while code is writing controls or during a batch, and ignores items
    ''' that are not catalog entries carrying a preset. The bar item's EditValue is written with the
    ''' suppression flag raised, so any guarded handler that fires during that write returns early.
    ''' </summary>
    Private Sub repPresetCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles repPresetCombo.SelectedIndexChanged
        If _suppressUiEvents OrElse _isBatchRunning Then Return
        Dim combo As ComboBoxEdit = TryCast(sender, ComboBoxEdit)
        If combo Is Nothing Then Return
        Dim entry As PresetStorageService.PresetCatalogEntry = TryCast(combo.SelectedItem, PresetStorageService.PresetCatalogEntry)
        If entry Is Nothing OrElse entry.Preset Is Nothing Then Return

        _suppressUiEvents = True
        Try
            beiPreset.EditValue = entry
        Finally
            _suppressUiEvents = False
        End Try

        ' The preset is applied after the flag is lowered, because ApplyPresetToUi raises and
        ' lowers the same flag itself.
        ApplySelectedPresetEntry(entry)
        ' Closes the bar's in-place editor after the choice has been applied; ActiveEditItemLink
        ' is null when no bar editor is open.
        If barManagerMain.ActiveEditItemLink IsNot Nothing Then
            barManagerMain.ActiveEditItemLink.CloseEditor()
        End If
    End Sub

    Private Sub ApplySelectedPresetEntry(ByVal entry As PresetStorageService.PresetCatalogEntry)
        If entry Is Nothing OrElse entry.Preset Is Nothing Then
            Return
        End If

        ' Hands ApplyPresetToUi the result of entry.Preset.Clone() rather than entry.Preset
        ' itself. ApplyPresetToUi normalizes and clones whatever it receives.
        ApplyPresetToUi(entry.Preset.Clone())
        SetStatusMessage(String.Format("プリセット「{0}」を適用しました。", entry.DisplayName))
        ' ApplyPresetToUi does not schedule a preview on its own, so every caller has to do it.
        SchedulePreviewUpdate()
    End Sub

    Private Sub bbiSavePreset_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bbiSavePreset.ItemClick
        If _isBatchRunning Then Return

        ' Copies the control values into _currentPreset first, so the saved preset matches what
        ' the user sees rather than the last applied preset.
        ReadFrontUiIntoPreset(_currentPreset)
        Dim presetName As String = If(String.IsNullOrWhiteSpace(_currentPreset.PresetName), "マイプリセット", _currentPreset.PresetName)
        Dim input As String = XtraInputBox.Show(Me, "保存するプリセット名を入力してください：", "プリセットを保存", presetName)

        ' A blank or whitespace-only answer saves nothing. Otherwise the trimmed name is used both
        ' for the save and for the preset's new name.
        If Not String.IsNullOrWhiteSpace(input) Then
            Try
                PresetStorageService.SaveNamedPreset(_currentPreset, input.Trim())
                ' PresetName is assigned only after SaveNamedPreset returns. If the save throws,
                ' the current preset keeps its previous name and the catalog is not refreshed.
                _currentPreset.PresetName = input.Trim()
                RefreshPresetCatalog(_currentPreset.PresetName)
                SetStatusMessage(String.Format("プリセット「{0}」を保存しました。", _currentPreset.PresetName))
            Catch ex As Exception
                ' Errors are analyzed against the presets directory, since a named save has no
                ' user-chosen path.
                Dim info As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, PresetStorageService.GetPresetsDirectory(), "プリセットの保存")
                XtraMessageBox.Show(Me, info.DetailedMessage, "保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub bbiImportPreset_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bbiImportPreset.ItemClick
        If _isBatchRunning Then Return

        Using openDialog As New OpenFileDialog()
            openDialog.Title = "プリセット設定ファイルを読み込み"
            openDialog.Filter = "プリセット設定ファイル (*.json)|*.json|すべてのファイル (*.*)|*.*"
            ' Starts in the last preset folder. ResolveExistingFolder is given the presets
            ' directory as the alternative folder.
            openDialog.InitialDirectory = AppSettingsService.ResolveExistingFolder(_appSettings.LastPresetFolder, PresetStorageService.GetPresetsDirectory())
            openDialog.CheckFileExists = True

            If openDialog.ShowDialog(Me) = DialogResult.OK Then
                Try
                    ' Any exception from loading, from saving the settings or from applying the
                    ' preset ends up in the single Catch below, with the chosen file as the error
                    ' context.
                    Dim loaded As BatchPreset = PresetStorageService.LoadFromFile(openDialog.FileName)
                    Dim presetFolder As String = Path.GetDirectoryName(openDialog.FileName)
                    ' Path.GetDirectoryName can return Nothing or an empty string, for example for
                    ' a root path. The remembered folder is only replaced when a real directory is
                    ' found.
                    If Not String.IsNullOrWhiteSpace(presetFolder) Then
                        _appSettings.LastPresetFolder = presetFolder
                        AppSettingsService.Save(_appSettings)
                    End If

                    ' The loaded preset is passed in directly. ApplyPresetToUi normalizes it and
                    ' keeps the result of Clone() as _currentPreset. The last-folder setting has
                    ' already been saved by this point, so it is kept even if applying fails.
                    ApplyPresetToUi(loaded)
                    SchedulePreviewUpdate()
                    SetStatusMessage(String.Format("プリセット「{0}」を読み込みました。", loaded.PresetName))
                Catch ex As Exception
                    Dim info As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, openDialog.FileName, "プリセット設定ファイルの読み込み")
                    XtraMessageBox.Show(Me, info.DetailedMessage, "読込エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub bbiExportPreset_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bbiExportPreset.ItemClick
        If _isBatchRunning Then Return

        ' Syncs the controls into _currentPreset so that the exported file matches the screen.
        ReadFrontUiIntoPreset(_currentPreset)

        Using saveDialog As New SaveFileDialog()
            saveDialog.Title = "現在の設定をファイルへ書き出し"
            saveDialog.Filter = "プリセット設定ファイル (*.json)|*.json"
            saveDialog.InitialDirectory = AppSettingsService.ResolveExistingFolder(_appSettings.LastPresetFolder, PresetStorageService.GetPresetsDirectory())
            ' The suggested file name is the preset name passed through SanitizeFileNameSegment,
            ' with "photo-preset" as the fallback argument, plus ".json".
            saveDialog.FileName = FileRenameService.SanitizeFileNameSegment(_currentPreset.PresetName, "photo-preset") & ".json"

            If saveDialog.ShowDialog(Me) = DialogResult.OK Then
                Try
                    PresetStorageService.SaveToFile(_currentPreset, saveDialog.FileName)
                    Dim presetFolder As String = Path.GetDirectoryName(saveDialog.FileName)
                    If Not String.IsNullOrWhiteSpace(presetFolder) Then
                        _appSettings.LastPresetFolder = presetFolder
                        AppSettingsService.Save(_appSettings)
                    End If
                    ' The catalog is refreshed after every successful export, and the current
                    ' preset name is passed on.
                    RefreshPresetCatalog(_currentPreset.PresetName)
                    SetStatusMessage("プリセット設定ファイルを書き出しました：" & Path.GetFileName(saveDialog.FileName))
                Catch ex As Exception
                    Dim info As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, saveDialog.FileName, "プリセット設定ファイルの書き出し")
                    XtraMessageBox.Show(Me, info.DetailedMessage, "書出エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Calls Normalize on the caller's object, then stores its Clone() as _currentPreset. The
    ''' controls are written with _suppressUiEvents raised, so FrontSettingChanged returns early for
    ''' each assignment. The dependent work (labels, planned names, grid refresh) then runs once at
    ''' the end.
    ''' </summary>
    Private Sub ApplyPresetToUi(ByVal preset As BatchPreset)
        If preset Is Nothing Then Return

        preset.Normalize()
        _currentPreset = preset.Clone()

        _suppressUiEvents = True
        Try
            chkBrightFood.Checked = _currentPreset.EnableBrightFoodRetouch
            trkBrightFoodIntensity.Value = _currentPreset.BrightFoodIntensity

            ' These combos are driven by the enum's numeric value, so their item order must match
            ' the declaration order of WatermarkMode and OutputImageFormat.
            cboWatermarkMode.SelectedIndex = CInt(_currentPreset.WatermarkMode)
            cboOutputFormat.SelectedIndex = CInt(_currentPreset.OutputFormat)
            SyncResizePresetCombo(_currentPreset.EnableResize, _currentPreset.MaxLongEdgePixels)
        Finally
            _suppressUiEvents = False
        End Try

        ' Reads the controls straight back into _currentPreset. Because of SyncResizePresetCombo,
        ' a custom size such as 1400 selects index 6, and index 6 keeps the stored pixel value on
        ' the way back.
        UpdateFrontLabelsAndEnableStates()
        _batchService.UpdatePlannedFileNames(_queueItems, _currentPreset)
        viewQueue.RefreshData()
    End Sub

    ''' <summary>
    ''' Maps control state onto a preset, which is the inverse of ApplyPresetToUi. An unselected
    ''' combo (SelectedIndex -1) is clamped to 0 by Math.Max, so it becomes the enum's zero value
    ''' instead of an invalid one.
    ''' </summary>
    Private Sub ReadFrontUiIntoPreset(ByVal target As BatchPreset)
        If target Is Nothing Then Return
        target.EnableBrightFoodRetouch = chkBrightFood.Checked
        target.BrightFoodIntensity = trkBrightFoodIntensity.Value

        target.WatermarkMode = CType(Math.Max(0, cboWatermarkMode.SelectedIndex), WatermarkMode)
        target.OutputFormat = CType(Math.Max(0, cboOutputFormat.SelectedIndex), OutputImageFormat)

        ' Resize indexes 0 to 4 are fixed long-edge sizes (1200, 1000, 800, 1600, 640), index 5
        ' turns resizing off and index 6 enables it while leaving MaxLongEdgePixels alone. Index
        ' -1 or any index above 6 changes neither field.
        Select Case cboResizePreset.SelectedIndex
            Case 0
                target.EnableResize = True
                target.MaxLongEdgePixels = 1200
            Case 1
                target.EnableResize = True
                target.MaxLongEdgePixels = 1000
            Case 2
                target.EnableResize = True
                target.MaxLongEdgePixels = 800
            Case 3
                target.EnableResize = True
                target.MaxLongEdgePixels = 1600
            Case 4
                target.EnableResize = True
                target.MaxLongEdgePixels = 640
            Case 5
                target.EnableResize = False
            Case 6
                ' Index 6 is the custom choice. Its pixel value is never set here and is kept from
                ' whatever the preset already held.
                target.EnableResize = True
        End Select

        target.Normalize()
    End Sub

    ''' <summary>
    ''' Picks the combo index for a size and must stay the exact inverse of the table in
    ''' ReadFrontUiIntoPreset. When resizing is disabled, index 5 is chosen whatever the pixel value
    ''' is. Any size outside the five fixed ones selects 6, so 1200 maps to index 0 while 1400 maps
    ''' to 6.
    ''' </summary>
    Private Sub SyncResizePresetCombo(ByVal enableResize As Boolean, ByVal pixels As Integer)
        If Not enableResize Then
            cboResizePreset.SelectedIndex = 5
            Return
        End If

        Select Case pixels
            Case 1200 : cboResizePreset.SelectedIndex = 0
            Case 1000 : cboResizePreset.SelectedIndex = 1
            Case 800 : cboResizePreset.SelectedIndex = 2
            Case 1600 : cboResizePreset.SelectedIndex = 3
            Case 640 : cboResizePreset.SelectedIndex = 4
            Case Else : cboResizePreset.SelectedIndex = 6
        End Select
    End Sub

    ''' <summary>
    ''' Besides refreshing the label and the enabled state, this always re-reads the controls into
    ''' _currentPreset, so every caller ends with the preset in sync. The intensity slider stays
    ''' disabled while the retouch box is unchecked and during a batch.
    ''' </summary>
    Private Sub UpdateFrontLabelsAndEnableStates()
        lblBrightFoodIntensity.Text = $"補正の総合強度：{trkBrightFoodIntensity.Value}%"
        trkBrightFoodIntensity.Enabled = chkBrightFood.Checked AndAlso Not _isBatchRunning
        ReadFrontUiIntoPreset(_currentPreset)
    End Sub

    ''' <summary>
    ''' One handler serves all five front controls. The order matters: the preset is synced first,
    ''' because UpdatePlannedFileNames reads _currentPreset, and only then are the grid and the
    ''' preview refreshed.
    ''' </summary>
    Private Sub FrontSettingChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBrightFood.CheckedChanged, trkBrightFoodIntensity.EditValueChanged, cboWatermarkMode.SelectedIndexChanged, cboOutputFormat.SelectedIndexChanged, cboResizePreset.SelectedIndexChanged
        If _suppressUiEvents Then Return

        UpdateFrontLabelsAndEnableStates()
        _batchService.UpdatePlannedFileNames(_queueItems, _currentPreset)
        viewQueue.RefreshData()
        SchedulePreviewUpdate()

        ' The hint appears only when the change came from the resize combo itself, not from other
        ' controls while index 6 happens to be selected. It shows the pixel value that index 6
        ' keeps.
        If ReferenceEquals(sender, cboResizePreset) AndAlso cboResizePreset.SelectedIndex = 6 Then
            SetStatusMessage($"長辺のサイズは右上の「詳細設定」＞「書き出し・SEOリネーム」の「長辺最大」で指定できます（現在：{_currentPreset.MaxLongEdgePixels}px）。")
        End If
    End Sub

#End Region

#Region " Preview Mode Controls "

    Private Sub rgPreviewMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rgPreviewMode.SelectedIndexChanged
        ' Integer.TryParse leaves idx at 0 when the EditValue is not numeric, and a null EditValue
        ' also leaves it at 0. Both cases fall back to the PreviewViewMode with value 0.
        If _suppressUiEvents Then Return
        Dim idx As Integer = 0
        If rgPreviewMode.EditValue IsNot Nothing Then Integer.TryParse(rgPreviewMode.EditValue.ToString(), idx)
        Dim mode As PreviewViewMode = CType(idx, PreviewViewMode)
        ' Writes the mode back to the radio group and the bar check items under the suppression
        ' flag, so the radio write does not re-enter this handler.
        SyncPreviewModeUi(mode)
        ApplyPreviewViewMode(mode)
    End Sub

    ''' <summary>
    ''' The bar check items take the same two steps as the radio group, so all four controls show
    ''' the same mode whichever one the user clicked.
    ''' </summary>
    Private Sub bciPreviewSideBySide_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bciPreviewSideBySide.ItemClick
        SyncPreviewModeUi(PreviewViewMode.SideBySide)
        ApplyPreviewViewMode(PreviewViewMode.SideBySide)
    End Sub

    Private Sub bciPreviewAfterOnly_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bciPreviewAfterOnly.ItemClick
        SyncPreviewModeUi(PreviewViewMode.AfterOnly)
        ApplyPreviewViewMode(PreviewViewMode.AfterOnly)
    End Sub

    Private Sub bciPreviewBeforeOnly_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bciPreviewBeforeOnly.ItemClick
        SyncPreviewModeUi(PreviewViewMode.BeforeOnly)
        ApplyPreviewViewMode(PreviewViewMode.BeforeOnly)
    End Sub

    Private Sub bbiRefreshPreview_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles bbiRefreshPreview.ItemClick
        SchedulePreviewUpdate()
    End Sub

    ''' <summary>
    ''' Keeps the radio group and the three check items consistent: exactly one check item is
    ''' Checked when mode is one of the three named values. The flag makes
    ''' rgPreviewMode_SelectedIndexChanged ignore the EditValue write.
    ''' </summary>
    Private Sub SyncPreviewModeUi(ByVal mode As PreviewViewMode)
        _suppressUiEvents = True
        Try
            rgPreviewMode.EditValue = CInt(mode)
            bciPreviewSideBySide.Checked = (mode = PreviewViewMode.SideBySide)
            bciPreviewAfterOnly.Checked = (mode = PreviewViewMode.AfterOnly)
            bciPreviewBeforeOnly.Checked = (mode = PreviewViewMode.BeforeOnly)
        Finally
            _suppressUiEvents = False
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the two-column table. SideBySide sizes the columns 50/50 percent. A single-card
    ''' mode gives the shown column 100 percent and collapses the other to an absolute width of 0,
    ''' and also hides that card's panel. A mode outside the three cases leaves the layout
    ''' unchanged.
    ''' </summary>
    Private Sub ApplyPreviewViewMode(ByVal mode As PreviewViewMode)
        tblPreviewSplit.SuspendLayout()
        Try
            Select Case mode
                Case PreviewViewMode.SideBySide
                    tblPreviewSplit.ColumnStyles(0).SizeType = SizeType.Percent
                    tblPreviewSplit.ColumnStyles(0).Width = 50
                    tblPreviewSplit.ColumnStyles(1).SizeType = SizeType.Percent
                    tblPreviewSplit.ColumnStyles(1).Width = 50
                    pnlBeforeCard.Visible = True
                    pnlAfterCard.Visible = True
                Case PreviewViewMode.AfterOnly
                    tblPreviewSplit.ColumnStyles(0).SizeType = SizeType.Absolute
                    tblPreviewSplit.ColumnStyles(0).Width = 0
                    tblPreviewSplit.ColumnStyles(1).SizeType = SizeType.Percent
                    tblPreviewSplit.ColumnStyles(1).Width = 100
                    pnlBeforeCard.Visible = False
                    pnlAfterCard.Visible = True
                Case PreviewViewMode.BeforeOnly
                    tblPreviewSplit.ColumnStyles(0).SizeType = SizeType.Percent
                    tblPreviewSplit.ColumnStyles(0).Width = 100
                    tblPreviewSplit.ColumnStyles(1).SizeType = SizeType.Absolute
                    tblPreviewSplit.ColumnStyles(1).Width = 0
                    pnlBeforeCard.Visible = True
                    pnlAfterCard.Visible = False
            End Select
        Finally
            ' ResumeLayout sits in Finally so that the table is never left with layout suspended.
            tblPreviewSplit.ResumeLayout()
        End Try
    End Sub

#End Region

#Region " Grid Events "

    ''' <summary>
    ''' The preview follows the focused row. A selection change alone only refreshes which actions
    ''' are enabled.
    ''' </summary>
    Private Sub viewQueue_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles viewQueue.FocusedRowChanged
        UpdateActionEnableStates()
        SchedulePreviewUpdate()
    End Sub

    Private Sub viewQueue_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles viewQueue.SelectionChanged
        UpdateActionEnableStates()
    End Sub

    Private Sub viewQueue_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles viewQueue.DoubleClick
        Dim mouseArgs = TryCast(e, DevExpress.Utils.DXMouseEventArgs)
        ' For a mouse double-click, hits outside a row or cell (headers, empty space) are ignored.
        ' If e is not a DXMouseEventArgs, no hit test is made and the focused row is used.
        If mouseArgs IsNot Nothing Then
            Dim hitInfo = viewQueue.CalcHitInfo(mouseArgs.Location)
            If Not hitInfo.InRow AndAlso Not hitInfo.InRowCell Then Return
        End If
        Dim selected As PhotoQueueItem = TryCast(viewQueue.GetFocusedRow(), PhotoQueueItem)
        If selected IsNot Nothing Then
            SchedulePreviewUpdate()
            ShowImageDetailsDialog(selected)
        End If
    End Sub

    ''' <summary>
    ''' Syncs the controls into _currentPreset first, so that the output folder and the EXIF-strip
    ''' line reflect the current settings. It then builds a three-section report and shows it with a
    ''' warning icon when GPS data was found.
    ''' </summary>
    Private Sub ShowImageDetailsDialog(ByVal item As PhotoQueueItem)
        If item Is Nothing Then Return
        ReadFrontUiIntoPreset(_currentPreset)

        Dim exifDetailed As ExifInspectorService.DetailedExifInfo = ExifInspectorService.InspectDetailed(item.SourcePath)
        Dim outputFolder As String = FileRenameService.ResolveOutputDirectory(item.SourcePath, _currentPreset)

        Dim sb As New StringBuilder()
        sb.AppendLine("【ファイル情報】")
        sb.AppendLine("・ファイル名：" & item.FileName)
        sb.AppendLine("・元パス：" & item.SourcePath)
        sb.AppendLine($"・元解像度 / 容量：{item.OriginalResolutionText} ／ {item.OriginalSizeText}")
        sb.AppendLine()
        sb.AppendLine("【EXIF / GPS 検査結果】")

        ' The extension is compared case-insensitively, so ".WEBP" counts. With GPS found, the GPS
        ' line is shown whatever the format. A WebP file with EXIF but no detected GPS gets the
        ' "cannot be determined" line instead of "none".
        Dim isSrcWebP As Boolean = String.Equals(Path.GetExtension(item.SourcePath), ".webp", StringComparison.OrdinalIgnoreCase)
        If exifDetailed.HasGpsMetadata Then
            sb.AppendLine("・GPS位置情報：検出あり（" & If(String.IsNullOrWhiteSpace(exifDetailed.GpsSummary), "位置情報あり", exifDetailed.GpsSummary) & "）")
        ElseIf isSrcWebP AndAlso exifDetailed.HasExifMetadata Then
            sb.AppendLine("・GPS位置情報：WebP 画像のため判定できません（EXIF は書き出し時にすべて削除されます）")
        Else
            sb.AppendLine("・GPS位置情報：検出なし")
        End If

        ' A tag count appears only when it is positive, so metadata reported with zero tags prints
        ' a plain "present".
        sb.AppendLine("・EXIF情報：" & If(exifDetailed.HasExifMetadata,
                                   (If(exifDetailed.TotalExifTagCount > 0, $"あり（{exifDetailed.TotalExifTagCount} 項目）", "あり")),
                                   "なし"))

        ' Joins make and model with a space and drops blanks. For example, make "X" with an empty
        ' model gives "X", and two blanks omit the camera line entirely.
        Dim camText As String = String.Join(" ", {exifDetailed.CameraMake, exifDetailed.CameraModel}.Where(Function(s) Not String.IsNullOrWhiteSpace(s)))
        If Not String.IsNullOrWhiteSpace(camText) Then
            sb.AppendLine("・撮影カメラ：" & camText)
        End If
        If Not String.IsNullOrWhiteSpace(exifDetailed.DateTimeTaken) Then
            sb.AppendLine("・撮影日時：" & exifDetailed.DateTimeTaken)
        End If
        If Not String.IsNullOrWhiteSpace(exifDetailed.Software) Then
            sb.AppendLine("・作成ソフト：" & exifDetailed.Software)
        End If
        sb.AppendLine("・書き出し時のEXIF削除設定：" & If(_currentPreset.StripExifMetadata, "ON（GPS・機種情報を完全除去）", "OFF"))

        sb.AppendLine()
        sb.AppendLine("【出力予定・結果】")
        sb.AppendLine("・出力予定名：" & item.PlannedOutputFileName)
        sb.AppendLine("・出力先フォルダ：" & outputFolder)
        ' Output dimensions and path are listed only for succeeded items that have an output path.
        ' Any other state, including success without a path, shows the status text instead.
        If item.Status = PhotoProcessStatus.Succeeded AndAlso Not String.IsNullOrWhiteSpace(item.OutputPath) Then
            sb.AppendLine($"・変換後解像度 / 容量：{item.OutputResolutionText} ／ {item.OutputSizeText}（削減率 {item.ReductionRateText}）")
            sb.AppendLine("・出力フルパス：" & item.OutputPath)
        Else
            sb.AppendLine("・処理状態：" & item.StatusText)
        End If

        ' TrimEnd removes the line break left by the last AppendLine.
        XtraMessageBox.Show(Me, sb.ToString().TrimEnd(), "画像の詳細・EXIF/GPS情報 - " & item.FileName, MessageBoxButtons.OK, If(exifDetailed.HasGpsMetadata, MessageBoxIcon.Warning, MessageBoxIcon.Information))
    End Sub

    Private Sub viewQueue_RowStyle(ByVal sender As Object, ByVal e As RowStyleEventArgs) Handles viewQueue.RowStyle
        ' Negative row handles are not data rows and are skipped.
        If e.RowHandle < 0 Then Return

        Dim item As PhotoQueueItem = TryCast(viewQueue.GetRow(e.RowHandle), PhotoQueueItem)
        If item Is Nothing Then Return

        ' Only finished states get a background: failed, cancelled and succeeded. Processing and
        ' any other status keep the default row colors.
        Select Case item.Status
            Case PhotoProcessStatus.Failed
                e.Appearance.BackColor = ColorStatusErrorBack
                e.Appearance.Options.UseBackColor = True
            Case PhotoProcessStatus.Cancelled
                e.Appearance.BackColor = ColorStatusWarningBack
                e.Appearance.Options.UseBackColor = True
            Case PhotoProcessStatus.Succeeded
                e.Appearance.BackColor = ColorStatusSuccessBack
                e.Appearance.Options.UseBackColor = True
        End Select
    End Sub

    ''' <summary>
    ''' Styles single cells: the EXIF badge when GPS was found, the reduction rate for succeeded
    ''' items, and the status text by state. The bold font is applied only when _gridBoldFont has
    ''' been created.
    ''' </summary>
    Private Sub viewQueue_RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles viewQueue.RowCellStyle
        Dim item As PhotoQueueItem = TryCast(viewQueue.GetRow(e.RowHandle), PhotoQueueItem)
        If item Is Nothing Then Return

        If Object.ReferenceEquals(e.Column, colExifBadge) AndAlso item.HasGpsMetadata Then
            e.Appearance.ForeColor = ColorStatusWarningFore
            e.Appearance.BackColor = ColorStatusWarningBack
            e.Appearance.Options.UseForeColor = True
            e.Appearance.Options.UseBackColor = True
            If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
        ElseIf Object.ReferenceEquals(e.Column, colReductionRate) AndAlso item.Status = PhotoProcessStatus.Succeeded Then
            e.Appearance.ForeColor = ColorStatusSuccessFore
            e.Appearance.Options.UseForeColor = True
            If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
        ElseIf Object.ReferenceEquals(e.Column, colStatus) Then
            Select Case item.Status
                Case PhotoProcessStatus.Succeeded
                    e.Appearance.ForeColor = ColorStatusSuccessFore
                    e.Appearance.Options.UseForeColor = True
                    If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
                Case PhotoProcessStatus.Failed
                    e.Appearance.ForeColor = ColorStatusErrorFore
                    e.Appearance.Options.UseForeColor = True
                    If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
                Case PhotoProcessStatus.Cancelled
                    e.Appearance.ForeColor = ColorStatusWarningFore
                    e.Appearance.Options.UseForeColor = True
                    If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
                Case PhotoProcessStatus.Processing
                    e.Appearance.ForeColor = ColorStatusRunningFore
                    e.Appearance.Options.UseForeColor = True
                    If _gridBoldFont IsNot Nothing Then e.Appearance.Font = _gridBoldFont
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stop followed by Start restarts the debounce interval. A burst of calls therefore leads to
    ''' one timer tick, one interval after the last call. During a batch no preview is scheduled at
    ''' all.
    ''' </summary>
    Private Sub SchedulePreviewUpdate()
        If _isBatchRunning Then Return
        _previewDebounceTimer.Stop()
        _previewDebounceTimer.Start()
    End Sub

    Private Sub ResetPreviewDisplay(ByVal statusText As String)
        ' Both picture boxes are cleared through ReplacePictureImage, and the captions go back to
        ' their default Before/After texts.
        ReplacePictureImage(picBefore, Nothing)
        ReplacePictureImage(picAfter, Nothing)
        lblBeforeCaption.Text = "加工前（Before）"
        lblAfterCaption.Text = "加工後（After・推定出力）"
        lblPreviewStatus.Text = statusText
    End Sub

    ''' <summary>
    ''' Stopping the timer first prevents a new preview from being started by a pending tick while
    ''' the running preview's token source is cancelled and disposed.
    ''' </summary>
    Private Sub CancelPendingPreview()
        _previewDebounceTimer.Stop()
        CancelAndDisposeCts(_previewCts)
    End Sub

    Private Sub viewQueue_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles viewQueue.PopupMenuShowing
        ' Turns off the grid's built-in row menu, so that gridQueue_MouseUp is what shows
        ' popupQueueMenu over rows.
        If e.MenuType = GridMenuType.Row Then
            e.Allow = False
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking an unselected row makes it the only selected and focused row. Right-clicking
    ''' a row that is already selected keeps the multi-selection and only moves the focus. On empty
    ''' grid space the menu opens with the selection unchanged, and other areas such as headers open
    ''' nothing.
    ''' </summary>
    Private Sub gridQueue_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gridQueue.MouseUp
        If e.Button <> MouseButtons.Right Then Return
        Dim hitInfo = viewQueue.CalcHitInfo(e.Location)
        If hitInfo.InRow OrElse hitInfo.InRowCell Then
            If Not viewQueue.IsRowSelected(hitInfo.RowHandle) Then
                viewQueue.ClearSelection()
                viewQueue.FocusedRowHandle = hitInfo.RowHandle
                viewQueue.SelectRow(hitInfo.RowHandle)
            Else
                viewQueue.FocusedRowHandle = hitInfo.RowHandle
            End If
            UpdateContextMenuStates()
            popupQueueMenu.ShowPopup(gridQueue.PointToScreen(e.Location))
        ElseIf hitInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.EmptyRow OrElse hitInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.None Then
            UpdateContextMenuStates()
            popupQueueMenu.ShowPopup(gridQueue.PointToScreen(e.Location))
        End If
    End Sub

    ''' <summary>
    ''' Both preview pictures share one handler, and the menu opens at the click point of whichever
    ''' picture raised the event.
    ''' </summary>
    Private Sub picPreview_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picBefore.MouseUp, picAfter.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim ctrl = TryCast(sender, Control)
            If ctrl IsNot Nothing Then
                UpdateContextMenuStates()
                popupPreviewMenu.ShowPopup(ctrl.PointToScreen(e.Location))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Menu states are refreshed again in BeforePopup, so they are current however the popup was
    ''' opened. When the popup is opened from MouseUp they are therefore computed twice.
    ''' </summary>
    Private Sub popupQueueMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles popupQueueMenu.BeforePopup
        UpdateContextMenuStates()
    End Sub

    Private Sub popupPreviewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles popupPreviewMenu.BeforePopup
        UpdateContextMenuStates()
    End Sub

#End Region

End Class
