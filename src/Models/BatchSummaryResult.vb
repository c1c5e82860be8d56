' Collects the counts, byte totals and elapsed time of a finished batch run and turns them into
' one status line for the user. BuildSummaryText reads TotalReductionPercent and formats byte
' figures with PhotoQueueItem.FormatByteSize, so a row's byte display and the batch total share
' one format. The capacity part appears only when at least one item succeeded and input bytes are
' known.
Namespace Models
''' <summary>
''' 一括処理の最終集計結果です。
''' 成功・失敗件数だけでなく、容量や時間もここに置きます。
''' </summary>
Public Class BatchSummaryResult

    ''' <summary>
    ''' 総件数です。
    ''' </summary>
    Public Property TotalCount As Integer

    ''' <summary>
    ''' 成功件数です。
    ''' </summary>
    Public Property SucceededCount As Integer

    ''' <summary>
    ''' 失敗件数です。
    ''' </summary>
    Public Property FailedCount As Integer

    ''' <summary>
    ''' キャンセル件数です。
    ''' </summary>
    Public Property CancelledCount As Integer

    ''' <summary>
    ''' キャンセルされたかどうかです。
    ''' </summary>
    Public Property WasCancelled As Boolean

    ''' <summary>
    ''' 入力総容量です。
    ''' </summary>
    Public Property TotalInputBytes As Long

    ''' <summary>
    ''' 出力総容量です。
    ''' </summary>
    Public Property TotalOutputBytes As Long

    ''' <summary>
    ''' 経過時間です。
    ''' </summary>
    Public Property Elapsed As TimeSpan

    ''' <summary>
    ''' 最後の出力先フォルダです。
    ''' </summary>
    Public Property LastOutputDirectory As String = String.Empty

    ''' <summary>
    ''' 失敗時に集約したエラーメッセージ一覧です。
    ''' </summary>
    Public Property ErrorMessages As New List(Of String)

    ''' <summary>
    ''' 削減率です。
    ''' </summary>
    Public ReadOnly Property TotalReductionPercent As Double
        Get
            ' Returns 0 when either total is zero or negative, which also keeps the division below
            ' from dividing by zero.
            If TotalInputBytes <= 0 OrElse TotalOutputBytes <= 0 Then Return 0
            ' Worked: 4,000,000 input and 1,500,000 output bytes give (1 - 0.375) * 100 = 62.5; an
            ' output larger than the input gives a negative value.
            Return (1.0 - CDbl(TotalOutputBytes) / CDbl(TotalInputBytes)) * 100.0
        End Get
    End Property

    ''' <summary>
    ''' 削減できたバイト数です。
    ''' </summary>
    Public ReadOnly Property SavedBytes As Long
        Get
            ' Negative when the outputs grew past the inputs, and it is not clamped.
            Return TotalInputBytes - TotalOutputBytes
        End Get
    End Property

    ''' <summary>
    ''' 一括処理完了時にユーザーへ見せる要約文を組み立てます。
    ''' </summary>
    Public Function BuildSummaryText() As String
        Dim prefix As String = If(WasCancelled, "中断完了", "一括仕上げ完了")

        Dim rate As String = String.Empty
        If SucceededCount > 0 AndAlso TotalInputBytes > 0 Then
            Dim percent As Double = TotalReductionPercent
            Dim rateText As String
            If percent >= 0 Then
                ' A positive reduction is shown with a minus sign, e.g. 62.5 becomes "-62.5%",
                ' matching ReductionRateText on each row.
                rateText = $"-{percent:0.0}%"
            Else
                ' A negative reduction (output grew) is shown as a plus, e.g. -12.0 becomes
                ' "+12.0%", still followed by the 削減 label.
                rateText = $"+{Math.Abs(percent):0.0}%"
            End If
            rate = $" ｜ 容量: {PhotoQueueItem.FormatByteSize(TotalInputBytes)} → {PhotoQueueItem.FormatByteSize(TotalOutputBytes)}（{rateText} 削減）"
        End If

        Return $"{prefix}: 成功 {SucceededCount}件 / 失敗 {FailedCount}件（所要 {Elapsed.TotalSeconds:0.0}秒）{rate}"
    End Function

End Class
End Namespace
