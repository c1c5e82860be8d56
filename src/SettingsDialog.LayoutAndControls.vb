' Sizes, lays out and keeps in sync the editors of a preset settings dialog, and moves values
' between them and a BatchPreset. Values flow in two directions: ApplyPresetToControls writes a
' preset into the editors, and every editor change goes through AnySettingChanged to
' UpdateLabelsAndStates. That method refreshes labels, enabled states and row visibility, then
' copies the editors back into _workingPreset through ReadControlsIntoPreset. The shared
' _suppressEvents flag stops that round trip while a preset is being loaded. The table layouts
' built by ArrangeGroupAsSingleColumn must exist before SyncTableRowHeightsWithVisibility can
' collapse hidden rows.
Imports WebPhotoBatchStudio.Models
Imports WebPhotoBatchStudio.Services

Partial Public Class SettingsDialog
    Inherits DevExpress.XtraEditors.XtraForm

#Region "UI 設定・アイコン・ツールチップ"

    '' 各ボタンがテキスト幅に応じた十分なサイズになるように引き上げる
    Private Sub EnsureAllButtonsFitText()
        ' The padding is 16 pixels times the DPI factor, and the height margin below is 4 pixels
        ' times it. At a factor of 1.5 that adds 24 pixels of width and 6 of height to each
        ' button's best size.
        Dim scale = FormLocationHelper.GetDpiScale(Me)
        Dim padding = CInt(16 * scale)
        Dim buttons = New DevExpress.XtraEditors.SimpleButton() {
            btnBrowseLogo,
            btnBrowseOutputFolder,
            btnImportJson,
            btnExportJson,
            btnOk,
            btnCancel
        }
        For Each b In buttons
            ' Unassigned buttons are skipped, so the array may hold Nothing.
            If b Is Nothing Then Continue For
            Dim best = b.CalcBestSize()
            ' Taking the larger of the existing minimum and the measured size means a button never
            ' shrinks. Because the result becomes the new MinimumSize, repeated calls can only
            ' grow it.
            Dim w = Math.Max(b.MinimumSize.Width, best.Width + padding)
            Dim h = Math.Max(b.MinimumSize.Height, best.Height + CInt(4 * scale))
            b.MinimumSize = New Size(w, h)
            b.Size = New Size(w, h)
        Next
    End Sub

    '' TrackBar の1行高さをDPIスケールに応じて抑える
    Private Sub ApplyCompactTrackBarHeights()
        ' The factor is never below 1, so at 96 DPI or lower the height stays 24 pixels. At 144
        ' DPI it becomes 36.
        Dim scale = Math.Max(1.0F, Me.DeviceDpi / 96.0F)
        Dim h = CInt(24 * scale)
        Dim bars = New DevExpress.XtraEditors.TrackBarControl() {
            trkBrightness, trkContrast, trkSaturation, trkWarmth,
            trkShadowIntensity, trkSharpenIntensity,
            trkWatermarkOpacity, trkWatermarkSize, trkWatermarkMargin,
            trkQuality
        }
        For Each bar In bars
            ' The built-in labels are hidden because each value is shown in a separate label
            ' written by UpdateLabelsAndStates.
            bar.Properties.ShowLabels = False
            bar.Properties.TickStyle = System.Windows.Forms.TickStyle.BottomRight
            ' A width of 0 in both limits leaves the width free while pinning the height to
            ' exactly h.
            bar.MinimumSize = New Size(0, h)
            bar.MaximumSize = New Size(0, h)
        Next
    End Sub

    '' ボタンアイコンとツールチップを設定する
    Private Sub ConfigureIconsAndTooltips()
        SetButtonIcon(btnBrowseLogo, "FolderBrowse", 15)
        SetButtonIcon(btnBrowseOutputFolder, "FolderBrowse", 15)
        SetButtonIcon(btnImportJson, "ImportJson", 15)
        SetButtonIcon(btnExportJson, "ExportJson", 15)
        SetSuperTip(chkStripExif, "プライバシー保護（EXIF/GPS完全削除）", "スマホ写真に含まれるGPS位置情報や撮影機種・日時情報を書き出し時に完全除去します。")
        SetSuperTip(btnImportJson, "プリセット設定ファイルを読み込み", "保存済みのプリセット設定ファイルを読み込み、全タブの設定を一括反映します。")
        SetSuperTip(btnExportJson, "現在の設定をファイルへ書き出し", "現在編集中の全設定を任意のフォルダへプリセット設定ファイルとして書き出します。")
    End Sub

    '' ボタンに SVG アイコンを設定する
    Private Shared Sub SetButtonIcon(ByVal btn As DevExpress.XtraEditors.SimpleButton, ByVal key As String, ByVal sizePx As Integer)
        ' A missing button is ignored instead of failing. Only the key is passed on, and
        ' SvgIconProvider supplies the image.
        If btn Is Nothing Then Return
        btn.ImageOptions.SvgImage = SvgIconProvider.GetIcon(key)
        btn.ImageOptions.SvgImageSize = New Size(sizePx, sizePx)
        btn.ImageOptions.SvgImageColorizationMode = DevExpress.Utils.SvgImageColorizationMode.Default
        ' The icon is square at sizePx, with a fixed 6-pixel gap between icon and text.
        btn.ImageOptions.ImageToTextIndent = 6
    End Sub

    '' タイトルと本文からなるツールチップを設定する
    Private Shared Sub SetSuperTip(ByVal ctrl As DevExpress.XtraEditors.BaseControl, ByVal title As String, ByVal body As String)
        ' A null control is ignored. Any existing SuperTip is replaced by a new one holding one
        ' title item and one body item.
        If ctrl Is Nothing Then Return
        Dim tip = New DevExpress.Utils.SuperToolTip()
        tip.Items.Add(New DevExpress.Utils.ToolTipTitleItem() With {.Text = title})
        tip.Items.Add(New DevExpress.Utils.ToolTipItem() With {.Text = body})
        ctrl.SuperTip = tip
    End Sub

