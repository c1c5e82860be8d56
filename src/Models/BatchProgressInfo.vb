Namespace Models
''' <summary>
''' 一括処理中の進捗情報です。
''' Batch層からUIへ「今何件目をどう処理しているか」を渡すために使います。
''' </summary>
Public Class BatchProgressInfo

    ''' <summary>
    ''' 完了件数です。
    ''' </summary>
    Public Property CompletedCount As Integer

    ''' <summary>
    ''' 総件数です。
    ''' </summary>
    Public Property TotalCount As Integer

    ''' <summary>
    ''' 現在処理中の入力ファイル名です。
    ''' </summary>
    Public Property CurrentFileName As String = String.Empty

    ''' <summary>
    ''' 現在処理中の対象インデックスです。
    ''' </summary>
    Public Property ItemIndex As Integer

    ''' <summary>
    ''' 対象1件分の処理ステータスです。
    ''' </summary>
    Public Property Status As PhotoProcessStatus

    ''' <summary>
    ''' 出力先パスです。
    ''' </summary>
    Public Property OutputPath As String = String.Empty

    ''' <summary>
    ''' 出力後の横幅です。
    ''' </summary>
    Public Property OutputWidth As Integer

    ''' <summary>
    ''' 出力後の縦幅です。
    ''' </summary>
    Public Property OutputHeight As Integer

    ''' <summary>
    ''' 出力ファイルサイズです。
    ''' </summary>
    Public Property OutputFileSizeBytes As Long

    ''' <summary>
    ''' 失敗時のメッセージです。
    ''' </summary>
    Public Property ErrorMessage As String = String.Empty

    ''' <summary>
    ''' 進捗バーに使う率です。
    ''' </summary>
    Public ReadOnly Property ProgressPercent As Integer
        Get
            ' A zero or negative total reports 0 and avoids dividing by zero.
            If TotalCount <= 0 Then Return 0

            ' CInt rounds half to even. For example, 2 of 3 gives 66.67, which becomes 67, and 1
            ' of 8 gives 12.5, which becomes 12.
            Dim value As Integer = CInt((CDbl(CompletedCount) / CDbl(TotalCount)) * 100.0)
            ' Clamps to 0–100, for example when CompletedCount is above TotalCount.
            If value < 0 Then Return 0
            If value > 100 Then Return 100
            Return value
        End Get
    End Property

End Class
End Namespace
