' Turns exceptions from file, image and settings operations into a category plus Japanese short
' and detailed messages for the UI and log. Analyze unwraps aggregate exceptions and then tests
' the categories in a fixed order, where the first match wins, so the order of its branches
' decides the result. Detection relies mostly on HRESULT values and exception types, with
' message-text checks only for file locks, pixel allocation and the native image library.
' ValidateDirectoryWritable probes an output folder by writing a throwaway file and sends any
' failure through Analyze. All members are shared and no state is kept between calls.
Imports System.IO

Namespace Services
''' <summary>
''' 各種例外をユーザーフレンドリーな日本語メッセージへ正規化するヘルパー。
''' <para>
''' ファイルロック検出にWin32ハンドル（HRESULT）チェックを用いるため、
''' 日本語Windows以外の環境でも言語に依存しないロックエラー判定が可能です。
''' また、ファイルロックとオフライン／ネットワーク断（クラウド同期フォルダを含む）は
''' 気付きのしやすさのため明確に区別されます。
''' </para>
''' </summary>
Public NotInheritable Class ErrorMessageHelper

#Region "HRESULTコード（Win32ハンドル検出に使用）"
    ' ファイルロック系 ━ ユーザーのアプリにロックされている状態
    Private Const HrAccessDenied As Integer = &H80070005             ' E_ACCESSDENIED         (0x80070005)
    ''' <summary>
    ''' Sharing and lock violations are the two codes IsFileInUseException treats as another process
    ''' holding the file.
    ''' </summary>
    Private Const HrSharingViolation As Integer = &H80070020         ' ERROR_SHARING_VIOLATION (0x80070020)
    Private Const HrLockViolation As Integer = &H80070021            ' ERROR_LOCK_VIOLATION    (0x80070021)

    ' ディスク容量不足 ━ ローカル・ネットワークドライブ両方
    Private Const HrHandleDiskFull As Integer = &H80070027          ' ERROR_HANDLE_DISK_FULL  (0x80070027)
    ''' <summary>
    ''' Both disk-full codes are excluded from the network branch in Analyze so that a full network
    ''' drive is still reported as DiskFull.
    ''' </summary>
    Private Const HrDiskFull As Integer = &H80070070                ' ERROR_DISK_FULL         (0x80070070)

    ' オフライン／ネットワーク系
    Private Const HrBadNetPath As Integer = &H80070035              ' ERROR_BAD_NETPATH        (0x80070035)
    ''' <summary>
    ''' VB reads these eight-digit hex literals as negative Integer values, the same form
    ''' GetHRForException returns, so the equality tests in HasHResult match without conversion.
    ''' </summary>
    Private Const HrNetNameDeleted As Integer = &H80070040          ' ERROR_NETNAME_DELETED   (0x80070040)
    Private Const HrNetworkAccessDenied As Integer = &H80070041     ' ERROR_NETWORK_ACCESS_DENIED (0x80070041)
    Private Const HrCloudFileProviderNotRunning As Integer = &H8007016A  ' ERROR_CLOUD_FILE_PROVIDER_NOT_RUNNING (0x8007016A)
    Private Const HrCloudFileSyncRootDisconnected As Integer = &H8007017C  ' (0x8007017C)
    Private Const HrCloudFileUnsuccessful As Integer = &H80070185    ' (0x80070185)
    Private Const HrNoNetwork As Integer = &H800704C6               ' ERROR_NO_NETWORK (0x800704C6)
    Private Const HrNetworkUnreachable As Integer = &H800704CF      ' ERROR_NETWORK_UNREACHABLE  (0x800704CF)
#End Region

    ''' <summary>
    ''' The private constructor blocks instantiation, since every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>エラーカテゴリの分類。</summary>
    Public Enum ErrorCategory
        ''' <summary>
        ''' Unknown is the default Category of a new FriendlyErrorInfo and the result of Analyze's
        ''' final fallback.
        ''' </summary>
        Unknown = 0           ' 不明
        FileInUse             ' 他アプリで使用中（ロック中）
        AccessDenied          ' 権限不足
        OfflineOrNetwork      ' オフライン・ネットワーク未接続
        NotFound              ' ファイル/フォルダ未検出
        DiskFull              ' ディスク空き容量不足
        PathTooLong           ' パスが長すぎる
        InvalidImageData      ' 破損または未対応の画像形式
        NativeLibraryLoad     ' 描画エンジン
        OutOfMemory           ' 一度にメモリに読み込みきれないほど画像が大きい
        InvalidSettingsFile   ' 設定ファイルのJSON形式が不正
    End Enum

    ''' <summary>解析済みエラー情報を保持するクラス。</summary>
    Public Class FriendlyErrorInfo
        ''' <summary>エラーカテゴリ。</summary>
        Public Property Category As ErrorCategory = ErrorCategory.Unknown

        ''' <summary>UIの警告ラベル・短縮表示用テキスト。</summary>
        Public Property ShortLabel As String = String.Empty

        ''' <summary>ログ先頭（仕様に基づくフレンドリーな詳細メッセージ）。</summary>
        Public Property DetailedMessage As String = String.Empty
    End Class

#Region "パブリックAPI"
    ''' <summary>例外と対象パスから詳細なフレンドリーエラー情報を生成します。</summary>
    Public Shared Function Analyze(ex As Exception,
                                   Optional targetPath As String = "",
                                   Optional actionLabel As String = "処理") As FriendlyErrorInfo
        ' Every later test uses the unwrapped exception, except the native-library check, which
        ' walks the full InnerException chain itself.
        Dim inner As Exception = UnwrapException(ex)
        Dim pathDisplay As String = BuildPathDisplay(targetPath)
        Dim isUncOrNetwork As Boolean = IsUncOrNetworkPath(targetPath)
        ' The network state is read once per call and used only to pick wording in the network and
        ' not-found branches; it never changes the chosen category.
        Dim isOffline As Boolean = Not IsNetworkAvailableSafe()

        ' ─────────────────────────────────────────────────────
        ' 1) Windows描画・画像エンジンのネイティブDLL読み込み失敗
        '    libs フォルダーがないのに単体exeを起動した場合などに発生。
        ' ─────────────────────────────────────────────────────
        If IsNativeImageEngineLoadFailure(ex) Then
            ' This branch comes first because a failed library load can surface as a
            ' FileNotFoundException or TypeInitializationException that later branches would
            ' otherwise misreport as a missing file or an unknown error.
            Dim info As New FriendlyErrorInfo()
            info.Category = ErrorCategory.NativeLibraryLoad
            info.ShortLabel = "処理プログラムを読み込めません（libs フォルダーを確認）"
            info.DetailedMessage = $"必要な処理プログラムを読み込めなかったため、{actionLabel}を実行できませんでした。{Environment.NewLine}" &
                "・配布ZIPをすべて展開し、本ソフトと同じフォルダーに libs フォルダーがあるか確認してください（実行ファイルだけを別の場所へコピーすると動作しません）。" & Environment.NewLine &
                "・セキュリティソフトが libs フォルダー内のファイルを隔離していないか確認するか、配布ページ（https://download.example/freesoft/）から最新版を取得し直してください。"
            Return info
        End If

        ' ─────────────────────────────────────────────────────
        ' 2) メモリ不足（巨大JPEGなど）
        ' ─────────────────────────────────────────────────────
        If TypeOf inner Is OutOfMemoryException OrElse TypeOf inner Is InsufficientMemoryException _
           OrElse (inner IsNot Nothing AndAlso inner.Message IsNot Nothing AndAlso inner.Message.IndexOf("allocate pixels", StringComparison.OrdinalIgnoreCase) >= 0) Then
            ' Besides the two memory exception types, any message containing "allocate pixels" is
            ' treated as an out-of-memory image decode.
            Dim info As New FriendlyErrorInfo()
            info.Category = ErrorCategory.OutOfMemory
            info.ShortLabel = "メモリ不足（画像が大きすぎます）"
            info.DetailedMessage = $"{pathDisplay}の{actionLabel}に必要なメモリを確保できませんでした。{Environment.NewLine}" &
                "・他のアプリを閉じてから再実行するか、一度に処理する枚数を減らしてください。" & Environment.NewLine &
                "・非常に大きな画像（パノラマ写真など）は、あらかじめ縮小してから投入してください。"
            Return info
        End If

        ' ─────────────────────────────────────────────────────
        ' 3) 権限不足（読み取り専用フォルダ、Program Files等の保護領域、制御されたフォルダーによるブロック）
        '    ※FileInUse より先に評価しないと、セキュリティプログラムによるアクセスブロックが「他アプリ使用中」に誤分類されるため。
        ' ─────────────────────────────────────────────────────
        If TypeOf inner Is UnauthorizedAccessException OrElse TypeOf inner Is Security.SecurityException OrElse HasHResult(inner, HrAccessDenied) OrElse HasHResult(inner, HrNetworkAccessDenied) Then
            ' The network-access-denied code is grouped here rather than with the offline codes,
            ' so a refused share is reported as a permissions problem.
            Dim info As New FriendlyErrorInfo()
            info.Category = ErrorCategory.AccessDenied
            info.ShortLabel = "権限不足（書き込み/読取不可）"
            info.DetailedMessage = $"{pathDisplay}の{actionLabel}に必要なアクセス権限がありません。{Environment.NewLine}" &
                "・読み取り専用フォルダや保護領域（Program Files 等）が指定されている可能性があります。" & Environment.NewLine &
                "・Windowsセキュリティの「制御されたフォルダーアクセス」でブロックされていないか確認し、デスクトップやドキュメントなど書き込み可能なフォルダを選択してください。"
            Return info
        End If

        ' ─────────────────────────────────────────────────────
        ' 4) ファイルロック（他アプリに開かれている等）
        ' ─────────────────────────────────────────────────────
        If IsFileInUseException(inner) Then
            ' FileInUse is tested before the network branch, so a sharing violation on a UNC path
            ' such as \\srv\share\a.jpg is still reported as a lock rather than as offline.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.FileInUse,
                .ShortLabel = "他アプリで使用中（ロック中）",
                .DetailedMessage = $"{pathDisplay}が他のアプリケーション（フォト・ブラウザ・Photoshop・エクスプローラーのプレビュー等）で使用中のため{actionLabel}できません。{Environment.NewLine}" &
                    "・該当ファイルを開いているアプリを閉じるか、クラウド同期（Dropbox / OneDrive）の完了を待ってから再実行してください。"
            }
        End If

        ' ─────────────────────────────────────────────────────
        ' 5) オフライン／ネットワークエラー（クラウド同期フォルダを含む）
        ' ─────────────────────────────────────────────────────
        If IsOfflineOrNetworkException(inner) OrElse (isUncOrNetwork AndAlso (TypeOf inner Is DirectoryNotFoundException OrElse TypeOf inner Is FileNotFoundException OrElse TypeOf inner Is IOException) AndAlso Not (HasHResult(inner, HrDiskFull) OrElse HasHResult(inner, HrHandleDiskFull) OrElse TypeOf inner Is PathTooLongException)) Then
            ' On a UNC or network-drive path, every other IOException lands here. Disk-full and
            ' path-too-long (PathTooLongException derives from IOException) go on to their own
            ' branches below, as on local paths.
            Dim info As New FriendlyErrorInfo()
            ' This branch is reached either by a known offline or cloud HRESULT on any path, or by
            ' a not-found or other IOException on a UNC or network-drive path.
            info.Category = ErrorCategory.OfflineOrNetwork
            info.ShortLabel = "オフライン・ネットワーク未接続"
            ' On a network path that cannot be reached while the machine is online, the second
            ' wording points the user at drive and sync status instead of claiming the PC is
            ' offline.
            Dim statusLine As String = If(isOffline,
                                          "現在PCがオフライン状態です。インターネットまたは社内ネットワークへ接続してください。",
                                          "ネットワークドライブの接続状態、または OneDrive / Dropbox の同期状態を確認してください。")
            info.DetailedMessage = $"{pathDisplay}はネットワーク上またはクラウド上のファイルのため、オフライン／未接続状態では{actionLabel}できません。{Environment.NewLine}" &
                $"・{statusLine}{Environment.NewLine}" &
                "・ファイルをPCローカル（デスクトップ等）へコピーしてから実行すると安定して処理できます。"
            Return info
        End If

        ' ─────────────────────────────────────────────────────
        ' 6) ディスク空き容量不足
        ' ─────────────────────────────────────────────────────
        If HasHResult(inner, HrDiskFull) OrElse HasHResult(inner, HrHandleDiskFull) Then
            ' Only disk-full errors reach this branch on network paths, because the network branch
            ' explicitly excludes both disk-full codes.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.DiskFull,
                .ShortLabel = "ディスク空き容量不足",
                .DetailedMessage = $"保存先ドライブの空き容量が不足しているため、{pathDisplay}の{actionLabel}を完了できませんでした。{Environment.NewLine}" &
                    "・不要なファイルを整理するか、空き容量に余裕のある別ドライブを出力先に指定してください。"
            }
        End If

        ' ─────────────────────────────────────────────────────
        ' 7) パス長超過（生写真展開後に長いパスが生成される場合など）
        ' ─────────────────────────────────────────────────────
        If TypeOf inner Is PathTooLongException Then
            ' PathTooLongException derives from IOException, so on network paths it relies on the
            ' explicit exclusion in the network branch to arrive here.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.PathTooLong,
                .ShortLabel = "ファイルパスが長すぎます",
                .DetailedMessage = $"{pathDisplay}のファイルパスがWindowsの上限を超えています。{Environment.NewLine}" &
                    "・浅い階層のフォルダ（例：C:\work など）を出力先に指定するか、リネーム接頭辞を短くしてください。"
            }
        End If

        ' ─────────────────────────────────────────────────────
        ' 8) ファイル/フォルダ未検出
        '    オフライン時はクラウド同期フォルダ/ネットワークフォルダの可能性も示す
        ' ─────────────────────────────────────────────────────
        If TypeOf inner Is FileNotFoundException OrElse TypeOf inner Is DirectoryNotFoundException OrElse TypeOf inner Is DriveNotFoundException Then
            ' When online, the note is empty and the message ends after the moved, deleted or
            ' disconnected hint.
            Dim offlineNote As String = If(isOffline, $"{Environment.NewLine}・現在オフラインのため、クラウド同期フォルダや共有フォルダが一時的に参照できない可能性があります。", String.Empty)
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.NotFound,
                .ShortLabel = "ファイル/フォルダ未検出",
                .DetailedMessage = $"{pathDisplay}が見つかりませんでした。{Environment.NewLine}" &
                    $"・移動・削除されたか、USBドライブや共有フォルダが切断された可能性があります。{offlineNote}"
            }
        End If

        ' 9) 壊れた画像データの可能性
        If TypeOf inner Is InvalidDataException Then
            ' Only InvalidDataException is mapped to corrupt image data; other decoder exception
            ' types fall through to the generic message.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.InvalidImageData,
                .ShortLabel = "画像破損または未対応形式",
                .DetailedMessage = $"{pathDisplay}は破損しているか、未対応の画像フォーマットのため{actionLabel}できませんでした。{Environment.NewLine}" &
                    "・別の画像ビューアーで正常に開けるか確認してください（拡張子と中身が異なる場合も読み込めません）。"
            }
        End If

        ' 10) JSON設定ファイルの形式が不正
        If TypeOf inner Is Newtonsoft.Json.JsonException Then
            ' JsonException is the base type in Newtonsoft.Json, so reader and serialization
            ' errors derived from it also land here.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.InvalidSettingsFile,
                .ShortLabel = "JSONファイルの形式が正しくありません",
                .DetailedMessage = $"{pathDisplay}はJSONの形式が正しくないため、{actionLabel}を実行できませんでした。{Environment.NewLine}" &
                    "・このソフトで書き出したプリセットJSONファイルを指定してください（ファイルが途中で切れていたり、手作業で編集されている可能性があります）。"
            }
        End If

        ' それ以外
        Dim msg As String = If(inner IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(inner.Message), inner.Message, "原因不明のエラーが発生しました。")
        ' The raw exception message becomes the short label, and a null or whitespace-only message
        ' is replaced by a generic Japanese sentence.
        Return New FriendlyErrorInfo() With {
            .Category = ErrorCategory.Unknown,
            .ShortLabel = msg,
            .DetailedMessage = $"{pathDisplay}の{actionLabel}中にエラーが発生しました。{Environment.NewLine}詳細：{msg}"
        }
    End Function

    ''' <summary>他プロセスによるロックを検出するヘルパー（IOException向け）。</summary>
    Public Shared Function IsFileInUseException(ex As Exception) As Boolean
        ' Unwrapping here lets callers pass an AggregateException directly without calling Analyze
        ' first.
        Dim inner As Exception = UnwrapException(ex)
        If inner Is Nothing Then Return False

        ' Win32ハンドル（HRESULT）チェック（英語・日本語問わず）
        If HasHResult(inner, HrSharingViolation) OrElse HasHResult(inner, HrLockViolation) Then
            ' The HRESULT test works whatever the Windows display language is, because the message
            ' text is not consulted.
            Return True
        End If

        ' IOException のフォールバック: メッセージにロックキーワードが含まれる場合。
        ' '別のプロセス' / 'being used by another process' などの具体的なキーワードを使用するため、
        ' 広い『によって』や『by』のキーワードは使用しない（気づかずに' により'が含まれるファイルパスを誤検出するため）。
        If TypeOf inner Is IOException Then
            ' A null message is replaced by an empty string so the IndexOf calls below cannot
            ' throw.
            Dim message As String = If(inner.Message, String.Empty)
            If message.IndexOf("別のプロセスで使用されている", StringComparison.OrdinalIgnoreCase) >= 0 _
            OrElse message.IndexOf("being used by another process", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            End If
        End If

        ' Access-denied errors return False here, and Analyze checks them separately before
        ' calling this method.
        Return False
    End Function

    ''' <summary>オフライン・ネットワーク未接続エラーかどうかを判定します（Win32ハンドルベース）。</summary>
    Public Shared Function IsOfflineOrNetworkException(ex As Exception) As Boolean
        Dim inner As Exception = UnwrapException(ex)
        If inner Is Nothing Then Return False

        ' Each code is tested against the exception and its immediate inner exception only,
        ' through HasHResult.
        Return HasHResult(inner, HrBadNetPath) _
            OrElse HasHResult(inner, HrNetNameDeleted) _
            OrElse HasHResult(inner, HrNoNetwork) _
            OrElse HasHResult(inner, HrNetworkUnreachable) _
            OrElse HasHResult(inner, HrCloudFileProviderNotRunning) _
            OrElse HasHResult(inner, HrCloudFileSyncRootDisconnected) _
            OrElse HasHResult(inner, HrCloudFileUnsuccessful)
    End Function

    ''' <summary>ネットワーク接続可用性の安全な問い合わせ。</summary>
    Public Shared Function IsNetworkAvailableSafe() As Boolean
        Try
            ' True means at least one network interface is up; this does not prove that a
            ' particular share or cloud folder is reachable.
            Return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
        Catch
            ' On failure the machine is assumed online, so messages never claim the PC is offline
            ' without evidence.
            Return True
        End Try
    End Function

    ''' <summary>パスがUNC（\\サーバー\...）またはネットワークドライブ上にあるかを判定します。</summary>
    Public Shared Function IsUncOrNetworkPath(targetPath As String) As Boolean
        ' Empty, null or whitespace input counts as local, which keeps Analyze on its local-path
        ' branches when no path is given.
        If String.IsNullOrWhiteSpace(targetPath) Then Return False

        ' Trimming lets a path with leading spaces, such as " \\srv\share", still match the UNC
        ' prefix test.
        Dim p As String = targetPath.Trim()

        ' \\server\share のUNCパス
        If p.StartsWith("\\", StringComparison.Ordinal) Then Return True

        Try
            ' ドライブルートを取得し、DriveType が Network かどうかを判定
            Dim root As String = IO.Path.GetPathRoot(p)
            ' Only drive-letter roots like "Z:\" are checked; a relative path such as "a.jpg" has
            ' an empty root and a root like "\" fails the colon test, so both return False.
            If Not String.IsNullOrWhiteSpace(root) AndAlso root.Length >= 2 AndAlso root(1) = ":"c Then
                ' DriveInfo accepts the root string, and a mapped network drive reports
                ' DriveType.Network.
                Dim drive As New IO.DriveInfo(root)
                Return drive.DriveType = IO.DriveType.Network
            End If
        Catch
            ' 無効なパスの場合などは無視
        End Try

        ' Any path that is not UNC, has no drive letter, or makes DriveInfo throw is treated as
        ' local.
        Return False
    End Function
