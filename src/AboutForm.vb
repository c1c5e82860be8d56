' Shows an about dialog with the running assembly's version and icons, sizes its buttons and
' height to fit their content, and opens web pages in the default browser when a link or the
' update button is clicked. The constructor fills in text and images. The Load handler then fits
' the buttons and the button panel before the height pass, because that pass reads the final
' pnlButtons height. Only after that is the form placed relative to its owner. A failed launch is
' reported in a message box that shows the address.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Reflection
Imports WebPhotoBatchStudio.Services

Public Class AboutForm

    Private Const OfficialSiteUrl As String = "https://hp-soft.example/"
    Private Const FreeSoftUpdateUrl As String = "https://hp-soft.example/freesoft/"

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        AppIconHelper.ApplyToForm(Me)

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim appVersion As Version = Assembly.GetExecutingAssembly().GetName().Version
        If appVersion IsNot Nothing Then
            lblVersion.Text = $"バージョン {appVersion.Major}.{appVersion.Minor}.{appVersion.Build}"
        End If

        picLogo.SvgImage = SvgIconProvider.GetIcon("AppLogo")
        btnCheckUpdates.ImageOptions.SvgImage = SvgIconProvider.GetIcon("CheckUpdate")
        btnCheckUpdates.ImageOptions.SvgImageSize = New Size(16, 16)
        btnCheckUpdates.ImageOptions.SvgImageColorizationMode =
            DevExpress.Utils.SvgImageColorizationMode.Default
    End Sub

    Private Sub AboutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnsureAllButtonsFitText()
        AdjustDialogHeightToFitContent()
        FormLocationHelper.ApplyChildFormLocation(Me, Owner)

        ActiveControl = btnClose
    End Sub

    Private Sub EnsureAllButtonsFitText()
        Dim dpiScale As Double = FormLocationHelper.GetDpiScale(Me)
        ' Padding scales with DPI. At 150% scaling, 16 becomes 24 pixels here and the vertical 4
        ' becomes 6.
        Dim horizontalPadding As Integer = CInt(16 * dpiScale)
        Dim maxHeight As Integer = 0

        For Each button As SimpleButton In New SimpleButton() {btnCheckUpdates, btnClose}
            If button Is Nothing Then Continue For

            Dim bestSize As Size = button.CalcBestSize()
            ' Sizes only grow, because the existing MinimumSize wins when it is larger. For
            ' example, a best width of 70, a minimum of 75 and padding of 16 give 86.
            Dim targetWidth As Integer = Math.Max(button.MinimumSize.Width, bestSize.Width + horizontalPadding)
            Dim targetHeight As Integer = Math.Max(button.MinimumSize.Height, bestSize.Height + CInt(4 * dpiScale))

            button.MinimumSize = New Size(targetWidth, targetHeight)
            button.Size = New Size(targetWidth, targetHeight)

            If targetHeight > maxHeight Then
                maxHeight = targetHeight
            End If
        Next

        ' maxHeight stays 0 only when both buttons are Nothing, and then the panel is left as
        ' designed. Otherwise the panel may grow but never shrinks.
        If maxHeight > 0 Then
            Dim requiredPanelHeight As Integer = maxHeight + pnlButtons.Padding.Vertical + CInt(4 * dpiScale)
            If pnlButtons.Height < requiredPanelHeight Then
                pnlButtons.Height = requiredPanelHeight
            End If
        End If
    End Sub

    Private Sub AdjustDialogHeightToFitContent()
        Dim dpiScale As Double = FormLocationHelper.GetDpiScale(Me)
        ' Layout is forced first so that the label, logo and table sizes read below reflect the
        ' current text and DPI.
        PerformLayout()
        tblHeader.PerformLayout()
        tblTitleBlock.PerformLayout()

        Dim titleHeight As Integer = lblProductName.Height + lblProductName.Margin.Vertical +
                                     lblVersion.Height + lblVersion.Margin.Vertical +
                                     tblTitleBlock.Margin.Vertical
        Dim logoHeight As Integer = picLogo.Height
        ' The header must fit the taller of the title stack and the logo, plus padding and a small
        ' scaled margin. It is only ever enlarged.
        Dim headerHeight As Integer = Math.Max(titleHeight, logoHeight) +
                                      pnlHeader.Padding.Vertical + CInt(4 * dpiScale)

        If headerHeight > pnlHeader.Height Then
            pnlHeader.Height = headerHeight
        End If

        tblBody.PerformLayout()
        Dim contentHeight As Integer = tblBody.PreferredSize.Height +
                                       pnlBody.Padding.Vertical +
                                       CInt(8 * dpiScale)

        ' Only the client height grows, and the width is kept. For example, a header of 80,
        ' content of 200 and buttons of 50 give 330, which replaces a client height of 300.
        Dim totalHeight As Integer = pnlHeader.Height + contentHeight + pnlButtons.Height
        If totalHeight > ClientSize.Height Then
            ClientSize = New Size(ClientSize.Width, totalHeight)
        End If
    End Sub

    Private Sub lnkOfficialSite_HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs) Handles lnkOfficialSite.HyperlinkClick
        OpenUrl(OfficialSiteUrl)
    End Sub

    Private Sub lnkCheckUpdates_HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs) Handles lnkCheckUpdates.HyperlinkClick
        OpenUrl(FreeSoftUpdateUrl)
    End Sub

    Private Sub btnCheckUpdates_Click(sender As Object, e As EventArgs) Handles btnCheckUpdates.Click
        OpenUrl(FreeSoftUpdateUrl)
    End Sub

    Private Sub OpenUrl(url As String)
        Try
            ' UseShellExecute is required for the shell to open a URL in the default browser
            ' instead of treating it as an executable path.
            Dim psi As New ProcessStartInfo(url) With {
                .UseShellExecute = True
            }
            ' The Using block disposes the returned process handle at once, and it also accepts
            ' the Nothing that Process.Start may return.
            Using Process.Start(psi)
            End Using
        Catch ex As Exception
            ' Any launch failure ends here, and the URL is included so the user can enter it by
            ' hand.
            XtraMessageBox.Show(Me,
                                "既定のブラウザを起動できませんでした。" & Environment.NewLine &
                                "ブラウザのアドレスバーに次のURLを入力してください：" & Environment.NewLine & url,
                                "ブラウザ起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