#End Region

#Region "レイアウトアレンジ・高さ同期"

    ' タブのレイアウトを整える
    Private Sub ArrangeTabLayouts()
        ' Each tab's layout control is frozen while its groups are rebuilt. The Try/Finally makes
        ' sure EndUpdate runs even if arranging throws, so the control is never left frozen.
        lcRetouch.BeginUpdate()
        Try
            ArrangeColorTuneAsTwoColumns()
            ArrangeGroupAsSingleColumn(grpShadowSharpen, False,
                                       lciChkShadowHighlight, lciLblShadowIntensity, lciTrkShadowIntensity,
                                       lciChkSharpen, lciLblSharpenIntensity, lciTrkSharpenIntensity)
            ' Passing True makes the last item, the empty filler, take all remaining height as a
            ' 100 percent row. The real groups stay packed at the top.
            ArrangeGroupAsSingleColumn(rootRetouch, True, grpColorTune, grpShadowSharpen, emptyRetouch)
        Finally
            lcRetouch.EndUpdate()
        End Try

        lcPrivacy.BeginUpdate()
        Try
            ' A single item still gets its own one-row table, so its row height follows its
            ' content.
            ArrangeGroupAsSingleColumn(grpPrivacy, False, lciChkStripExif)
            ArrangeGroupAsSingleColumn(grpWatermarkDetail, False,
                                       lciWatermarkMode,
                                       lciWatermarkText, lciWatermarkTextStyle,
                                       lciLogoPicker,
                                       lciWatermarkPosition,
                                       lciLblWatermarkOpacity, lciTrkWatermarkOpacity,
                                       lciLblWatermarkSize, lciTrkWatermarkSize,
                                       lciLblWatermarkMargin, lciTrkWatermarkMargin)
            ' emptyPrivacy is the last item here and takes the leftover space.
            ArrangeGroupAsSingleColumn(rootPrivacy, True, grpPrivacy, grpWatermarkDetail, emptyPrivacy)
        Finally
            lcPrivacy.EndUpdate()
        End Try

        lcOutput.BeginUpdate()
        Try
            ArrangeGroupAsSingleColumn(grpOutputQuality, False,
                                       lciChkEnableResize, lciResizeDetail,
                                       lciOutputFormat, lciLblQuality, lciTrkQuality)
            ArrangeGroupAsSingleColumn(grpSeoRename, False,
                                       lciChkEnableSeoRename, lciRenamePrefix,
                                       lciRenameDetail, lciRenameSample)
            ArrangeGroupAsSingleColumn(grpDestination, False,
                                       lciOutputFolderMode, lciSubFolderName,
                                       lciCustomOutput, lciChkIncludeSubfolders)
            ' Row order follows argument order: quality, rename, destination, then the filler.
            ArrangeGroupAsSingleColumn(rootOutput, True,
                                       grpOutputQuality, grpSeoRename, grpDestination, emptyOutput)
        Finally
            lcOutput.EndUpdate()
        End Try
    End Sub

    ' 補正グループ（色味の調整）を2列に統合する
    Private Sub ArrangeColorTuneAsTwoColumns()
        ' Builds two 50 percent columns and five auto-sized rows. Row 0 holds the note spanning
        ' both columns. Rows 1 and 2 hold brightness and contrast as label over slider. Rows 3 and
        ' 4 do the same for saturation and warmth.
        grpColorTune.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
        Dim options = grpColorTune.OptionsTableLayoutGroup
        ' Empty auto-size rows and columns shrink to nothing, and the default auto-size length is
        ' 0. Only content decides their size.
        options.ShrinkEmptyAutoSizeDefinition = DevExpress.Utils.DefaultBoolean.True
        options.AutoSizeDefaultDefinitionLength = 0
        options.ColumnDefinitions.Clear()
        options.ColumnDefinitions.Add(New DevExpress.XtraLayout.ColumnDefinition() With {.SizeType = System.Windows.Forms.SizeType.Percent, .Width = 50.0})
        options.ColumnDefinitions.Add(New DevExpress.XtraLayout.ColumnDefinition() With {.SizeType = System.Windows.Forms.SizeType.Percent, .Width = 50.0})
        options.RowDefinitions.Clear()
        ' Five rows, indexes 0 to 4, match the largest RowIndex assigned below. Any new item
        ' placed below row 4 needs another definition.
        For r = 0 To 4
            options.RowDefinitions.Add(New DevExpress.XtraLayout.RowDefinition() With {.SizeType = System.Windows.Forms.SizeType.AutoSize, .Height = 24.0})
        Next
        lciRetouchNote.OptionsTableLayoutItem.RowIndex = 0
        lciRetouchNote.OptionsTableLayoutItem.ColumnIndex = 0
        ' The note spans both columns so its text can use the full group width.
        lciRetouchNote.OptionsTableLayoutItem.ColumnSpan = 2
        lciLblBrightness.OptionsTableLayoutItem.RowIndex = 1 : lciLblBrightness.OptionsTableLayoutItem.ColumnIndex = 0
        lciLblContrast.OptionsTableLayoutItem.RowIndex = 1 : lciLblContrast.OptionsTableLayoutItem.ColumnIndex = 1
        lciTrkBrightness.OptionsTableLayoutItem.RowIndex = 2 : lciTrkBrightness.OptionsTableLayoutItem.ColumnIndex = 0
        lciTrkContrast.OptionsTableLayoutItem.RowIndex = 2 : lciTrkContrast.OptionsTableLayoutItem.ColumnIndex = 1
        lciLblSaturation.OptionsTableLayoutItem.RowIndex = 3 : lciLblSaturation.OptionsTableLayoutItem.ColumnIndex = 0
        lciLblWarmth.OptionsTableLayoutItem.RowIndex = 3 : lciLblWarmth.OptionsTableLayoutItem.ColumnIndex = 1
        lciTrkSaturation.OptionsTableLayoutItem.RowIndex = 4 : lciTrkSaturation.OptionsTableLayoutItem.ColumnIndex = 0
        lciTrkWarmth.OptionsTableLayoutItem.RowIndex = 4 : lciTrkWarmth.OptionsTableLayoutItem.ColumnIndex = 1
    End Sub

    ' グループを1列の表レイアウトとして指定順に並べる
    Private Shared Sub ArrangeGroupAsSingleColumn(ByVal group As DevExpress.XtraLayout.LayoutControlGroup,
                                                  ByVal lastRowFillsRest As Boolean,
                                                  ByVal ParamArray items As DevExpress.XtraLayout.BaseLayoutItem())
        ' Any earlier row and column definitions are cleared, so calling this again rebuilds the
        ' table from scratch.
        group.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table
        Dim options = group.OptionsTableLayoutGroup
        options.ShrinkEmptyAutoSizeDefinition = DevExpress.Utils.DefaultBoolean.True
        options.AutoSizeDefaultDefinitionLength = 0
        options.ColumnDefinitions.Clear()
        options.ColumnDefinitions.Add(New DevExpress.XtraLayout.ColumnDefinition() With {.SizeType = System.Windows.Forms.SizeType.Percent, .Width = 100.0})
        options.RowDefinitions.Clear()
        For i = 0 To items.Length - 1
            ' Only the final item can fill, and only when lastRowFillsRest is True. With three
            ' items and True, rows 0 and 1 are AutoSize at 24 and row 2 is Percent at 100. With
            ' False, all three are AutoSize.
            Dim fill = lastRowFillsRest AndAlso i = items.Length - 1
            options.RowDefinitions.Add(New DevExpress.XtraLayout.RowDefinition() With {
                .SizeType = If(fill, System.Windows.Forms.SizeType.Percent, System.Windows.Forms.SizeType.AutoSize),
                .Height = If(fill, 100.0, 24.0)})
            ' An item's row index is its position in the argument list, so the call order sets the
            ' visual order from top to bottom.
            items(i).OptionsTableLayoutItem.RowIndex = i
            items(i).OptionsTableLayoutItem.ColumnIndex = 0
        Next
    End Sub

    ' 表レイアウトを使っているグループについて、非表示の行定義を off にする
    Private Shared Sub SyncTableRowHeightsWithVisibility(ByVal group As DevExpress.XtraLayout.LayoutControlGroup)
        ' Groups not set to table mode are left alone, because their RowDefinitions do not drive
        ' the layout.
        If group Is Nothing OrElse Not group.LayoutMode = DevExpress.XtraLayout.Utils.LayoutMode.Table Then Return
        Dim defs = group.OptionsTableLayoutGroup.RowDefinitions
        For Each li As DevExpress.XtraLayout.BaseLayoutItem In group.Items
            Dim r = li.OptionsTableLayoutItem.RowIndex
            ' Items whose row index has no matching definition are skipped instead of indexing out
            ' of range.
            If r < 0 OrElse r >= defs.Count Then Continue For
            Dim rowDefinition = defs(r)
            ' Percent rows are never hidden, so the filler row keeps taking the leftover space.
            If rowDefinition.SizeType = System.Windows.Forms.SizeType.Percent Then Continue For
            ' A row counts as wanted unless its item is Never shown or shown only in
            ' customization. Hiding the row definition too lets the row take no height.
            Dim want = li.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Never AndAlso li.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            ' The row is written only when its state differs, which avoids needless layout
            ' changes.
            If rowDefinition.Visible <> want Then rowDefinition.Visible = want
        Next
    End Sub

    ' 行パネルの高さを自然状態に抑える
    Private Sub AdjustRowPanelHeights()
        Dim panels = New System.Windows.Forms.TableLayoutPanel() {
            tblWatermarkTextStyle, tblLogoPicker, tblResizeDetail,
            tblRenameDetail, tblCustomOutput
        }
        For Each panel In panels
            If panel Is Nothing Then Continue For
            ' Any earlier height pin is cleared first, so the measurement below comes from the
            ' panel's contents and not from a limit set by a previous call.
            panel.MinimumSize = Size.Empty
            panel.MaximumSize = Size.Empty
            ' The width is held at the current width, but at least 1, and the height is left open.
            ' The result is the height the contents need at that width.
            Dim h = panel.GetPreferredSize(New Size(Math.Max(1, panel.Width), 0)).Height
            ' If the measurement is 0, the panel is left without limits instead of being pinned to
            ' zero height.
            If h > 0 Then
                panel.MinimumSize = New Size(0, h)
                panel.MaximumSize = New Size(0, h)
            End If
        Next
    End Sub

