' Stores and lists image-batch presets as JSON files and keeps the last session's settings between
' runs. Preset files go in a "presets" folder beside the executable when that folder is writable,
' and otherwise in a per-user folder that is created on demand. LoadCatalog merges the five
' hard-coded built-in presets with every readable saved file and skips the two reserved JSON
' names. SaveNamedPreset, SaveLastSession and LoadLastSessionOrDefault all go through SaveToFile
' and LoadFromFile, so every written or read preset is normalized. The session helpers swallow
' errors, while the file-level methods throw.
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports WebPhotoBatchStudio.Models

Namespace Services

    Public NotInheritable Class PresetStorageService

        ''' <summary>
        ''' These reserved names are skipped when the catalog scans the presets folder, so any such
        ''' file found there is never listed as a preset.
        ''' </summary>
        Private Const LastSessionFileName As String = "_last_session.json"
        Private Const AppSettingsFileName As String = "_app_settings.json"

        ''' <summary>
        ''' These are the same serializer options AppSettingsService uses: indented output, and
        ''' nulls omitted on write and ignored on read.
        ''' </summary>
        Private Shared ReadOnly JsonSettings As New JsonSerializerSettings With {
            .Formatting = Formatting.Indented,
            .NullValueHandling = NullValueHandling.Ignore
        }

        Private Sub New()
        End Sub

        ''' <summary>
        ''' This delegates to the writable-directory probe, so each call re-checks writability and
        ''' may create the per-user folder.
        ''' </summary>
        Public Shared Function GetPresetsDirectory() As String
            Return GetWritablePresetsDirectory()
        End Function

        Public Shared Function GetUserDataDirectory() As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WELDALIA", "WebPhotoBatchStudio")
        End Function

        Public Shared Function GetWritablePresetsDirectory() As String
            ' The folder beside the running executable is tried first. A Nothing result from
            ' ValidateDirectoryWritable is taken to mean the folder is writable.
            Dim programPresetsDirectory As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "presets")
            If ErrorMessageHelper.ValidateDirectoryWritable(programPresetsDirectory) Is Nothing Then
                Return programPresetsDirectory
            End If

            ' This is the per-user fallback. CreateDirectory also builds the missing parent
            ' folders, and any failure here propagates to the caller.
            Dim userPresetsDirectory As String = Path.Combine(GetUserDataDirectory(), "presets")
            If Not Directory.Exists(userPresetsDirectory) Then
                Directory.CreateDirectory(userPresetsDirectory)
            End If
            Return userPresetsDirectory
        End Function

        ''' <summary>
        ''' A new list of new BatchPreset objects is built on every call, so callers may modify what
        ''' they get back. Index 0 is the default that LoadLastSessionOrDefault falls back to.
        ''' </summary>
        Public Shared Function GetBuiltInPresets() As List(Of BatchPreset)
            Return New List(Of BatchPreset) From {
                New BatchPreset() With {
                    .PresetName = "料理・店舗明るく（標準）",
                    .Description = "飲食店・サロン写真向け。明るさ・彩度・暖色を自然に引き上げ、WebP 1200pxへ最適化します。",
                    .EnableBrightFoodRetouch = True, .BrightFoodIntensity = 70, .BrightnessAdjust = 14, .ContrastAdjust = 10, .SaturationAdjust = 16, .WarmthAdjust = 14,
                    .EnableShadowHighlightCorrection = True, .ShadowLiftIntensity = 45, .EnableSharpen = True, .SharpenIntensity = 35,
                    .StripExifMetadata = True, .EnableResize = True, .MaxLongEdgePixels = 1200, .PreventUpscale = True,
                    .OutputFormat = OutputImageFormat.WebP, .Quality = 82
                },
                New BatchPreset() With {
                    .PresetName = "店舗・内観クリア（自然光風）",
                    .Description = "クリニック・美容室・オフィス内観向け。逆光の暗部を持ち上げつつ清潔感ある白色に仕上げます。",
                    .EnableBrightFoodRetouch = True, .BrightFoodIntensity = 65, .BrightnessAdjust = 16, .ContrastAdjust = 8, .SaturationAdjust = 8, .WarmthAdjust = -4,
                    .EnableShadowHighlightCorrection = True, .ShadowLiftIntensity = 60, .EnableSharpen = True, .SharpenIntensity = 30,
                    .StripExifMetadata = True, .EnableResize = True, .MaxLongEdgePixels = 1200, .PreventUpscale = True,
                    .OutputFormat = OutputImageFormat.WebP, .Quality = 82
                },
                New BatchPreset() With {
                    .PresetName = "商品・物撮りくっきり",
                    .Description = "EC商品・施術事例向け。色転びを抑えつつコントラストと輪郭をくっきり整えます。",
                    .EnableBrightFoodRetouch = True, .BrightFoodIntensity = 55, .BrightnessAdjust = 10, .ContrastAdjust = 14, .SaturationAdjust = 6, .WarmthAdjust = 0,
                    .EnableShadowHighlightCorrection = True, .ShadowLiftIntensity = 35, .EnableSharpen = True, .SharpenIntensity = 50,
                    .StripExifMetadata = True, .EnableResize = True, .MaxLongEdgePixels = 1000, .PreventUpscale = True,
                    .OutputFormat = OutputImageFormat.WebP, .Quality = 85
                },
                New BatchPreset() With {
                    .PresetName = "人物・スタッフ自然補正",
                    .Description = "スタッフ紹介・プロフィール写真向け。肌色を自然に保ちつつ顔色を明るく補正します。",
                    .EnableBrightFoodRetouch = True, .BrightFoodIntensity = 50, .BrightnessAdjust = 12, .ContrastAdjust = 6, .SaturationAdjust = 4, .WarmthAdjust = 4,
                    .EnableShadowHighlightCorrection = True, .ShadowLiftIntensity = 40, .EnableSharpen = True, .SharpenIntensity = 20,
                    .StripExifMetadata = True, .EnableResize = True, .MaxLongEdgePixels = 1000, .PreventUpscale = True,
                    .OutputFormat = OutputImageFormat.WebP, .Quality = 84
                },
                New BatchPreset() With {
                    .PresetName = "補正なし（リサイズ＆軽量化のみ）",
                    .Description = "色調レタッチは行わず、EXIF/GPS削除・リサイズ・WebP軽量化・SEOリネームのみ実行します。",
                    .EnableBrightFoodRetouch = False, .BrightFoodIntensity = 0, .BrightnessAdjust = 0, .ContrastAdjust = 0, .SaturationAdjust = 0, .WarmthAdjust = 0,
                    .EnableShadowHighlightCorrection = False, .ShadowLiftIntensity = 0, .EnableSharpen = False, .SharpenIntensity = 0,
                    .StripExifMetadata = True, .EnableResize = True, .MaxLongEdgePixels = 1200, .PreventUpscale = True,
                    .OutputFormat = OutputImageFormat.WebP, .Quality = 82
                }
            }
        End Function

        Public Class PresetCatalogEntry
            Public Property DisplayName As String = String.Empty
            Public Property IsBuiltIn As Boolean
            Public Property FilePath As String = String.Empty
            Public Property Preset As New BatchPreset

            ''' <summary>
            ''' The list text puts one marker in front of built-in entries and a different one in
            ''' front of file-backed entries, so presets with the same name can still be told apart.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return If(IsBuiltIn, "[標準] " & DisplayName, "[保存] " & DisplayName)
            End Function
        End Class

        Public Shared Function LoadCatalog() As List(Of PresetCatalogEntry)
            Dim items As New List(Of PresetCatalogEntry)

            ' Built-ins always come first and carry an empty FilePath. Callers can use that to
            ' tell them apart from saved entries.
            For Each builtIn As BatchPreset In GetBuiltInPresets()
                items.Add(New PresetCatalogEntry With {
                    .DisplayName = builtIn.PresetName,
                    .IsBuiltIn = True,
                    .FilePath = String.Empty,
                    .Preset = builtIn
                })
            Next

            Try
                ' If enumerating the folder fails, the outer Catch leaves only the built-ins in
                ' the list. Sorting with OrdinalIgnoreCase gives a stable, case-insensitive order
                ' for the saved files.
                Dim files As String() = Directory.GetFiles(GetPresetsDirectory(), "*.json", SearchOption.TopDirectoryOnly)
                Array.Sort(files, StringComparer.OrdinalIgnoreCase)

                For Each file In files
                    Dim fileName As String = Path.GetFileName(file)
                    If String.Equals(fileName, LastSessionFileName, StringComparison.OrdinalIgnoreCase) OrElse
                       String.Equals(fileName, AppSettingsFileName, StringComparison.OrdinalIgnoreCase) Then
                        Continue For
                    End If

                    ' A file that fails to load, because of bad JSON or an I/O error, is skipped
                    ' on its own so that the rest of the scan continues.
                    Try
                        Dim preset = LoadFromFile(file)
                        If preset IsNot Nothing Then
                            ' A blank PresetName falls back to the file name without its
                            ' extension. For example, "shop.json" with an empty name is listed as
                            ' "shop".
                            Dim displayName = If(String.IsNullOrWhiteSpace(preset.PresetName), Path.GetFileNameWithoutExtension(file), preset.PresetName)
                            items.Add(New PresetCatalogEntry With {
                                .DisplayName = displayName,
                                .IsBuiltIn = False,
                                .FilePath = file,
                                .Preset = preset
                            })
                        End If
                    Catch
                    End Try
                Next
            Catch
            End Try

            Return items
        End Function

        Public Shared Sub SaveToFile(preset As BatchPreset, filePath As String)
            If preset Is Nothing Then
                Throw New ArgumentNullException(NameOf(preset))
            End If

            If String.IsNullOrWhiteSpace(filePath) Then
                Throw New ArgumentException("保存先ファイルパスが空です。", NameOf(filePath))
            End If

            ' The target folder is created when it is missing. A bare file name yields an empty
            ' directory part, which skips this step.
            Dim directoryPath As String = Path.GetDirectoryName(filePath)
            If Not String.IsNullOrWhiteSpace(directoryPath) AndAlso Not Directory.Exists(directoryPath) Then
                Directory.CreateDirectory(directoryPath)
            End If

            ' Normalize changes the caller's preset before it is written. The write replaces any
            ' existing file and uses UTF-8 without a BOM.
            preset.Normalize()
            Dim json = JsonConvert.SerializeObject(preset, JsonSettings)
            File.WriteAllText(filePath, json, New UTF8Encoding(False))
        End Sub

        Public Shared Function LoadFromFile(filePath As String) As BatchPreset
            ' This throws rather than returning Nothing. Missing files, a JSON "null", and read or
            ' parse exceptions all reach the caller, and LoadCatalog catches them per file.
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
                Throw New FileNotFoundException("プリセットファイルが見つかりません。", filePath)
            End If

            Dim json As String = File.ReadAllText(filePath, Encoding.UTF8)
            Dim preset = JsonConvert.DeserializeObject(Of BatchPreset)(json, JsonSettings)
            If preset Is Nothing Then
                Throw New InvalidDataException("プリセットJSONの形式が正しくありません。")
            End If

            preset.Normalize()
            Return preset
        End Function

        Public Shared Function SaveNamedPreset(preset As BatchPreset, presetName As String) As String
            ' The file name comes from the sanitized preset name, with "custom-preset" passed as
            ' the fallback. Two names that sanitize to the same text therefore overwrite the same
            ' file.
            Dim sanitizedName As String = FileRenameService.SanitizeFileNameSegment(presetName, "custom-preset")
            Dim filePath = Path.Combine(GetPresetsDirectory(), sanitizedName & ".json")
            ' The clone takes the trimmed display name, so the caller's preset keeps its old name
            ' and is not touched by the Normalize call inside SaveToFile.
            Dim presetToSave = preset.Clone()
            presetToSave.PresetName = presetName.Trim()
            SaveToFile(presetToSave, filePath)
            Return filePath
        End Function

        Public Shared Sub SaveLastSession(preset As BatchPreset)
            ' Every failure is ignored, including a Nothing preset that SaveToFile rejects. Saving
            ' the session must never interrupt the caller.
            Try
                Dim filePath As String = Path.Combine(GetUserDataDirectory(), LastSessionFileName)
                SaveToFile(preset, filePath)
            Catch
            End Try
        End Sub

        Public Shared Function LoadLastSessionOrDefault() As BatchPreset
            Try
                Dim filePath As String = Path.Combine(GetUserDataDirectory(), LastSessionFileName)
                If File.Exists(filePath) Then
                    Return LoadFromFile(filePath)
                End If
            Catch
            End Try

            ' When there is no session file, or it cannot be read, the first built-in preset is
            ' returned as a fresh clone.
            Return GetBuiltInPresets()(0).Clone()
        End Function

    End Class

End Namespace
