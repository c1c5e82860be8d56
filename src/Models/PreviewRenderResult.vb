Namespace Models
''' <summary>
''' 1枚分のプレビュー生成結果です。
''' 編集パネルが必要とする値をまとめて返すための入れ物です。
''' </summary>
Public Class PreviewRenderResult
    Implements IDisposable

    ''' <summary>
    ''' プレビュー対象の入力パスです。
    ''' </summary>
    Public Property SourcePath As String = String.Empty

    ''' <summary>
    ''' Before（元写真）プレビュー画像です。
    ''' </summary>
    Public Property BeforeImage As Bitmap

    ''' <summary>
    ''' After（調整後）プレビュー画像です。
    ''' </summary>
    Public Property AfterImage As Bitmap

    ''' <summary>
    ''' 元画像の横幅(px)です。
    ''' </summary>
    Public Property OriginalWidth As Integer

    ''' <summary>
    ''' 元画像の高さ(px)です。
    ''' </summary>
    Public Property OriginalHeight As Integer

    ''' <summary>
    ''' 元画像のバイト数です。
    ''' </summary>
    Public Property OriginalBytes As Long

    ''' <summary>
    ''' プレビュー後の横幅(px)です。
    ''' </summary>
    Public Property OutputWidth As Integer

    ''' <summary>
    ''' プレビュー後の高さ(px)です。
    ''' </summary>
    Public Property OutputHeight As Integer

    ''' <summary>
    ''' 現在の設定を適用した場合の推定出力サイズです。
    ''' </summary>
    Public Property EstimatedOutputBytes As Long

    ''' <summary>
    ''' EXIF情報を持っているかです。
    ''' </summary>
    Public Property HasExifMetadata As Boolean

    ''' <summary>
    ''' GPS情報を持っているかです。
    ''' </summary>
    Public Property HasGpsMetadata As Boolean

    ''' <summary>
    ''' 現在の選択で EXIF が消えるかどうかです。
    ''' </summary>
    Public Property ExifWillBeStripped As Boolean

    ''' <summary>
    ''' プレビュー対象の出力形式です。
    ''' </summary>
    Public Property OutputFormat As OutputImageFormat

    ''' <summary>
    ''' 推定削減率(%)です。
    ''' </summary>
    Public ReadOnly Property ReductionPercent As Double
        Get
            ' Returns 0 when either size is unknown, which also avoids dividing by zero.
            If OriginalBytes <= 0 OrElse EstimatedOutputBytes <= 0 Then Return 0
            Return (1.0 - CDbl(EstimatedOutputBytes) / CDbl(OriginalBytes)) * 100.0
        End Get
    End Property

    Private _disposed As Boolean = False

    ''' <summary>
    ''' 生成した Bitmap を破棄します。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set before any bitmap is released, so repeated Dispose calls do nothing.
        If _disposed Then Return
        _disposed = True

        ' Only the bitmaps held at this moment are released. A bitmap replaced earlier through a
        ' property setter is not released here.
        If BeforeImage IsNot Nothing Then
            BeforeImage.Dispose()
            ' Clearing the reference means later reads get Nothing instead of a disposed Bitmap.
            BeforeImage = Nothing
        End If

        If AfterImage IsNot Nothing Then
            AfterImage.Dispose()
            AfterImage = Nothing
        End If
    End Sub

End Class
End Namespace
