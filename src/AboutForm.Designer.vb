<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits DevExpress.XtraEditors.XtraForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlHeader As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picLogo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents tblTitleBlock As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProductName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblVersion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlBody As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblBody As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDescription As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFeatures As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lnkOfficialSite As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lnkCheckUpdates As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lblCopyright As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tblButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCheckUpdates As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Me.pnlHeader = New DevExpress.XtraEditors.PanelControl()
        Me.tblHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.picLogo = New DevExpress.XtraEditors.PictureEdit()
        Me.tblTitleBlock = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProductName = New DevExpress.XtraEditors.LabelControl()
        Me.lblVersion = New DevExpress.XtraEditors.LabelControl()
        Me.pnlBody = New DevExpress.XtraEditors.PanelControl()
        Me.tblBody = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDescription = New DevExpress.XtraEditors.LabelControl()
        Me.lblFeatures = New DevExpress.XtraEditors.LabelControl()
        Me.lnkOfficialSite = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lnkCheckUpdates = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblCopyright = New DevExpress.XtraEditors.LabelControl()
        Me.pnlButtons = New DevExpress.XtraEditors.PanelControl()
        Me.tblButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCheckUpdates = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()

        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.tblHeader.SuspendLayout()
        CType(Me.picLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblTitleBlock.SuspendLayout()
        CType(Me.pnlBody, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBody.SuspendLayout()
        Me.tblBody.SuspendLayout()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.tblButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.AutoSize = False
        Me.pnlHeader.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlHeader.Controls.Add(Me.tblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Padding = New System.Windows.Forms.Padding(18, 14, 18, 10)
        Me.pnlHeader.Size = New System.Drawing.Size(540, 84)
        '
        'tblHeader
        '
        Me.tblHeader.AutoSize = False
        Me.tblHeader.BackColor = System.Drawing.Color.Transparent
        Me.tblHeader.ColumnCount = 2
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblHeader.Controls.Add(Me.picLogo, 0, 0)
        Me.tblHeader.Controls.Add(Me.tblTitleBlock, 1, 0)
        Me.tblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.RowCount = 1
        Me.tblHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'picLogo
        '
        Me.picLogo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.picLogo.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Properties.Appearance.Options.UseBackColor = True
        Me.picLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picLogo.Properties.ReadOnly = True
        Me.picLogo.Properties.ShowMenu = False
        Me.picLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.picLogo.Size = New System.Drawing.Size(48, 48)
        '
        'tblTitleBlock
        '
        Me.tblTitleBlock.AutoSize = False
        Me.tblTitleBlock.BackColor = System.Drawing.Color.Transparent
        Me.tblTitleBlock.ColumnCount = 1
        Me.tblTitleBlock.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTitleBlock.Controls.Add(Me.lblProductName, 0, 0)
        Me.tblTitleBlock.Controls.Add(Me.lblVersion, 0, 1)
        Me.tblTitleBlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTitleBlock.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tblTitleBlock.Name = "tblTitleBlock"
        Me.tblTitleBlock.RowCount = 2
        Me.tblTitleBlock.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblTitleBlock.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblProductName
        '
        Me.lblProductName.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblProductName.Appearance.Options.UseFont = True
        Me.lblProductName.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblProductName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblProductName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProductName.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(440, 24)
        Me.lblProductName.Text = "店舗・HP用 写真一括レタッチ＆透かしスタジオ by WELDALIA"
        '
        'lblVersion
        '
        Me.lblVersion.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblVersion.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblVersion.Appearance.Options.UseFont = True
        Me.lblVersion.Appearance.Options.UseForeColor = True
        Me.lblVersion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Default
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Text = "バージョン 1.0.0"
        '
        'pnlBody
        '
        Me.pnlBody.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBody.Controls.Add(Me.tblBody)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Padding = New System.Windows.Forms.Padding(18, 10, 18, 12)
        '
        'tblBody
        '
        Me.tblBody.AutoSize = True
        Me.tblBody.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblBody.BackColor = System.Drawing.Color.Transparent
        Me.tblBody.ColumnCount = 1
        Me.tblBody.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBody.Controls.Add(Me.lblDescription, 0, 0)
        Me.tblBody.Controls.Add(Me.lblFeatures, 0, 1)
        Me.tblBody.Controls.Add(Me.lnkOfficialSite, 0, 2)
        Me.tblBody.Controls.Add(Me.lnkCheckUpdates, 0, 3)
        Me.tblBody.Controls.Add(Me.lblCopyright, 0, 4)
        Me.tblBody.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblBody.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBody.Name = "tblBody"
        Me.tblBody.RowCount = 5
        Me.tblBody.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblBody.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblBody.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblBody.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblBody.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        '
        'lblDescription
        '
        Me.lblDescription.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.5!)
        Me.lblDescription.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.lblDescription.Appearance.Options.UseFont = True
        Me.lblDescription.Appearance.Options.UseForeColor = True
        Me.lblDescription.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(504, 20)
        Me.lblDescription.Text = "スマホ写真を1クリックでHP掲載品質へ仕上げるWindows無料デスクトップソフトです。"
        '
        'lblFeatures
        '
        Me.lblFeatures.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.75!)
        Me.lblFeatures.Appearance.Options.UseFont = True
        Me.lblFeatures.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblFeatures.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblFeatures.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFeatures.Margin = New System.Windows.Forms.Padding(0, 0, 0, 12)
        Me.lblFeatures.Name = "lblFeatures"
        Me.lblFeatures.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblFeatures.Size = New System.Drawing.Size(504, 40)
        Me.lblFeatures.Text = "主な機能：自動レタッチ補正 / EXIF・GPS位置情報の完全削除 / テキスト・透過PNGロゴ透かし合成 / 長辺リサイズ＆WebP・JPEG・PNG最適化 / SEO" &
    "連番リネーム"
        '
        'lnkOfficialSite
        '
        Me.lnkOfficialSite.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnkOfficialSite.Appearance.Options.UseFont = True
        Me.lnkOfficialSite.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkOfficialSite.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.lnkOfficialSite.Name = "lnkOfficialSite"
        Me.lnkOfficialSite.Text = "提供：HP作成ソフト <href=https://hp-soft.example/>WELDALIA（https://hp-soft.example/）</href>"
        '
        'lnkCheckUpdates
        '
        Me.lnkCheckUpdates.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnkCheckUpdates.Appearance.Options.UseFont = True
        Me.lnkCheckUpdates.Dock = System.Windows.Forms.DockStyle.Top
        Me.lnkCheckUpdates.Margin = New System.Windows.Forms.Padding(0, 0, 0, 12)
        Me.lnkCheckUpdates.Name = "lnkCheckUpdates"
        Me.lnkCheckUpdates.Text = "最新版の確認：<href=https://hp-soft.example/freesoft/>https://hp-soft.example/freesoft/</href>"
        '
        'lblCopyright
        '
        Me.lblCopyright.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 8.5!)
        Me.lblCopyright.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblCopyright.Appearance.Options.UseFont = True
        Me.lblCopyright.Appearance.Options.UseForeColor = True
        Me.lblCopyright.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Default
        Me.lblCopyright.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCopyright.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Text = "Copyright (C) WELDALIA"
        '
        'pnlButtons
        '
        Me.pnlButtons.AutoSize = False
        Me.pnlButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlButtons.Controls.Add(Me.tblButtons)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(18, 10, 18, 12)
        Me.pnlButtons.Size = New System.Drawing.Size(540, 56)
        '
        'tblButtons
        '
        Me.tblButtons.AutoSize = False
        Me.tblButtons.BackColor = System.Drawing.Color.Transparent
        Me.tblButtons.ColumnCount = 2
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tblButtons.Controls.Add(Me.btnCheckUpdates, 0, 0)
        Me.tblButtons.Controls.Add(Me.btnClose, 1, 0)
        Me.tblButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tblButtons.Name = "tblButtons"
        Me.tblButtons.RowCount = 1
        Me.tblButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'btnCheckUpdates
        '
        Me.btnCheckUpdates.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCheckUpdates.AutoSize = False
        Me.btnCheckUpdates.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCheckUpdates.MinimumSize = New System.Drawing.Size(156, 32)
        Me.btnCheckUpdates.Name = "btnCheckUpdates"
        Me.btnCheckUpdates.Padding = New System.Windows.Forms.Padding(12, 2, 12, 2)
        Me.btnCheckUpdates.Size = New System.Drawing.Size(156, 32)
        Me.btnCheckUpdates.Text = "最新版を確認"
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnClose.Appearance.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.Appearance.Options.UseFont = True
        Me.btnClose.AutoSize = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.MinimumSize = New System.Drawing.Size(108, 32)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Padding = New System.Windows.Forms.Padding(14, 2, 14, 2)
        Me.btnClose.Size = New System.Drawing.Size(108, 32)
        Me.btnClose.Text = "閉じる"
        '
        'AboutForm
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(540, 344)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "バージョン情報"
        Me.tblTitleBlock.ResumeLayout(False)
        Me.tblTitleBlock.PerformLayout()
        CType(Me.picLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblHeader.ResumeLayout(False)
        Me.tblHeader.PerformLayout()
        CType(Me.pnlHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.tblBody.ResumeLayout(False)
        Me.tblBody.PerformLayout()
        CType(Me.pnlBody, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.tblButtons.ResumeLayout(False)
        Me.tblButtons.PerformLayout()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
