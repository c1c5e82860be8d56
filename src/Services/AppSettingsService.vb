' Stores the user's app settings as one indented JSON file in the per-user data folder that
' PresetStorageService resolves, and offers a helper for choosing a folder that still exists. Load
' and Save are built so that they never throw. Load returns a normalized default when the file is
' missing or unreadable. Save reports failure as False. Both normalize the settings object, so
' callers always see normalized values.
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports WebPhotoBatchStudio.Models

Namespace Services

    ''' <summary>
    ''' アプリケーション設定（推奨フォルダパスなど）のJSON保存・復元サービス。
    ''' 書き込み先: LocalAppData\WELDALIA\WebPhotoBatchStudio\_app_settings.json
    ''' </summary>
    Public NotInheritable Class AppSettingsService

        Private Const SettingsFileName As String = "_app_settings.json"

        ''' <summary>
        ''' The options are indented for readable files and omit null properties on write. On read,
        ''' missing or null properties keep the values AppUserSettings assigns when it is
        ''' constructed.
        ''' </summary>
        Private Shared ReadOnly JsonSettings As New JsonSerializerSettings With {
            .Formatting = Formatting.Indented,
            .NullValueHandling = NullValueHandling.Ignore
        }

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 設定ファイルのフルパスを返す。
        ''' </summary>
        Public Shared Function ResolveSettingsFilePath() As String
            Return Path.Combine(PresetStorageService.GetUserDataDirectory(), SettingsFileName)
        End Function

        ''' <summary>
        ''' 保存された設定を読み込む。ファイルが存在しない場合やパースエラー時は既定値を返す。
        ''' </summary>
        Public Shared Function Load() As AppUserSettings
            ' Any failure is swallowed here, including a missing path, an I/O error or malformed
            ' JSON, and execution falls through to the default below. A file holding only "null"
            ' deserializes to Nothing and also takes the default.
            Try
                Dim settingsFilePath = ResolveSettingsFilePath()
                If File.Exists(settingsFilePath) Then
                    Dim json As String = File.ReadAllText(settingsFilePath, Encoding.UTF8)
                    Dim loaded = JsonConvert.DeserializeObject(Of AppUserSettings)(json, JsonSettings)
                    If loaded IsNot Nothing Then
                        loaded.Normalize()
                        Return loaded
                    End If
                End If
            Catch
            End Try

            ' The fresh default is normalized too, so both return paths hand back settings that
            ' have passed the same normalization.
            Dim defaultSettings As New AppUserSettings()
            defaultSettings.Normalize()
            Return defaultSettings
        End Function

        ''' <summary>
        ''' 設定をJSONファイルに書き込む。書き込み失敗時は False を返す。
        ''' </summary>
        Public Shared Function Save(settings As AppUserSettings) As Boolean
            If settings Is Nothing Then
                Return False
            End If

            Try
                ' Normalize runs on the caller's own instance before it is serialized, so the
                ' object passed in is changed even when the later write fails.
                settings.Normalize()
                Dim settingsFilePath = ResolveSettingsFilePath()
                Dim directoryPath = Path.GetDirectoryName(settingsFilePath)
                If Not String.IsNullOrWhiteSpace(directoryPath) AndAlso Not Directory.Exists(directoryPath) Then
                    Directory.CreateDirectory(directoryPath)
                End If

                Dim json As String = JsonConvert.SerializeObject(settings, JsonSettings)
                ' This writes UTF-8 without a BOM and replaces any existing file. Load reads it
                ' back with Encoding.UTF8, which also accepts a file that has a BOM.
                File.WriteAllText(settingsFilePath, json, New UTF8Encoding(False))
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 優先パスが存在すればそのパスを返す。存在しない場合は fallbackPath を検査して返し、どちらも無ければ空文字を返す。
        ''' </summary>
        Public Shared Function ResolveExistingFolder(preferredPath As String, Optional fallbackPath As String = "") As String
            ' The preferred path wins only if it is non-blank and exists as a directory. For
            ' example, a blank preferred path and an existing fallback return the fallback, and if
            ' neither exists the result is String.Empty.
            If Not String.IsNullOrWhiteSpace(preferredPath) AndAlso Directory.Exists(preferredPath) Then
                Return preferredPath
            End If

            If Not String.IsNullOrWhiteSpace(fallbackPath) AndAlso Directory.Exists(fallbackPath) Then
                Return fallbackPath
            End If

            Return String.Empty
        End Function

    End Class

End Namespace