#End Region

#Region "コントロール連携・数値反映"

    ' 外部で読み込んだプリセット内容を画面上の全コントロールへ一括反映
    Private Sub ApplyPresetToControls(ByVal preset As BatchPreset)
        If preset Is Nothing Then Return
        ' Normalize runs on the passed object itself, so the caller's preset is changed before its
        ' values reach the editors.
        preset.Normalize()
        ' Every assignment below raises a change event handled by AnySettingChanged. With the flag
        ' set, those handlers return at once. Without it, UpdateLabelsAndStates would copy
        ' half-loaded editors back into _workingPreset after each single assignment.
        _suppressEvents = True
        Try
            trkBrightness.Value = preset.BrightnessAdjust
            trkContrast.Value = preset.ContrastAdjust
            trkSaturation.Value = preset.SaturationAdjust
            trkWarmth.Value = preset.WarmthAdjust
            chkShadowHighlight.Checked = preset.EnableShadowHighlightCorrection
            trkShadowIntensity.Value = preset.ShadowLiftIntensity
            chkSharpen.Checked = preset.EnableSharpen
            trkSharpenIntensity.Value = preset.SharpenIntensity
            chkStripExif.Checked = preset.StripExifMetadata

            ' The enum's integer value is used as the list index, so the combo items must be in
            ' the same order as the enum members.
            cboWatermarkMode.SelectedIndex = CInt(preset.WatermarkMode)
            txtWatermarkText.Text = preset.WatermarkText
            ' If the hex text cannot be turned into a color, white is used.
            colorWatermarkText.Color = ParseDrawingColor(preset.WatermarkTextColorHex, Color.White)
            chkWatermarkOutline.Checked = preset.WatermarkTextOutline
            txtWatermarkLogoPath.Text = preset.WatermarkLogoPath
            cboWatermarkPosition.SelectedIndex = CInt(preset.WatermarkPosition)
            trkWatermarkOpacity.Value = preset.WatermarkOpacityPercent
            trkWatermarkSize.Value = preset.WatermarkSizePercent
            trkWatermarkMargin.Value = preset.WatermarkMarginPercent

            chkEnableResize.Checked = preset.EnableResize
            spnMaxLongEdge.Value = preset.MaxLongEdgePixels
            chkPreventUpscale.Checked = preset.PreventUpscale
            cboOutputFormat.SelectedIndex = CInt(preset.OutputFormat)
            ' The slider never gets a quality below 10.
            trkQuality.Value = Math.Max(10, preset.Quality)

            chkEnableSeoRename.Checked = preset.EnableSeoRename
            txtRenamePrefix.Text = preset.RenamePrefix
            ' An underscore maps to index 1 and anything else to index 0. ReadControlsIntoPreset
            ' maps index 1 back to "_" and everything else to "-", so any other separator comes
            ' back as a hyphen.
            cboRenameSeparator.SelectedIndex = If(preset.RenameSeparator = "_", 1, 0)
            spnRenameDigits.Value = preset.RenameDigits
            spnRenameStart.Value = preset.RenameStartNumber

            cboOutputFolderMode.SelectedIndex = CInt(preset.OutputFolderMode)
            txtSubFolderName.Text = preset.SubFolderName
            txtCustomOutputFolder.Text = preset.CustomOutputFolder
            chkIncludeSubfolders.Checked = preset.IncludeSubfoldersOnDrop
        Finally
            ' The flag is cleared in Finally, so a failed assignment cannot leave change events
            ' silenced for good.
            _suppressEvents = False
        End Try
        ' One refresh after all values are in place updates labels and states and copies the
        ' editors into _workingPreset.
        UpdateLabelsAndStates()
    End Sub

    ' 現在の画面入力をプリセットオブジェクトへ読み取り戻す
    Private Sub ReadControlsIntoPreset(ByVal target As BatchPreset)
        ' Every field is overwritten from the editors. The target is then normalized, so a preset
        ' read back may differ from what the editors show.
        If target Is Nothing Then Return
        target.BrightnessAdjust = trkBrightness.Value
        target.ContrastAdjust = trkContrast.Value
        target.SaturationAdjust = trkSaturation.Value
        target.WarmthAdjust = trkWarmth.Value
        target.EnableShadowHighlightCorrection = chkShadowHighlight.Checked
        target.ShadowLiftIntensity = trkShadowIntensity.Value
        target.EnableSharpen = chkSharpen.Checked
        target.SharpenIntensity = trkSharpenIntensity.Value
        target.StripExifMetadata = chkStripExif.Checked

        ' An index of -1, meaning nothing selected, becomes 0, the first enum value. The same
        ' guard is used for position, format and folder mode below.
        target.WatermarkMode = CType(Math.Max(0, cboWatermarkMode.SelectedIndex), WatermarkMode)
        target.WatermarkText = txtWatermarkText.Text
        target.WatermarkTextColorHex = ColorToHex(colorWatermarkText.Color)
        target.WatermarkTextOutline = chkWatermarkOutline.Checked
        ' Paths go through CleanPathText before storage. The sub-folder name below is only
        ' trimmed.
        target.WatermarkLogoPath = BatchPreset.CleanPathText(txtWatermarkLogoPath.Text)
        target.WatermarkPosition = CType(Math.Max(0, cboWatermarkPosition.SelectedIndex), WatermarkPosition)
        target.WatermarkOpacityPercent = trkWatermarkOpacity.Value
        target.WatermarkSizePercent = trkWatermarkSize.Value
        target.WatermarkMarginPercent = trkWatermarkMargin.Value

        target.EnableResize = chkEnableResize.Checked
        target.MaxLongEdgePixels = CInt(spnMaxLongEdge.Value)
        target.PreventUpscale = chkPreventUpscale.Checked
        target.OutputFormat = CType(Math.Max(0, cboOutputFormat.SelectedIndex), OutputImageFormat)
        target.Quality = trkQuality.Value

        target.EnableSeoRename = chkEnableSeoRename.Checked
        target.RenamePrefix = txtRenamePrefix.Text
        target.RenameSeparator = If(cboRenameSeparator.SelectedIndex = 1, "_", "-")
        target.RenameDigits = CInt(spnRenameDigits.Value)
        target.RenameStartNumber = CInt(spnRenameStart.Value)

        target.OutputFolderMode = CType(Math.Max(0, cboOutputFolderMode.SelectedIndex), OutputFolderMode)
        target.SubFolderName = txtSubFolderName.Text.Trim()
        target.CustomOutputFolder = BatchPreset.CleanPathText(txtCustomOutputFolder.Text)
        target.IncludeSubfoldersOnDrop = chkIncludeSubfolders.Checked
        ' Normalize runs last, after all fields are set, so it sees the whole new state at once.
        target.Normalize()
    End Sub