#End Region

#Region "事前書き込みテスト"
    ''' <summary>
    ''' 指定ディレクトリが存在し書き込み可能であることを事前に検証します。
    ''' </summary>
    ''' <param name="directoryPath">検証対象のディレクトリパス</param>
    ''' <returns>エラーがあればFriendlyErrorInfo、なければNothing。</returns>
    Public Shared Function ValidateDirectoryWritable(directoryPath As String) As FriendlyErrorInfo
        ' 空/未指定の場合
        If String.IsNullOrWhiteSpace(directoryPath) Then
            ' NotFound is reused for a missing setting, so callers see the same category as for a
            ' vanished folder.
            Return New FriendlyErrorInfo() With {
                .Category = ErrorCategory.NotFound,
                .ShortLabel = "出力先フォルダ未指定",
                .DetailedMessage = "出力先フォルダが指定されていません。保存先フォルダを選択してください。"
            }
        End If

        ' 存在しない場合に作成を試みる
        Dim testFilePath As String = String.Empty
        Try
            ' A missing directory is created as part of the check, and it is left in place even if
            ' the write test below fails.
            If Not Directory.Exists(directoryPath) Then
                Directory.CreateDirectory(directoryPath)
            End If

            ' 一時テストファイルを作る
            testFilePath = IO.Path.Combine(directoryPath, ".write_test_" & Guid.NewGuid().ToString("N") & ".tmp")
            ' CreateNew with a GUID-based name never overwrites an existing file, and
            ' FileShare.None makes the write fully exclusive.
            Using fs As New FileStream(testFilePath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                fs.WriteByte(0)
            End Using
            ' Deleting inside the Try means a failed delete is also reported through Analyze and
            ' triggers the cleanup attempt.
            File.Delete(testFilePath)

            Return Nothing ' 書き込み可能なのでエラーなし
        Catch ex As Exception
            ' テストファイルが生成された場合は掃除する
            Try
                ' testFilePath stays empty until the name is built, so a failure during directory
                ' creation skips cleanup.
                If Not String.IsNullOrEmpty(testFilePath) AndAlso File.Exists(testFilePath) Then
                    File.Delete(testFilePath)
                End If
            Catch
                ' クリーンアップ失敗は無視
            End Try

            ' Passing the folder path lets Analyze apply UNC and network-drive detection to the
            ' output location.
            Return Analyze(ex, directoryPath, "出力先フォルダへの書き込み確認")
        End Try
    End Function
#End Region

#Region "Private ヘルパー"
    ''' <summary>ネイティブ描画ライブラリの読み込み失敗（DLL/Assemblyバージョン不一致）を判定する。</summary>
    ''' <remarks>ネイティブDLLが見つからない、読み込めない、バージョン不適合の場合は
    ''' <see cref="System.DllNotFoundException"/> / <see cref="System.EntryPointNotFoundException"/> / <see cref="System.BadImageFormatException"/> が発生します。
    ''' SkiaSharpのマネージド側Assembly解決失敗は <see cref="System.IO.FileNotFoundException"/>、<see cref="System.IO.FileLoadException"/> または <see cref="System.TypeInitializationException"/> として検出します。
    ''' これらが検出された場合、libs フォルダー未配置やバージョン不一致が原因です。</remarks>
    Public Shared Function IsNativeImageEngineLoadFailure(ex As Exception) As Boolean
        ' The loop walks the whole InnerException chain, so a load failure wrapped in other
        ' exceptions is still found.
        While ex IsNot Nothing
            If TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is BadImageFormatException Then Return True
            If TypeOf ex Is TypeInitializationException Then
                Dim typeName As String = DirectCast(ex, TypeInitializationException).TypeName
                ' TypeInitializationException counts only when the failing type's name starts with
                ' "SkiaSharp"; type-initializer failures in other code are left to later branches.
                If Not String.IsNullOrEmpty(typeName) AndAlso typeName.StartsWith("SkiaSharp", StringComparison.Ordinal) Then Return True
            End If
            If TypeOf ex Is FileNotFoundException Then
                Dim fileName As String = DirectCast(ex, FileNotFoundException).FileName
                ' An assembly display name contains ", Version=", while an ordinary missing image
                ' such as "C:\photos\a.jpg" does not, so a plain missing-file error is not
                ' mistaken for a library failure.
                If Not String.IsNullOrEmpty(fileName) AndAlso fileName.IndexOf(", Version=", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            End If
            If TypeOf ex Is FileLoadException Then
                Dim fileName As String = DirectCast(ex, FileLoadException).FileName
                If Not String.IsNullOrEmpty(fileName) AndAlso fileName.IndexOf(", Version=", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            End If
            ' This message test catches wrapper exceptions that name the native library without
            ' being one of the types above.
            If ex.Message IsNot Nothing AndAlso ex.Message.IndexOf("libSkiaSharp", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            ex = ex.InnerException
        End While
        Return False
    End Function

    ''' <summary>AggregateExceptionを最深の単一例外にアンラップする。</summary>
    Private Shared Function UnwrapException(ex As Exception) As Exception
        Dim current As Exception = ex
        ' An AggregateException with no inner exception stops the loop and is returned itself, and
        ' Nothing passes straight through.
        While TypeOf current Is AggregateException AndAlso current.InnerException IsNot Nothing
            current = current.InnerException
        End While
        Return current
    End Function

    ''' <summary>指定HRESULTが例外のHResultに一致するか検査する。内部例外も考慮する。</summary>
    Private Shared Function HasHResult(ex As Exception, expectedHr As Integer) As Boolean
        If ex Is Nothing Then Return False

        ' Only the exception and its immediate inner exception are compared; deeper levels of the
        ' chain are not examined.
        If Runtime.InteropServices.Marshal.GetHRForException(ex) = expectedHr Then Return True

        If ex.InnerException IsNot Nothing Then
            Return Runtime.InteropServices.Marshal.GetHRForException(ex.InnerException) = expectedHr
        End If

        Return False
    End Function

    ''' <summary>パス表示文字列を構築する（「パス」形式）。</summary>
    Private Shared Function BuildPathDisplay(targetPath As String) As String
        ' Without a path, messages use a generic noun; a path such as C:\a.jpg is shown as
        ' 「C:\a.jpg」.
        If String.IsNullOrWhiteSpace(targetPath) Then Return "対象ファイル"
        Return $"「{targetPath}」"
    End Function
#End Region

End Class
End Namespace
