' Represents one row of the batch queue: the source file, facts read from it once during input
' analysis, and the result of processing it. Each result setter raises PropertyChanged for itself
' and for every display text derived from it, so a bound view refreshes texts such as
' OutputResolutionText without those texts having setters. Setters skip the event when the value
' is unchanged. ResetResult puts a row back to Pending for reprocessing, and FormatByteSize is
' shared with the batch summary text.
Imports System.ComponentModel
Imports System.IO

Namespace Models
''' <summary>
''' 一括処理の中で扱う1枚の写真キュー項目です。
''' 1行の入力写真と、その出力結果を表します。
''' </summary>
Public Class PhotoQueueItem
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' プロパティ変更通知です。
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' 入力元の画像ファイルパスです。
    ''' キュー行と1対1で対応します。
    ''' </summary>
    Public Property SourcePath As String = String.Empty

    ''' <summary>
    ''' 入力ファイル名です。UI表示用のヘルパーとして SourcePath から導出します。
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            ' Returns empty for an unset path rather than handing it to Path.GetFileName.
            If String.IsNullOrEmpty(SourcePath) Then Return String.Empty
            Return Path.GetFileName(SourcePath)
        End Get
    End Property

    ''' <summary>
    ''' 元画像の横幅(px)です。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property OriginalWidth As Integer = 0

    ''' <summary>
    ''' 元画像の高さ(px)です。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property OriginalHeight As Integer = 0

    ''' <summary>
    ''' 元画像のファイルサイズ(バイト)です。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property OriginalFileSizeBytes As Long = 0

    ''' <summary>
    ''' EXIF情報が存在するかどうかです。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property HasExifMetadata As Boolean = False

    ''' <summary>
    ''' GPS情報が存在するかどうかです。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property HasGpsMetadata As Boolean = False

    ''' <summary>
    ''' カメラ機種名(例: iPhone 15 Pro / FUJIFILM X-T50)です。入力解析時に設定し、アプリ実行中は不変として扱います。
    ''' </summary>
    Public Property CameraModel As String = String.Empty

    ''' <summary>
    ''' 出力予定のファイル名です(例: sample_web.jpg)。
    ''' 一括処理の「一覧に追加」時点、または命名プレビュー更新時に計算し、処理本体はこれを使用します。
    ''' 処理実行中や完了後に変更してはいけません。
    ''' </summary>
    Private _plannedOutputFileName As String = String.Empty
    Public Property PlannedOutputFileName As String
        Get
            Return _plannedOutputFileName
        End Get
        Set(value As String)
            ' VB string equality treats Nothing and an empty string as equal, so assigning Nothing
            ' to an empty field raises no event; otherwise Nothing is stored as empty, so the
            ' getter never returns Nothing.
            If _plannedOutputFileName = value Then Return
            _plannedOutputFileName = If(value, String.Empty)
            OnPropertyChanged(NameOf(PlannedOutputFileName))
        End Set
    End Property

    ''' <summary>
    ''' 出力先ファイルパスです。処理前はまだ未確定なので空にしておきます。
    ''' </summary>
    Private _outputPath As String = String.Empty
    Public Property OutputPath As String
        Get
            Return _outputPath
        End Get
        Set(value As String)
            ' Same Nothing-to-empty normalisation and equality rule as PlannedOutputFileName.
            If _outputPath = value Then Return
            _outputPath = If(value, String.Empty)
            OnPropertyChanged(NameOf(OutputPath))
        End Set
    End Property

    ''' <summary>
    ''' 出力画像の横幅(px)です。
    ''' </summary>
    Private _outputWidth As Integer = 0
    Public Property OutputWidth As Integer
        Get
            Return _outputWidth
        End Get
        Set(value As Integer)
            If _outputWidth = value Then Return
            _outputWidth = value
            OnPropertyChanged(NameOf(OutputWidth))
            ' OutputResolutionText depends on both width and height, so each dimension's setter
            ' notifies it.
            OnPropertyChanged(NameOf(OutputResolutionText))
        End Set
    End Property

    ''' <summary>
    ''' 出力画像の高さ(px)です。
    ''' </summary>
    Private _outputHeight As Integer = 0
    Public Property OutputHeight As Integer
        Get
            Return _outputHeight
        End Get
        Set(value As Integer)
            If _outputHeight = value Then Return
            _outputHeight = value
            OnPropertyChanged(NameOf(OutputHeight))
            ' Mirrors the width setter; without it the resolution text would stay stale after a
            ' height-only change.
            OnPropertyChanged(NameOf(OutputResolutionText))
        End Set
    End Property

    ''' <summary>
    ''' 出力ファイルサイズ(バイト)です。
    ''' </summary>
    Private _outputFileSizeBytes As Long = 0
    Public Property OutputFileSizeBytes As Long
        Get
            Return _outputFileSizeBytes
        End Get
        Set(value As Long)
            If _outputFileSizeBytes = value Then Return
            _outputFileSizeBytes = value
            OnPropertyChanged(NameOf(OutputFileSizeBytes))
            ' Both the size text and the reduction rate are computed from this byte count, so both
            ' are re-notified.
            OnPropertyChanged(NameOf(OutputSizeText))
            OnPropertyChanged(NameOf(ReductionRateText))
        End Set
    End Property

    ''' <summary>
    ''' 写真1枚の処理ステータスです。
    ''' </summary>
    Private _status As PhotoProcessStatus = PhotoProcessStatus.Pending
    Public Property Status As PhotoProcessStatus
        Get
            Return _status
        End Get
        Set(value As PhotoProcessStatus)
            If _status = value Then Return
            _status = value
            OnPropertyChanged(NameOf(Status))
            ' StatusText is derived purely from Status, plus ErrorMessage for Failed rows.
            OnPropertyChanged(NameOf(StatusText))
            ' ReductionRateText shows a rate only for succeeded rows, so it follows the status too.
            OnPropertyChanged(NameOf(ReductionRateText))
        End Set
    End Property

    ''' <summary>
    ''' 失敗時のユーザー向けメッセージです。
    ''' </summary>
    Private _errorMessage As String = String.Empty
    Public Property ErrorMessage As String
        Get
            Return _errorMessage
        End Get
        Set(value As String)
            ' Same Nothing-to-empty normalisation as the other string setters.
            If _errorMessage = value Then Return
            _errorMessage = If(value, String.Empty)
            OnPropertyChanged(NameOf(ErrorMessage))
            ' StatusText embeds the message for Failed rows, so it is notified here as well as
            ' from the Status setter.
            OnPropertyChanged(NameOf(StatusText))
        End Set
    End Property

    ''' <summary>
    ''' 元画像の解像度テキストです(例: "4032 × 3024")。
    ''' </summary>
    Public ReadOnly Property OriginalResolutionText As String
        Get
            ' Either dimension still at its default of 0, or negative, shows "-" instead of a
            ' partial size.
            If OriginalWidth <= 0 OrElse OriginalHeight <= 0 Then Return "-"
            Return $"{OriginalWidth} × {OriginalHeight}"
        End Get
    End Property

    ''' <summary>
    ''' 元画像のファイルサイズテキストです(例: "4.0 MB")。
    ''' </summary>
    Public ReadOnly Property OriginalSizeText As String
        Get
            ' Unlike OutputSizeText, zero is not replaced by a dash: 0 bytes shows "0 B".
            Return FormatByteSize(OriginalFileSizeBytes)
        End Get
    End Property

    ''' <summary>
    ''' EXIF有無の短いバッジテキストです(例: "EXIF有", "GPS・EXIF有", "なし")。
    ''' </summary>
    Public ReadOnly Property ExifBadgeText As String
        Get
            ' GPS is checked first, so a row with GPS shows the combined badge even when
            ' HasExifMetadata is False.
            If HasGpsMetadata Then Return "GPS・EXIF有"
            If HasExifMetadata Then Return "EXIF有"
            Return "なし"
        End Get
    End Property

    ''' <summary>
    ''' 解像度テキストです(例: "3840 × 2160")。
    ''' </summary>
    Public ReadOnly Property OutputResolutionText As String
        Get
            If OutputWidth <= 0 OrElse OutputHeight <= 0 Then Return "-"
            Return $"{OutputWidth} × {OutputHeight}"
        End Get
    End Property

    ''' <summary>
    ''' ファイルサイズテキストです。
    ''' 例: "1.3 MB"
    ''' </summary>
    Public ReadOnly Property OutputSizeText As String
        Get
            ' Zero means no output yet (ResetResult sets it back to 0), so "-" is shown instead of
            ' "0 B".
            If OutputFileSizeBytes <= 0 Then Return "-"
            Return FormatByteSize(OutputFileSizeBytes)
        End Get
    End Property

    ''' <summary>
    ''' 削減率テキストです。
    ''' 成功時のみ表示し、それ以外は "-" にします。
    ''' 例: "-62.0%"
    ''' </summary>
    Public ReadOnly Property ReductionRateText As String
        Get
            If Status <> PhotoProcessStatus.Succeeded Then Return "-"
            ' Both sizes must be positive, which also prevents dividing by a zero original size.
            If OriginalFileSizeBytes <= 0 OrElse OutputFileSizeBytes <= 0 Then Return "-"

            ' Worked: original 4,000,000 and output 1,520,000 bytes give (1 - 0.38) * 100 = 62.0,
            ' shown "-62.0%"; output 5,000,000 gives -25.0, shown "+25.0%".
            Dim rate As Double = (1.0 - CDbl(OutputFileSizeBytes) / CDbl(OriginalFileSizeBytes)) * 100.0
            If rate >= 0 Then
                Return $"-{rate:0.0}%"
            End If
            Return $"+{Math.Abs(rate):0.0}%"
        End Get
    End Property

    ''' <summary>
    ''' ステータステキストです。
    ''' 成功時: "完了" / 失敗時: "エラー: 理由" / 待機中: "待機中" にします。
    ''' </summary>
    Public ReadOnly Property StatusText As String
        Get
            Select Case Status
                Case PhotoProcessStatus.Pending
                    Return "待機中"
                Case PhotoProcessStatus.Processing
                    Return "処理中..."
                Case PhotoProcessStatus.Succeeded
                    Return "完了"
                Case PhotoProcessStatus.Cancelled
                    Return "キャンセル"
                Case PhotoProcessStatus.Failed
                    ' A Failed row with a blank or whitespace-only message shows plain "エラー"
                    ' without the colon.
                    If String.IsNullOrWhiteSpace(ErrorMessage) Then Return "エラー"
                    Return $"エラー: {ErrorMessage}"
                ' Any status value not listed above shows "-".
                Case Else
                    Return "-"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' 再処理時に結果情報だけをクリアするための簡易メソッドです。
    ''' 元画像情報と出力予定ファイル名はそのまま残します。
    ''' </summary>
    Public Sub ResetResult()
        ' Each assignment goes through its setter, so a bound view is notified of every field that
        ' actually changes, including the derived texts.
        OutputPath = String.Empty
        OutputWidth = 0
        OutputHeight = 0
        OutputFileSizeBytes = 0
        ErrorMessage = String.Empty
        Status = PhotoProcessStatus.Pending
    End Sub

    ''' <summary>
    ''' ファイルサイズを "1.3 MB" のような短い文字列に変換します。
    ''' 整形ロジックを1か所に寄せます。
    ''' </summary>
    Public Shared Function FormatByteSize(bytes As Long) As String
        ' Negative input is treated as invalid and shown as "-".
        If bytes < 0 Then Return "-"
        ' Binary units: thresholds are 1024 and 1024 * 1024 = 1,048,576 bytes. Worked: 1023 gives
        ' "1023 B".
        If bytes < 1024 Then Return $"{bytes} B"
        ' Worked: 1536 bytes gives 1536 / 1024 = 1.5, shown "1.5 KB" with one decimal.
        If bytes < 1024 * 1024 Then Return $"{bytes / 1024.0:0.0} KB"
        ' Megabytes use two decimals: 1,363,149 bytes is about 1.30, shown "1.30 MB".
        Return $"{bytes / (1024.0 * 1024.0):0.00} MB"
    End Function

    Private Sub OnPropertyChanged(propertyName As String)
        ' RaiseEvent calls handlers synchronously on the thread running the setter, and does
        ' nothing when no handler is attached.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
End Namespace