#End Region

#Region "ラベル・有効状態の同期処理"

    ''' <summary>
    ''' Runs after every editor change, and once after a preset load. It rewrites labels, sets
    ''' enabled and visible states, then copies all editors into _workingPreset and rebuilds the
    ''' rename sample from it.
    ''' </summary>
    Private Sub UpdateLabelsAndStates()
        lblBrightness.Text = $"明るさ：{FormatSignedInt(trkBrightness.Value)}"
        lblContrast.Text = $"コントラスト：{FormatSignedInt(trkContrast.Value)}"
        lblSaturation.Text = $"彩度：{FormatSignedInt(trkSaturation.Value)}"
        lblWarmth.Text = $"暖色補正（色温度）：{FormatSignedInt(trkWarmth.Value)}"
        lblShadowIntensity.Text = $"シャドウ補正強度：{trkShadowIntensity.Value}%"
        lblSharpenIntensity.Text = $"シャープネス強度：{trkSharpenIntensity.Value}%"

        ' These four sliders follow EnableBrightFoodRetouch on _workingPreset, not an editor.
        ' ReadControlsIntoPreset does not write that field, so it changes only through other code.
        trkBrightness.Enabled = _workingPreset.EnableBrightFoodRetouch
        trkContrast.Enabled = _workingPreset.EnableBrightFoodRetouch
        trkSaturation.Enabled = _workingPreset.EnableBrightFoodRetouch
        trkWarmth.Enabled = _workingPreset.EnableBrightFoodRetouch
        trkShadowIntensity.Enabled = chkShadowHighlight.Checked
        trkSharpenIntensity.Enabled = chkSharpen.Checked

        lblWatermarkOpacity.Text = $"不透明度：{trkWatermarkOpacity.Value}%"
        lblWatermarkSize.Text = $"透かしサイズ（長辺比）：{trkWatermarkSize.Value}%"
        lblWatermarkMargin.Text = $"端からの余白（短辺比）：{trkWatermarkMargin.Value}%"

        ' Mode 0 hides every watermark detail row. Mode 1 shows the text and style rows. Mode 2
        ' shows the logo picker. Any mode other than 0 also shows position, opacity, size and
        ' margin. For example, mode 2 shows the logo picker and those seven rows, but not the two
        ' text rows.
        Dim mode = Math.Max(0, cboWatermarkMode.SelectedIndex)
        Dim showText = mode = 1
        Dim showLogo = mode = 2
        Dim showAny = mode <> 0
        lcPrivacy.BeginUpdate()
        Try
            lciWatermarkText.Visibility = If(showText, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciWatermarkTextStyle.Visibility = If(showText, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciLogoPicker.Visibility = If(showLogo, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciWatermarkPosition.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciLblWatermarkOpacity.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciTrkWatermarkOpacity.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciLblWatermarkSize.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciTrkWatermarkSize.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciLblWatermarkMargin.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            lciTrkWatermarkMargin.Visibility = If(showAny, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            ' Row definitions are synced inside the same update batch, so hidden rows collapse in
            ' the same relayout.
            SyncTableRowHeightsWithVisibility(grpWatermarkDetail)
        Finally
            lcPrivacy.EndUpdate()
        End Try

        spnMaxLongEdge.Enabled = chkEnableResize.Checked
        chkPreventUpscale.Enabled = chkEnableResize.Checked
        ' Index 2 is treated as PNG. The quality slider is disabled, but its value is kept and
        ' still copied into the preset.
        Dim fmt = Math.Max(0, cboOutputFormat.SelectedIndex)
        If fmt = 2 Then
            lblQuality.Text = "書き出し画質：PNGは高画質固定（画質劣化なし）"
            trkQuality.Enabled = False
        Else
            lblQuality.Text = $"書き出し画質：{trkQuality.Value}（推奨 78〜86）"
            trkQuality.Enabled = True
        End If

        Dim renameOn = chkEnableSeoRename.Checked
        txtRenamePrefix.Enabled = renameOn
        cboRenameSeparator.Enabled = renameOn
        spnRenameDigits.Enabled = renameOn
        spnRenameStart.Enabled = renameOn

        ' Only index 1 shows the custom folder row. Every other index, including -1, shows the
        ' sub-folder name row instead.
        Dim isCustom = cboOutputFolderMode.SelectedIndex = 1
        lcOutput.BeginUpdate()
        Try
            lciSubFolderName.Visibility = If(isCustom, DevExpress.XtraLayout.Utils.LayoutVisibility.Never, DevExpress.XtraLayout.Utils.LayoutVisibility.Always)
            lciCustomOutput.Visibility = If(isCustom, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
            SyncTableRowHeightsWithVisibility(grpDestination)
        Finally
            lcOutput.EndUpdate()
        End Try

        ' Copying back happens after the states are set, so _workingPreset always mirrors the
        ' editors after any change.
        ReadControlsIntoPreset(_workingPreset)
        ' The sample is built from the freshly updated preset, so it reflects the edit just made.
        lblRenameSample.Text = FileRenameService.BuildSampleFileNames(_workingPreset)
    End Sub

#End Region

#Region "ボタンクリックなどの操作処理"

    ''' <summary>
    ''' One handler serves every editor that feeds the preset, so any new editor must be added to
    ''' this Handles list to trigger a refresh.
    ''' </summary>
    Private Sub AnySettingChanged(sender As Object, e As EventArgs) _
        Handles trkBrightness.EditValueChanged, trkContrast.EditValueChanged, trkSaturation.EditValueChanged,
                trkWarmth.EditValueChanged, chkShadowHighlight.CheckedChanged, trkShadowIntensity.EditValueChanged,
                chkSharpen.CheckedChanged, trkSharpenIntensity.EditValueChanged, chkStripExif.CheckedChanged,
                cboWatermarkMode.SelectedIndexChanged, txtWatermarkText.EditValueChanged, colorWatermarkText.EditValueChanged,
                chkWatermarkOutline.CheckedChanged, txtWatermarkLogoPath.EditValueChanged,
                cboWatermarkPosition.SelectedIndexChanged, trkWatermarkOpacity.EditValueChanged,
                trkWatermarkSize.EditValueChanged, trkWatermarkMargin.EditValueChanged,
                chkEnableResize.CheckedChanged, spnMaxLongEdge.EditValueChanged, chkPreventUpscale.CheckedChanged,
                cboOutputFormat.SelectedIndexChanged, trkQuality.EditValueChanged,
                chkEnableSeoRename.CheckedChanged, txtRenamePrefix.EditValueChanged,
                cboRenameSeparator.SelectedIndexChanged, spnRenameDigits.EditValueChanged,
                spnRenameStart.EditValueChanged,
                cboOutputFolderMode.SelectedIndexChanged, txtSubFolderName.EditValueChanged,
                txtCustomOutputFolder.EditValueChanged, chkIncludeSubfolders.CheckedChanged
        ' Returns early while ApplyPresetToControls is filling the editors. That method makes its
        ' own single refresh afterward.
        If _suppressEvents Then Return
        UpdateLabelsAndStates()
    End Sub

    Private Sub btnBrowseLogo_Click(sender As Object, e As EventArgs) Handles btnBrowseLogo.Click
        Using dlg As New OpenFileDialog()
            dlg.Title = "透かし用の透過PNGロゴ画像を選択"
            dlg.Filter = "PNG / WebP 画像 (*.png;*.webp)|*.png;*.webp|すべての画像 (*.png;*.webp;*.jpg;*.jpeg;*.bmp)|*.png;*.webp;*.jpg;*.jpeg;*.bmp"
            dlg.CheckFileExists = True
            ' The start folder is resolved from the directory of the current logo path, with the
            ' last used logo folder as the other candidate. If the result is empty, the dialog
            ' keeps its default folder.
            Dim initial = AppSettingsService.ResolveExistingFolder(
                GetDirectoryNameOrEmpty(BatchPreset.CleanPathText(txtWatermarkLogoPath.Text)), _appSettings.LastLogoFolder)
            If Not String.IsNullOrEmpty(initial) Then dlg.InitialDirectory = initial
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Setting the text raises EditValueChanged, which runs UpdateLabelsAndStates and
                ' stores the path in _workingPreset.
                txtWatermarkLogoPath.Text = dlg.FileName
                Dim dir = IO.Path.GetDirectoryName(dlg.FileName)
                If Not String.IsNullOrWhiteSpace(dir) Then
                    ' The folder is remembered and app settings are saved at once, whether or not
                    ' this settings dialog is later confirmed.
                    _appSettings.LastLogoFolder = dir
                    AppSettingsService.Save(_appSettings)
                End If
            End If
        End Using
    End Sub

    Private Sub btnBrowseOutputFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseOutputFolder.Click
        Using dlg As New FolderBrowserDialog()
            dlg.Description = "仕上げ後の画像を保存する出力先フォルダを選択してください"
            dlg.ShowNewFolderButton = True
            ' The start folder comes from the custom output folder text, with the last browsed
            ' output folder as the other candidate.
            Dim initial = AppSettingsService.ResolveExistingFolder(
                BatchPreset.CleanPathText(txtCustomOutputFolder.Text), _appSettings.LastOutputBrowseFolder)
            If Not String.IsNullOrEmpty(initial) Then dlg.SelectedPath = initial
            ' A blank selected path is ignored even if the dialog returns OK.
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso Not String.IsNullOrWhiteSpace(dlg.SelectedPath) Then
                txtCustomOutputFolder.Text = dlg.SelectedPath
                ' As with the logo folder, this is saved to app settings immediately, independent
                ' of OK or Cancel on this dialog.
                _appSettings.LastOutputBrowseFolder = dlg.SelectedPath
                AppSettingsService.Save(_appSettings)
            End If
        End Using
    End Sub

#End Region

End Class
