' Describes one batch image-processing recipe: retouch strengths, shadow lift, sharpening,
' metadata stripping, watermark, resize, output format and quality, renaming and output folder
' choice, each with a default. Normalize clamps numbers to fixed ranges, fills null or blank text
' and replaces undefined enum values in one call. Clone copies through a Newtonsoft.Json round
' trip and normalizes only the copy, leaving the source untouched. CleanPathText and ClampInt are
' the helpers Normalize uses for path text and integer ranges.
Imports Newtonsoft.Json

Namespace Models

    Public Class BatchPreset

        Public Property PresetName As String = "料理・店舗明るく（標準）"
        Public Property Description As String = "料理や店舗写真を明るく美味しそうに整え、WebPへ軽量化します。"

        Public Property EnableBrightFoodRetouch As Boolean = True
        Public Property BrightFoodIntensity As Integer = 70

        Public Property BrightnessAdjust As Integer = 14
        Public Property ContrastAdjust As Integer = 10
        Public Property SaturationAdjust As Integer = 16
        Public Property WarmthAdjust As Integer = 14

        Public Property EnableShadowHighlightCorrection As Boolean = True
        Public Property ShadowLiftIntensity As Integer = 45

        Public Property EnableSharpen As Boolean = True
        Public Property SharpenIntensity As Integer = 35

        Public Property StripExifMetadata As Boolean = True

        Public Property WatermarkMode As WatermarkMode = WatermarkMode.None
        Public Property WatermarkText As String = "© Sample Shop"
        Public Property WatermarkTextColorHex As String = "#FFFFFF"
        Public Property WatermarkTextOutline As Boolean = True

        Public Property WatermarkLogoPath As String = String.Empty

        Public Property WatermarkPosition As WatermarkPosition = WatermarkPosition.BottomRight
        Public Property WatermarkOpacityPercent As Integer = 65
        Public Property WatermarkSizePercent As Integer = 18
        Public Property WatermarkMarginPercent As Integer = 3

        Public Property EnableResize As Boolean = True
        Public Property MaxLongEdgePixels As Integer = 1200
        Public Property PreventUpscale As Boolean = True

        Public Property OutputFormat As OutputImageFormat = OutputImageFormat.WebP
        Public Property Quality As Integer = 82

        Public Property EnableSeoRename As Boolean = True
        Public Property RenamePrefix As String = "hp-photo"
        Public Property RenameSeparator As String = "-"
        Public Property RenameDigits As Integer = 2
        Public Property RenameStartNumber As Integer = 1

        Public Property OutputFolderMode As OutputFolderMode = OutputFolderMode.SourceSubFolder
        Public Property SubFolderName As String = "web_optimized"
        Public Property CustomOutputFolder As String = String.Empty

        Public Property IncludeSubfoldersOnDrop As Boolean = True

        Public Sub Normalize()

            If String.IsNullOrWhiteSpace(PresetName) Then
                PresetName = "カスタム設定"
            End If

            If Description Is Nothing Then
                Description = String.Empty
            End If

            ' Strength-style values are kept in 0..100 and signed adjustments in -50..50;
            ' out-of-range numbers are clamped to the nearest bound, so a BrightnessAdjust of 80
            ' becomes 50.
            BrightFoodIntensity = ClampInt(BrightFoodIntensity, 0, 100)

            BrightnessAdjust = ClampInt(BrightnessAdjust, -50, 50)
            ContrastAdjust = ClampInt(ContrastAdjust, -50, 50)
            SaturationAdjust = ClampInt(SaturationAdjust, -50, 50)
            WarmthAdjust = ClampInt(WarmthAdjust, -50, 50)

            ShadowLiftIntensity = ClampInt(ShadowLiftIntensity, 0, 100)

            SharpenIntensity = ClampInt(SharpenIntensity, 0, 100)

            ' Opacity has a floor of 10 rather than 0, so an opacity of 0 comes back as 10; a size
            ' of 60 becomes 50 and a margin of 0 becomes 1.
            WatermarkOpacityPercent = ClampInt(WatermarkOpacityPercent, 10, 100)
            WatermarkSizePercent = ClampInt(WatermarkSizePercent, 5, 50)
            WatermarkMarginPercent = ClampInt(WatermarkMarginPercent, 1, 15)

            ' Only a blank color is replaced; any non-blank string passes through whatever its
            ' format.
            If String.IsNullOrWhiteSpace(WatermarkTextColorHex) Then
                WatermarkTextColorHex = "#FFFFFF"
            End If

            If WatermarkText Is Nothing Then
                WatermarkText = String.Empty
            End If

            WatermarkLogoPath = CleanPathText(WatermarkLogoPath)

            MaxLongEdgePixels = ClampInt(MaxLongEdgePixels, 100, 8000)
            Quality = ClampInt(Quality, 1, 100)

            ' RenameDigits of 1 becomes 2 and 6 becomes 4; RenameStartNumber is kept within
            ' 0..99999.
            RenameDigits = ClampInt(RenameDigits, 2, 4)
            RenameStartNumber = ClampInt(RenameStartNumber, 0, 99999)

            If RenamePrefix Is Nothing Then
                RenamePrefix = String.Empty
            End If

            ' Uses IsNullOrEmpty, unlike the PresetName and SubFolderName checks, so a
            ' whitespace-only separator such as a single space is kept.
            If String.IsNullOrEmpty(RenameSeparator) Then
                RenameSeparator = "-"
            End If

            If String.IsNullOrWhiteSpace(SubFolderName) Then
                SubFolderName = "web_optimized"
            End If

            CustomOutputFolder = CleanPathText(CustomOutputFolder)

            ' IsDefined rejects integers that name no member, such as a number read from JSON;
            ' each such field falls back to its initializer default.
            If Not [Enum].IsDefined(GetType(WatermarkMode), WatermarkMode) Then
                WatermarkMode = WatermarkMode.None
            End If

            If Not [Enum].IsDefined(GetType(WatermarkPosition), WatermarkPosition) Then
                WatermarkPosition = WatermarkPosition.BottomRight
            End If

            If Not [Enum].IsDefined(GetType(OutputImageFormat), OutputFormat) Then
                OutputFormat = OutputImageFormat.WebP
            End If

            If Not [Enum].IsDefined(GetType(OutputFolderMode), OutputFolderMode) Then
                OutputFolderMode = OutputFolderMode.SourceSubFolder
            End If

        End Sub

        ''' <summary>
        ''' Builds an independent copy by serializing to JSON and back, so the copy shares no object
        ''' reference with this instance; the copy is normalized, the original is not.
        ''' </summary>
        Public Function Clone() As BatchPreset

            Dim c As BatchPreset

            c = JsonConvert.DeserializeObject(Of BatchPreset)(JsonConvert.SerializeObject(Me))

            ' A null deserialization result is replaced by a default preset, which is then
            ' normalized like any other copy.
            If c Is Nothing Then
                c = New BatchPreset()
            End If

            c.Normalize()

            Return c

        End Function

        ''' <summary>
        ''' Strips surrounding whitespace and double quotes, such as appear around a pasted path;
        ''' for example '  "logo.png" ' becomes logo.png, and null, empty or blank input gives an
        ''' empty string.
        ''' </summary>
        Public Shared Function CleanPathText(raw As String) As String

            If String.IsNullOrWhiteSpace(raw) Then
                Return String.Empty
            End If

            Dim trimmed As String
            trimmed = raw.Trim()
            ' Trim(Quote) removes any number of quotes but only from both ends; the final Trim
            ' then drops spaces that sat inside the quotes, so '" a "' yields a.
            trimmed = trimmed.Trim(ControlChars.Quote)
            Return trimmed.Trim()

        End Function

        ''' <summary>
        ''' Limits value to minVal..maxVal; every caller passes a minVal no greater than maxVal, so
        ''' the two checks never conflict.
        ''' </summary>
        Private Shared Function ClampInt(value As Integer, minVal As Integer, maxVal As Integer) As Integer

            If value < minVal Then Return minVal
            If value > maxVal Then Return maxVal
            Return value

        End Function

    End Class

End Namespace
