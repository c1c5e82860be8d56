' Decodes image files with SkiaSharp, turns them upright from their EXIF orientation, then
' optionally resizes, tone-corrects, sharpens, watermarks and encodes them as a BatchPreset
' directs. ProcessImage drives the pipeline. DecodeWithExifOrientation yields a Bgra8888
' premultiplied bitmap, the resize step may replace it, the later steps edit its pixels in place,
' and EncodeBitmap produces the final bytes. EncodeBitmap can also re-insert the source JPEG's
' EXIF items through GDI+. The pixel loops read bytes in B, G, R, A order, which matches the
' layout that the decode and resize steps produce. The only shared state is a lazily resolved
' watermark typeface guarded by a lock; the remaining public helpers make preview copies and GDI+
' bitmaps.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports WebPhotoBatchStudio.Models
Imports SkiaSharp

Namespace Services

    ''' <summary>
    ''' SkiaSharp によるオフライン画像処理パイプライン。
    ''' </summary>
    Public NotInheritable Class SkiaImageProcessor

        ''' <summary>
        ''' Guards the one-time resolution of _japaneseTypeface, so that concurrent callers of
        ''' ResolveJapaneseTypeface resolve and read the cache under a single lock.
        ''' </summary>
        Private Shared ReadOnly JapaneseTypefaceLock As Object = New Object()
        ''' <summary>
        ''' Cached typeface for text watermarks. It stays Nothing until the first text watermark is
        ''' drawn, then keeps the same instance for every later call.
        ''' </summary>
        Private Shared _japaneseTypeface As SKTypeface = Nothing

        ''' <summary>
        ''' The constructor is private because every member is Shared, so the class is never
        ''' instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' EXIF Orientation を正規化（回転・反転を先に適用）した SKBitmap を返します。
        ''' </summary>
        Public Shared Function DecodeWithExifOrientation(sourcePath As String) As SKBitmap
            ' Allows up to three attempts. On attempts 1 and 2, an IOException accepted by
            ' ErrorMessageHelper.IsFileInUseException is swallowed and retried after 150 ms. On
            ' attempt 3 the When filter is false, so that exception propagates; decode errors
            ' propagate on any attempt.
            For attempt As Integer = 1 To 3
                Try
                    ' FileShare.ReadWrite lets the file open even while another process holds it
                    ' open for writing.
                    Using inputStream As FileStream = New FileStream(sourcePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ' SKCodec.Create returns Nothing for data it cannot recognise; that case
                        ' becomes an InvalidDataException below and is not retried.
                        Using codec = SKCodec.Create(inputStream)
                            If codec Is Nothing Then
                                Throw New InvalidDataException($"画像ファイルをデコードできませんでした: {Path.GetFileName(sourcePath)}")
                            End If

                            Dim exifOrigin = codec.EncodedOrigin
                            ' Decoding always targets Bgra8888 with premultiplied alpha, whatever
                            ' the file's own format, because the pixel loops in this class index
                            ' bytes on that layout.
                            Dim decodeInfo As New SKImageInfo(codec.Info.Width, codec.Info.Height, SKColorType.Bgra8888, SKAlphaType.Premul)
                            Dim decodedBitmap As New SKBitmap(decodeInfo)
                            Dim codecResult = codec.GetPixels(decodedBitmap.Info, decodedBitmap.GetPixels())
                            ' IncompleteInput is accepted, so a truncated file still yields a
                            ' bitmap holding whatever rows could be decoded.
                            If codecResult <> SKCodecResult.Success AndAlso codecResult <> SKCodecResult.IncompleteInput Then
                                decodedBitmap.Dispose()
                                Throw New InvalidDataException($"画像ピクセルの展開に失敗しました（{codecResult}）。")
                            End If

                            ' Upright images are returned as decoded, and ownership passes to the
                            ' caller.
                            If exifOrigin = SKEncodedOrigin.TopLeft OrElse exifOrigin = SKEncodedOrigin.[Default] Then
                                Return decodedBitmap
                            End If

                            ' ApplyEncodedOrigin draws into a new bitmap, so the decoded one is
                            ' disposed in every case, including when the transform throws.
                            Try
                                Return ApplyEncodedOrigin(decodedBitmap, exifOrigin)
                            Finally
                                decodedBitmap.Dispose()
                            End Try
                        End Using
                    End Using
                Catch ex As IOException When attempt < 3 AndAlso ErrorMessageHelper.IsFileInUseException(ex)
                    Thread.Sleep(150)
                End Try
            Next

            Throw New IOException("ファイルが他のアプリで使用中のため読み込めませんでした。")
        End Function

        ''' <summary>
        ''' Runs the pipeline for one file: decode, resize, retouch, sharpen, watermark, encode.
        ''' Only one working bitmap is alive at a time. When keepFinalBitmap is True, the final
        ''' bitmap moves into the result and the caller must dispose it; otherwise it is disposed
        ''' here. sharedLogoBitmap stays owned by the caller.
        ''' </summary>
        Public Shared Function ProcessImage(sourcePath As String, preset As BatchPreset, keepFinalBitmap As Boolean, Optional sharedLogoBitmap As SKBitmap = Nothing) As ProcessedImageData
            Dim bitmap As SKBitmap = Nothing
            Try
                bitmap = DecodeWithExifOrientation(sourcePath)
                ' ResizeIfNeeded may return the same instance, so the reference check keeps the
                ' bitmap that is still in use from being disposed.
                Dim resized = ResizeIfNeeded(bitmap, preset)
                If Not ReferenceEquals(resized, bitmap) Then
                    bitmap.Dispose()
                    bitmap = resized
                End If

                ' ご飯（白部分）明るく補正 + 影と白飛び軽減（同一セッション）
                If preset.EnableBrightFoodRetouch OrElse preset.EnableShadowHighlightCorrection Then
                    ' Resizing happens first, so the per-pixel retouch and sharpen loops run at
                    ' the output size instead of the full source size.
                    ApplyRetouchAndShadowHighlight(bitmap, preset)
                End If

                If preset.EnableSharpen AndAlso preset.SharpenIntensity > 0 Then
                    ApplyUnsharpMask(bitmap, preset.SharpenIntensity)
                End If

                If preset.WatermarkMode <> WatermarkMode.None Then
                    ' The watermark goes on after sharpening, so its edges are not sharpened, and
                    ' before encoding, so it ends up in the output bytes.
                    ApplyWatermark(bitmap, preset, sharedLogoBitmap)
                End If

                Dim encodedBytes = EncodeBitmap(bitmap, sourcePath, preset)
                Dim data As New ProcessedImageData With {
                    .EncodedBytes = encodedBytes,
                    .OutputWidth = bitmap.Width,
                    .OutputHeight = bitmap.Height
                }
                If keepFinalBitmap Then
                    data.FinalBitmap = bitmap
                    ' Clearing the local hands ownership to data.FinalBitmap and keeps the Finally
                    ' block from disposing it.
                    bitmap = Nothing
                End If
                Return data
            Finally
                ' Disposes the working bitmap on every exit, including exceptions, unless
                ' ownership was handed over above.
                If bitmap IsNot Nothing Then bitmap.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Returns a new bitmap owned by the caller for any non-null source. That is a plain copy
        ''' when no shrink is needed, and a maxLongEdge of zero or less means no limit. Otherwise it
        ''' is a linear, mipmapped downscale: for example, 4000x3000 with maxLongEdge 1200 gives
        ''' scale 0.3 and a 1200x900 result.
        ''' </summary>
        Public Shared Function ResizeForPreviewDisplay(source As SKBitmap, maxLongEdge As Integer) As SKBitmap
            If source Is Nothing Then Return Nothing

            Dim longEdge As Integer = Math.Max(source.Width, source.Height)
            If maxLongEdge <= 0 OrElse longEdge <= maxLongEdge Then
                Return source.Copy()
            End If

            Dim scale As Double = maxLongEdge / CDbl(longEdge)
            Dim width = Math.Max(1, CInt(Math.Round(source.Width * scale)))
            Dim height = Math.Max(1, CInt(Math.Round(source.Height * scale)))
            Dim previewInfo As New SKImageInfo(width, height, SKColorType.Bgra8888, SKAlphaType.Premul)
            Dim sampling As New SKSamplingOptions(SKFilterMode.Linear, SKMipmapMode.Linear)
            Dim resized = source.Resize(previewInfo, sampling)
            ' If Skia cannot resize, a full-size copy is returned so the caller still receives its
            ' own bitmap to dispose.
            If resized Is Nothing Then Return source.Copy()
            Return resized
        End Function

        ''' <summary>
        ''' Copies Skia pixels into a new GDI+ Bitmap in Format32bppPArgb. Its byte order in memory
        ''' (B, G, R, A, premultiplied) matches Bgra8888 Premul, so bytes are copied without
        ''' per-pixel conversion. Returns Nothing for a null or empty bitmap; the caller owns the
        ''' result.
        ''' </summary>
        Public Shared Function ConvertToGdiBitmap(skBitmap As SKBitmap) As Bitmap
            If skBitmap Is Nothing OrElse skBitmap.Width <= 0 OrElse skBitmap.Height <= 0 Then Return Nothing

            Dim sourceBitmap As SKBitmap = skBitmap
            Dim mustDisposeSource As Boolean = False
            ' Other colour or alpha types are first drawn onto a temporary Bgra8888 premultiplied
            ' bitmap, which the outer Finally disposes.
            If skBitmap.ColorType <> SKColorType.Bgra8888 OrElse skBitmap.AlphaType <> SKAlphaType.Premul Then
                Dim normalizedBitmap As New SKBitmap(New SKImageInfo(skBitmap.Width, skBitmap.Height, SKColorType.Bgra8888, SKAlphaType.Premul))
                Using canvas As New SKCanvas(normalizedBitmap)
                    canvas.Clear(SKColors.Transparent)
                    canvas.DrawBitmap(skBitmap, 0, 0)
                End Using

                sourceBitmap = normalizedBitmap
                mustDisposeSource = True
            End If

            Try
                Dim gdiBitmap As New Bitmap(sourceBitmap.Width, sourceBitmap.Height, PixelFormat.Format32bppPArgb)
                Dim lockRect As New Rectangle(0, 0, gdiBitmap.Width, gdiBitmap.Height)
                Dim bitmapData = gdiBitmap.LockBits(lockRect, ImageLockMode.WriteOnly, PixelFormat.Format32bppPArgb)
                Try
                    Dim sourcePtr = sourceBitmap.GetPixels()
                    Dim sourceStride = sourceBitmap.RowBytes
                    Dim destinationStride = bitmapData.Stride
                    ' Abs handles a negative destination stride. Only the shorter of the two row
                    ' lengths is copied per row, so neither buffer is overrun.
                    Dim copyBytesPerRow = Math.Min(sourceStride, Math.Abs(destinationStride))

                    ' When the strides are equal, the whole block moves in one copy through a
                    ' managed array. Otherwise each row is copied on its own, which absorbs any
                    ' difference in row padding.
                    If sourceStride = destinationStride Then
                        Dim totalBytes = sourceStride * sourceBitmap.Height
                        Dim pixelData(totalBytes - 1) As Byte
                        Marshal.Copy(sourcePtr, pixelData, 0, totalBytes)
                        Marshal.Copy(pixelData, 0, bitmapData.Scan0, totalBytes)
                    Else
                        Dim rowBuffer(copyBytesPerRow - 1) As Byte
                        For y As Integer = 0 To sourceBitmap.Height - 1
                            Dim sourceRowPtr As IntPtr = IntPtr.Add(sourcePtr, y * sourceStride)
                            Dim destRowPtr As IntPtr = IntPtr.Add(bitmapData.Scan0, y * destinationStride)
                            Marshal.Copy(sourceRowPtr, rowBuffer, 0, copyBytesPerRow)
                            Marshal.Copy(rowBuffer, 0, destRowPtr, copyBytesPerRow)
                        Next
                    End If
                Finally
                    ' UnlockBits runs even if a copy fails, so the GDI+ bitmap is never left
                    ' locked.
                    gdiBitmap.UnlockBits(bitmapData)
                End Try

                Return gdiBitmap
            Finally
                If mustDisposeSource Then
                    sourceBitmap.Dispose()
                End If
            End Try
        End Function

        ''' <summary>電子透かしロゴを読み込む（失敗時はNothing）。</summary>
        Public Shared Function TryLoadWatermarkLogo(logoPath As String) As SKBitmap
            ' A blank or missing path, or any decode failure, returns Nothing instead of throwing,
            ' so a bad logo path only skips the watermark. A returned bitmap has its EXIF
            ' orientation applied and belongs to the caller.
            If String.IsNullOrWhiteSpace(logoPath) OrElse Not File.Exists(logoPath) Then Return Nothing
            Try
                Return DecodeWithExifOrientation(logoPath)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds an upright copy by drawing the source through a canvas transform chosen by the
        ''' EXIF origin. The caller still owns and disposes source.
        ''' </summary>
        Private Shared Function ApplyEncodedOrigin(source As SKBitmap, origin As SKEncodedOrigin) As SKBitmap
            ' The four origins that turn the image by 90 or 270 degrees swap width and height; for
            ' example, a 4000x3000 RightTop image becomes 3000x4000.
            Dim swapXY As Boolean = origin = SKEncodedOrigin.RightTop OrElse origin = SKEncodedOrigin.RightBottom OrElse
                                    origin = SKEncodedOrigin.LeftBottom OrElse origin = SKEncodedOrigin.LeftTop
            Dim correctedWidth = If(swapXY, source.Height, source.Width)
            Dim correctedHeight = If(swapXY, source.Width, source.Height)
            Dim corrected As New SKBitmap(New SKImageInfo(correctedWidth, correctedHeight, SKColorType.Bgra8888, SKAlphaType.Premul))
            Using canvas As New SKCanvas(corrected)
                canvas.Clear(SKColors.Transparent)
                ' Each case maps source pixel (x, y) to its upright position. For RightTop,
                ' translate then rotate 90 maps (x, y) to (correctedWidth - y, x), so with
                ' correctedWidth 3000 the source top-left lands at (3000, 0). LeftTop maps to (y,
                ' x), a transpose. RightBottom maps to (W - y, H - x), and LeftBottom maps to (y,
                ' H - x).
                Select Case origin
                    Case SKEncodedOrigin.TopRight
                        ' Mirrors horizontally about the vertical centre line.
                        canvas.Scale(-1, 1, source.Width / 2.0F, 0)
                    Case SKEncodedOrigin.BottomRight
                        ' Makes a half turn about the centre, leaving the dimensions unchanged.
                        canvas.RotateDegrees(180, source.Width / 2.0F, source.Height / 2.0F)
                    Case SKEncodedOrigin.BottomLeft
                        canvas.Scale(1, -1, 0, source.Height / 2.0F)
                    Case SKEncodedOrigin.LeftTop
                        canvas.RotateDegrees(90)
                        canvas.Scale(1, -1)
                    Case SKEncodedOrigin.RightTop
                        canvas.Translate(correctedWidth, 0)
                        canvas.RotateDegrees(90)
                    Case SKEncodedOrigin.RightBottom
                        canvas.Translate(correctedWidth, correctedHeight)
                        canvas.RotateDegrees(90)
                        canvas.Scale(-1, 1)
                    Case SKEncodedOrigin.LeftBottom
                        canvas.Translate(0, correctedHeight)
                        canvas.RotateDegrees(270)
                End Select

                canvas.DrawBitmap(source, 0, 0)
            End Using

            Return corrected
        End Function


        ''' <summary>
        ''' Returns source itself when nothing changes, so callers must compare references before
        ''' disposing. Resizing is skipped when it is disabled or the limit is zero or less. It is
        ''' also skipped when upscaling is prevented and the long edge already fits, or when the
        ''' long edge equals the limit exactly.
        ''' </summary>
        Private Shared Function ResizeIfNeeded(source As SKBitmap, preset As BatchPreset) As SKBitmap
            If Not preset.EnableResize OrElse preset.MaxLongEdgePixels <= 0 Then Return source

            Dim longEdge As Integer = Math.Max(source.Width, source.Height)
            If preset.PreventUpscale AndAlso longEdge <= preset.MaxLongEdgePixels Then Return source

            ' The scale fits the long edge to the limit while keeping the aspect ratio. For
            ' example, 6000x4000 with a limit of 2048 gives a scale of about 0.3413, so 2048x1365
            ' after rounding; each side stays at least 1 pixel.
            Dim scale As Double = preset.MaxLongEdgePixels / CDbl(longEdge)
            If longEdge = preset.MaxLongEdgePixels Then Return source

            Dim width As Integer = Math.Max(1, CInt(Math.Round(source.Width * scale)))
            Dim height As Integer = Math.Max(1, CInt(Math.Round(source.Height * scale)))
            Dim info As New SKImageInfo(width, height, SKColorType.Bgra8888, SKAlphaType.Premul)
            ' Downscaling uses linear filtering with mipmaps. Upscaling, which can happen only
            ' when PreventUpscale is off, uses the Catmull-Rom cubic resampler.
            Dim sampling As SKSamplingOptions = If(scale < 1.0,
                New SKSamplingOptions(SKFilterMode.Linear, SKMipmapMode.Linear),
                New SKSamplingOptions(SKCubicResampler.CatmullRom))
            Dim resized = source.Resize(info, sampling)
            ' A failed resize keeps the original size instead of throwing.
            If resized Is Nothing Then Return source
            Return resized
        End Function

        ''' <summary>
        ''' ご飯（白部分）の明るく補正と、影/白飛びの軽減を1パスにまとめて適用する。
        ''' 明るさ・コントラスト・彩度・色味は補正強度内の相対量として作用するため、0 で補正なし。
        ''' </summary>
        Private Shared Sub ApplyRetouchAndShadowHighlight(bitmap As SKBitmap, preset As BatchPreset)
            ' Every retouch slider is scaled by the retouch intensity as a fraction of 100, so an
            ' intensity of 0 or a disabled retouch zeroes them all. For example, intensity 60 with
            ' BrightnessAdjust 25 gives brightnessAmount = 25 / 50 * 0.6 = 0.3.
            Dim retouchRatio As Double = If(preset.EnableBrightFoodRetouch, preset.BrightFoodIntensity / 100.0, 0.0)
            Dim brightnessAmount As Double = preset.BrightnessAdjust / 50.0 * retouchRatio
            Dim contrastAmount As Double = preset.ContrastAdjust / 50.0 * retouchRatio
            Dim saturationAmount As Double = preset.SaturationAdjust / 50.0 * retouchRatio
            Dim warmthAmount As Double = preset.WarmthAdjust / 50.0 * retouchRatio
            Dim shadowLiftRatio As Double = If(preset.EnableShadowHighlightCorrection, preset.ShadowLiftIntensity / 100.0, 0.0)

            ' Amounts within 0.001 of zero count as off. If nothing remains, the bitmap is left
            ' untouched and no pixel buffer is copied.
            Dim hasRetouch As Boolean = Math.Abs(brightnessAmount) > 0.001 OrElse
                                        Math.Abs(contrastAmount) > 0.001 OrElse
                                        Math.Abs(saturationAmount) > 0.001 OrElse
                                        Math.Abs(warmthAmount) > 0.001
            Dim hasCorrection As Boolean = shadowLiftRatio > 0.001
            If Not hasRetouch AndAlso Not hasCorrection Then Return

            ' Brightness acts both as an additive offset and as a gamma exponent, which falls
            ' below 1 for positive amounts. With brightnessAmount 0.3, the offset is 0.042 and the
            ' exponent is 2^-0.105, about 0.930. A mid level of 0.5 therefore becomes about 0.525
            ' + 0.042 = 0.567.
            Dim brightnessOffset As Double = brightnessAmount * 0.14
            Dim gammaExponent As Double = Math.Pow(2.0, -brightnessAmount * 0.35)
            Dim contrastScale As Double = 1.0 + contrastAmount * 0.38
            Dim saturationScale As Double = 1.0 + saturationAmount * 0.45
            ' Warmth raises red, nudges green and lowers blue in proportion; a negative amount
            ' reverses the shift.
            Dim warmR As Double = 1.0 + warmthAmount * 0.11
            Dim warmG As Double = 1.0 + warmthAmount * 0.025
            Dim warmB As Double = 1.0 - warmthAmount * 0.12

            ' A 256-entry lookup table maps a pixel's luma to a target luma, so the curve maths
            ' runs once per level instead of once per pixel.
            Dim toneCurve As Double() = New Double(255) {}
            For i As Integer = 0 To 255
                Dim x As Double = i / 255.0
                Dim level As Double = x
                If shadowLiftRatio > 0.001 Then
                    ' Shadow lift is strongest in dark tones and fades to zero at white through (1
                    ' - x)^2.1, while sqrt(x + 0.03) damps the lift near pure black. With ratio 1
                    ' and x = 0.2, the weight is about 0.626 and the lift about 0.114, giving
                    ' 0.314.
                    Dim shadowWeight As Double = Math.Pow(1.0 - x, 2.1)
                    Dim liftAmount As Double = shadowLiftRatio * 0.38 * shadowWeight * Math.Sqrt(x + 0.03)
                    level += liftAmount
                    ' Levels pushed above 0.72 are compressed by a soft knee whose strength grows
                    ' with the lift ratio, so lifted tones roll off instead of clipping.
                    If level > 0.72 Then
                        Dim overshoot As Double = level - 0.72
                        Dim softness As Double = 0.28 * shadowLiftRatio
                        level = 0.72 + overshoot / (1.0 + overshoot * softness * 2.2)
                    End If
                End If
                If Math.Abs(brightnessAmount) > 0.001 Then
                    level = Math.Pow(Clamp01(level), gammaExponent) + brightnessOffset
                    ' A second soft shoulder above 0.88 rolls off brightened highlights; for
                    ' example, a level of 1.0 becomes 0.88 + 0.12 / 1.3, about 0.972.
                    If level > 0.88 Then
                        Dim overBrightness As Double = level - 0.88
                        level = 0.88 + overBrightness / (1.0 + overBrightness * 2.5)
                    End If
                End If
                toneCurve(i) = Clamp01(level)
            Next

            ' Pixels are copied into a managed array, edited there, and written back in one copy
            ' at the end. The loop steps 4 bytes at a time in B, G, R, A order.
            Dim byteCount As Integer = bitmap.ByteCount
            Dim pixels(byteCount - 1) As Byte
            Dim ptr As IntPtr = bitmap.GetPixels()
            Marshal.Copy(ptr, pixels, 0, byteCount)

            Dim byteIndex As Integer = 0
            While byteIndex < byteCount
                Dim alpha As Byte = pixels(byteIndex + 3)
                ' Fully transparent pixels have no colour to adjust and are skipped.
                If alpha = 0 Then
                    byteIndex += 4
                    Continue While
                End If

                Dim r As Double, g As Double, b As Double
                Dim rgbScale As Double = 1.0
                If alpha = 255 Then
                    b = pixels(byteIndex) / 255.0
                    g = pixels(byteIndex + 1) / 255.0
                    r = pixels(byteIndex + 2) / 255.0
                Else
                    ' Partially transparent pixels are un-premultiplied first, so the colour maths
                    ' works on true colour values; they are re-premultiplied at the end.
                    rgbScale = 255.0 / alpha
                    b = Clamp01(pixels(byteIndex) * rgbScale / 255.0)
                    g = Clamp01(pixels(byteIndex + 1) * rgbScale / 255.0)
                    r = Clamp01(pixels(byteIndex + 2) * rgbScale / 255.0)
                End If

                If shadowLiftRatio > 0.001 OrElse Math.Abs(brightnessAmount) > 0.001 Then
                    ' Luma uses the Rec. 709 weights. The tone curve is applied by scaling all
                    ' three channels with one gain, which changes lightness while keeping the
                    ' channel ratios.
                    Dim luma As Double = 0.2126 * r + 0.7152 * g + 0.0722 * b
                    Dim lumaIndex As Integer = CInt(Math.Round(Clamp01(luma) * 255.0))
                    Dim lumaTarget As Double = toneCurve(lumaIndex)

                    If luma > 0.002 Then
                        ' The gain is capped at 2.4 so very dark pixels are not blown up. For
                        ' example, luma 0.05 with a target of 0.2 would need a gain of 4 but gets
                        ' 2.4.
                        Dim gain As Double = lumaTarget / luma
                        If gain > 2.4 Then gain = 2.4
                        r = Clamp01(r * gain)
                        g = Clamp01(g * gain)
                        b = Clamp01(b * gain)
                    Else
                        Dim lift As Double = lumaTarget - luma
                        r = Clamp01(r + lift)
                        g = Clamp01(g + lift)
                        b = Clamp01(b + lift)
                    End If
                End If

                ' Contrast stretches each channel around mid-grey 0.5 and runs after the tone
                ' curve.
                If Math.Abs(contrastAmount) > 0.001 Then
                    r = Clamp01((r - 0.5) * contrastScale + 0.5)
                    g = Clamp01((g - 0.5) * contrastScale + 0.5)
                    b = Clamp01((b - 0.5) * contrastScale + 0.5)
                End If

                If Math.Abs(warmthAmount) > 0.001 Then
                    r = Clamp01(r * warmR)
                    g = Clamp01(g * warmG)
                    b = Clamp01(b * warmB)
                End If

                ' Saturation runs last and scales each channel's distance from the luma of the
                ' already warmed colour.
                If Math.Abs(saturationAmount) > 0.001 Then
                    Dim luma As Double = 0.2126 * r + 0.7152 * g + 0.0722 * b
                    r = Clamp01(luma + (r - luma) * saturationScale)
                    g = Clamp01(luma + (g - luma) * saturationScale)
                    b = Clamp01(luma + (b - luma) * saturationScale)
                End If

                If alpha = 255 Then
                    pixels(byteIndex) = ToByte(b * 255.0)
                    pixels(byteIndex + 1) = ToByte(g * 255.0)
                    pixels(byteIndex + 2) = ToByte(r * 255.0)
                Else
                    ' Re-premultiplying keeps every colour byte at or below the pixel's alpha.
                    Dim alphaRatio As Double = alpha / 255.0
                    pixels(byteIndex) = ToByte(b * alphaRatio * 255.0)
                    pixels(byteIndex + 1) = ToByte(g * alphaRatio * 255.0)
                    pixels(byteIndex + 2) = ToByte(r * alphaRatio * 255.0)
                End If
                byteIndex += 4
            End While

            Marshal.Copy(pixels, 0, ptr, byteCount)
        End Sub

        ''' <summary>
        ''' Sharpens in place with an unsharp mask: each colour channel is pushed away from a 3x3
        ''' blurred value by amount = intensity / 100 * 1.15. Bitmaps narrower or shorter than 3
        ''' pixels, and an intensity of zero, are left unchanged.
        ''' </summary>
        Private Shared Sub ApplyUnsharpMask(bitmap As SKBitmap, intensity As Integer)
            Dim w = bitmap.Width
            Dim h = bitmap.Height
            If w < 3 OrElse h < 3 OrElse intensity <= 0 Then Return

            Dim amount As Double = intensity / 100.0 * 1.15

            Dim stride As Integer = bitmap.RowBytes
            Dim byteCount As Integer = bitmap.ByteCount
            ' The blur is read from src and results are written to dst, so neighbours always hold
            ' unsharpened values. Copying src into dst first also keeps the one-pixel border and
            ' transparent pixels as they were.
            Dim src(byteCount - 1) As Byte
            Dim dst(byteCount - 1) As Byte
            Dim ptr As IntPtr = bitmap.GetPixels()
            Marshal.Copy(ptr, src, 0, byteCount)
            Buffer.BlockCopy(src, 0, dst, 0, byteCount)

            ' The loops skip the outermost rows and columns, so every 3x3 neighbourhood lies
            ' inside the bitmap.
            For y As Integer = 1 To h - 2
                Dim rowPrev As Integer = (y - 1) * stride
                Dim rowCur As Integer = y * stride
                Dim rowNext As Integer = (y + 1) * stride

                For x As Integer = 1 To w - 2
                    Dim pxCur As Integer = rowCur + x * 4

                    Dim a As Byte = src(pxCur + 3)
                    If a = 0 Then Continue For

                    Dim pxL As Integer = pxCur - 4
                    Dim pxR As Integer = pxCur + 4
                    ' pxTL and pxBL are the pixels directly above and below the current one; their
                    ' diagonal neighbours are reached with plus or minus 4 bytes.
                    Dim pxTL As Integer = rowPrev + x * 4
                    Dim pxBL As Integer = rowNext + x * 4

                    ' Only offsets 0 to 2 (B, G, R) are sharpened, and alpha at offset 3 is kept.
                    For c As Integer = 0 To 2
                        Dim center = CInt(src(pxCur + c))
                        ' The kernel weights 1-2-1 / 2-4-2 / 1-2-1 sum to 16, so the shift by 4
                        ' divides by 16.
                        Dim blur = (
                            CInt(src(pxTL - 4 + c)) + CInt(src(pxTL + c)) * 2 + CInt(src(pxTL + 4 + c)) +
                            CInt(src(pxL + c)) * 2 + center * 4 + CInt(src(pxR + c)) * 2 +
                            CInt(src(pxBL - 4 + c)) + CInt(src(pxBL + c)) * 2 + CInt(src(pxBL + 4 + c))
                        ) >> 4

                        Dim detail = center - blur
                        ' Differences under 2 are left alone, so flat areas and faint noise are
                        ' not amplified.
                        If Math.Abs(detail) < 2 Then
                            dst(pxCur + c) = src(pxCur + c)
                        Else
                            ' For example, intensity 50 gives amount 0.575; centre 120 and blur
                            ' 100 give detail 20 and 120 + 11.5, which CInt rounds to 132.
                            ' Clamping to the pixel's alpha keeps the premultiplied value valid.
                            Dim sharpened = CInt(center + detail * amount)
                            If sharpened < 0 Then sharpened = 0
                            If sharpened > a Then sharpened = a
                            dst(pxCur + c) = CByte(sharpened)
                        End If
                    Next
                Next
            Next

            Marshal.Copy(dst, 0, ptr, byteCount)
        End Sub

        ''' <summary>
        ''' Draws a text or logo watermark onto the bitmap in place. The margin is a percent of the
        ''' short edge with a floor of 6 pixels. Opacity is clamped to an alpha of 25 to 255, so
        ''' even a 0% setting stays faintly visible; 50% gives 128.
        ''' </summary>
        Private Shared Sub ApplyWatermark(bitmap As SKBitmap, preset As BatchPreset, sharedLogoBitmap As SKBitmap)
            Dim w = bitmap.Width
            Dim h = bitmap.Height
            Dim longEdge As Single = Math.Max(w, h)
            Dim shortEdge As Single = Math.Min(w, h)
            Dim margin As Single = Math.Max(6.0F, shortEdge * (preset.WatermarkMarginPercent / 100.0F))
            Dim alpha As Byte = CByte(Math.Max(25, Math.Min(255, CInt(Math.Round(255 * (preset.WatermarkOpacityPercent / 100.0))))))

            Using canvas As New SKCanvas(bitmap)
                If preset.WatermarkMode = WatermarkMode.Text Then
                    ' Blank or whitespace-only text draws nothing. Returning here still exits the
                    ' Using, so the canvas is disposed.
                    Dim text = If(preset.WatermarkText, String.Empty).Trim()
                    If String.IsNullOrEmpty(text) Then
                        Return
                    End If

                    Dim baseColor = ParseHexColor(preset.WatermarkTextColorHex, SKColors.White)
                    Dim textColor As New SKColor(baseColor.Red, baseColor.Green, baseColor.Blue, alpha)
                    ' The size is first estimated from the long edge, then corrected from the
                    ' measured width. For example, a long edge of 2000 and a size of 10% give a
                    ' target width of 290 and a starting font size of 44.
                    Dim targetWidth As Single = longEdge * (preset.WatermarkSizePercent / 100.0F) * 1.45F
                    Dim fontSize As Single = Math.Max(14.0F, longEdge * (preset.WatermarkSizePercent / 100.0F) * 0.22F)
                    Dim typeface = ResolveJapaneseTypeface()
                    If typeface Is Nothing Then
                        Return
                    End If
                    Using font As New SKFont(typeface, fontSize, 1.0F, 0.0F)
                        font.Edging = SKFontEdging.Antialias
                        font.Subpixel = True
                        Dim measuredWidth As Single = font.MeasureText(text, CType(Nothing, SKPaint))
                        ' The font size is scaled so the text width equals the target, capped by
                        ' the image width minus both margins. It is then kept between 12 and 28%
                        ' of the short edge, and the text is measured again because the clamp may
                        ' change the width.
                        If measuredWidth > 0 Then
                            Dim maxTextWidth As Single = Math.Max(40.0F, w - margin * 2.0F)
                            Dim capWidth As Single = Math.Min(targetWidth, maxTextWidth)
                            fontSize *= capWidth / measuredWidth
                            fontSize = Math.Max(12.0F, Math.Min(fontSize, shortEdge * 0.28F))
                            font.Size = fontSize
                            measuredWidth = font.MeasureText(text, CType(Nothing, SKPaint))
                        End If

                        Dim metrics = font.Metrics
                        ' The text box height is the larger of the font size and the
                        ' ascent-to-descent extent. The baseline sits below the box top by the
                        ' negated ascent.
                        Dim textHeight As Single = Math.Max(font.Size, metrics.Descent - metrics.Ascent)
                        Dim topLeft As SKPoint = ComputePositionTopLeft(w, h, measuredWidth, textHeight, margin, preset.WatermarkPosition)
                        Dim baselineY As Single = topLeft.Y - metrics.Ascent

                        If preset.WatermarkTextOutline Then
                            Dim outlineAlpha As Byte = CByte(Math.Min(230, CInt(Math.Round(alpha * 0.85))))
                            ' Perceived brightness uses the 299/587/114 weights on 0 to 255
                            ' channels. A sum below 128000 (mid-grey times 1000) counts as dark
                            ' text and gets a white outline; lighter text gets black.
                            Dim outlineColor = If(baseColor.Red * 299 + baseColor.Green * 587 + baseColor.Blue * 114 < 128000,
                                SKColors.White,
                                SKColors.Black)
                            ' The drop shadow is drawn first, offset down and right; then comes
                            ' the stroke outline, then the fill on top, so the fill covers the
                            ' inner half of the stroke.
                            Using shadowPaint As New SKPaint()
                                shadowPaint.IsAntialias = True
                                shadowPaint.Style = SKPaintStyle.Fill
                                shadowPaint.Color = New SKColor(outlineColor.Red, outlineColor.Green, outlineColor.Blue, CByte(Math.Round(outlineAlpha * 0.55)))
                                Dim shadowOffset As Single = Math.Max(1.2F, font.Size * 0.055F)
                                canvas.DrawText(text, topLeft.X + shadowOffset, baselineY + shadowOffset, SKTextAlign.Left, font, shadowPaint)
                            End Using
                            Using strokePaint As New SKPaint()
                                strokePaint.IsAntialias = True
                                strokePaint.Style = SKPaintStyle.Stroke
                                strokePaint.StrokeWidth = Math.Max(1.5F, font.Size * 0.08F)
                                strokePaint.StrokeJoin = SKStrokeJoin.Round
                                strokePaint.Color = New SKColor(outlineColor.Red, outlineColor.Green, outlineColor.Blue, outlineAlpha)
                                canvas.DrawText(text, topLeft.X, baselineY, SKTextAlign.Left, font, strokePaint)
                            End Using
                        End If

                        Using fillPaint As New SKPaint()
                            fillPaint.IsAntialias = True
                            fillPaint.Style = SKPaintStyle.Fill
                            fillPaint.Color = textColor
                            canvas.DrawText(text, topLeft.X, baselineY, SKTextAlign.Left, font, fillPaint)
                        End Using
                    End Using
                ElseIf preset.WatermarkMode = WatermarkMode.LogoImage Then
                    ' A logo passed in by the caller is reused and never disposed here. Otherwise
                    ' the logo is loaded from WatermarkLogoPath for this image only and disposed
                    ' in the Finally block.
                    Dim logo As SKBitmap = sharedLogoBitmap
                    Dim isOwnedByCaller As Boolean = logo IsNot Nothing
                    If logo Is Nothing Then
                        logo = TryLoadWatermarkLogo(preset.WatermarkLogoPath)
                        isOwnedByCaller = False
                    End If

                    If logo Is Nothing OrElse logo.Width <= 0 OrElse logo.Height <= 0 Then
                        Return
                    End If
                    Try
                        ' The logo's long edge is scaled to the size percent of the image's long
                        ' edge. It is then shrunk to fit inside the margins if needed, keeping its
                        ' aspect ratio.
                        Dim targetLongEdge As Single = longEdge * (preset.WatermarkSizePercent / 100.0F)
                        Dim logoLongEdge As Single = Math.Max(logo.Width, logo.Height)
                        Dim scale As Single = targetLongEdge / logoLongEdge
                        Dim imageWidth As Single = logo.Width * scale
                        Dim imageHeight As Single = logo.Height * scale

                        Dim maxImageWidth As Single = Math.Max(16.0F, w - margin * 2.0F)
                        Dim maxImageHeight As Single = Math.Max(16.0F, h - margin * 2.0F)
                        If imageWidth > maxImageWidth OrElse imageHeight > maxImageHeight Then
                            Dim fitScale As Single = Math.Min(maxImageWidth / imageWidth, maxImageHeight / imageHeight)
                            imageWidth *= fitScale
                            imageHeight *= fitScale
                        End If

                        Dim topLeft As SKPoint = ComputePositionTopLeft(w, h, imageWidth, imageHeight, margin, preset.WatermarkPosition)
                        Dim destRect As New SKRect(topLeft.X, topLeft.Y, topLeft.X + imageWidth, topLeft.Y + imageHeight)
                        Using skImage As SKImage = SKImage.FromBitmap(logo)
                            Using imagePaint As New SKPaint()
                                imagePaint.IsAntialias = True
                                ' A white paint colour carrying the watermark alpha makes Skia
                                ' draw the logo at that opacity without tinting it.
                                imagePaint.Color = New SKColor(255, 255, 255, alpha)
                                Dim sampling As New SKSamplingOptions(SKFilterMode.Linear, SKMipmapMode.Linear)
                                canvas.DrawImage(skImage, destRect, sampling, imagePaint)
                            End Using
                        End Using
                    Finally
                        If Not isOwnedByCaller Then logo.Dispose()
                    End Try
                End If
            End Using
        End Sub


        ''' <summary>
        ''' Returns the top-left corner for an item of the given size at one of nine anchor
        ''' positions; the Case Else branches cover the right column and the bottom row. A centred
        ''' item ignores the margin on that axis, and an item larger than the canvas gets a negative
        ''' coordinate.
        ''' </summary>
        Private Shared Function ComputePositionTopLeft(canvasWidth As Integer, canvasHeight As Integer, itemWidth As Single, itemHeight As Single, margin As Single, position As WatermarkPosition) As SKPoint
            Dim x As Single
            Select Case position
                Case WatermarkPosition.TopLeft, WatermarkPosition.MiddleLeft, WatermarkPosition.BottomLeft
                    x = margin
                Case WatermarkPosition.TopCenter, WatermarkPosition.Center, WatermarkPosition.BottomCenter
                    x = (canvasWidth - itemWidth) / 2.0F
                Case Else
                    x = canvasWidth - itemWidth - margin
            End Select

            Dim y As Single
            Select Case position
                Case WatermarkPosition.TopLeft, WatermarkPosition.TopCenter, WatermarkPosition.TopRight
                    y = margin
                Case WatermarkPosition.MiddleLeft, WatermarkPosition.Center, WatermarkPosition.MiddleRight
                    y = (canvasHeight - itemHeight) / 2.0F
                Case Else
                    y = canvasHeight - itemHeight - margin
            End Select

            Return New SKPoint(x, y)
        End Function

        ''' <summary>
        ''' Tries each preferred Japanese UI family in bold and keeps the first one Skia returns,
        ''' falling back to the default typeface. The result is cached for all later calls and is
        ''' not disposed here.
        ''' </summary>
        Private Shared Function ResolveJapaneseTypeface() As SKTypeface
            SyncLock JapaneseTypefaceLock
                If _japaneseTypeface Is Nothing Then
                    Dim preferredFamilies As String() = {"Yu Gothic UI", "Meiryo UI", "Meiryo", "MS UI Gothic"}
                    For Each familyName In preferredFamilies
                        Dim typeface = SKTypeface.FromFamilyName(familyName, SKFontStyle.Bold)
                        If typeface IsNot Nothing Then
                            _japaneseTypeface = typeface
                            Exit For
                        End If
                    Next
                    If _japaneseTypeface Is Nothing Then
                        _japaneseTypeface = SKTypeface.[Default]
                    End If
                End If
                Return _japaneseTypeface
            End SyncLock
        End Function

        ''' <summary>
        ''' A blank or unparsable colour string falls back to the given colour instead of throwing;
        ''' the string is trimmed before parsing.
        ''' </summary>
        Private Shared Function ParseHexColor(hex As String, fallback As SKColor) As SKColor
            If String.IsNullOrWhiteSpace(hex) Then Return fallback
            Dim parsed As SKColor
            If SKColor.TryParse(hex.Trim(), parsed) Then Return parsed
            Return fallback
        End Function

        ''' <summary>
        ''' Encodes the final bitmap in the preset's format and returns the bytes. Quality is
        ''' clamped to 1 to 100, PNG always uses 100, and any unknown format falls back to WebP.
        ''' </summary>
        Private Shared Function EncodeBitmap(bitmap As SKBitmap, sourcePath As String, preset As BatchPreset) As Byte()
            Dim quality As Integer = Math.Max(1, Math.Min(100, preset.Quality))
            Dim format As SKEncodedImageFormat

            Select Case preset.OutputFormat
                Case OutputImageFormat.WebP
                    format = SKEncodedImageFormat.Webp
                Case OutputImageFormat.Jpeg
                    format = SKEncodedImageFormat.Jpeg
                Case OutputImageFormat.Png
                    format = SKEncodedImageFormat.Png
                    quality = 100
                Case Else
                    format = SKEncodedImageFormat.Webp
            End Select

            Dim encodingBitmap As SKBitmap = bitmap
            Dim jpegOpaque As SKBitmap = Nothing
            ' JPEG cannot store alpha, so the image is flattened onto an opaque white background
            ' and transparent areas come out white.
            If format = SKEncodedImageFormat.Jpeg Then
                jpegOpaque = New SKBitmap(New SKImageInfo(bitmap.Width, bitmap.Height, SKColorType.Bgra8888, SKAlphaType.Opaque))
                Using canvas As New SKCanvas(jpegOpaque)
                    canvas.Clear(SKColors.White)
                    canvas.DrawBitmap(bitmap, 0, 0)
                End Using
                encodingBitmap = jpegOpaque
            End If

            Try
                Using skImage As SKImage = SKImage.FromBitmap(encodingBitmap)
                    Using skData = skImage.Encode(format, quality)
                        ' Encode returns Nothing when Skia cannot produce the format, and that
                        ' case is raised as an exception.
                        If skData Is Nothing Then
                            Throw New InvalidOperationException($"画像のエンコードに失敗しました（{format}）。")
                        End If
                        Dim encodedBytes = skData.ToArray()

                        ' EXIF is copied back only when three conditions hold: the output is JPEG,
                        ' the source extension is .jpg or .jpeg, and the preset keeps metadata.
                        If Not preset.StripExifMetadata AndAlso format = SKEncodedImageFormat.Jpeg Then
                            Dim ext = Path.GetExtension(sourcePath).ToLowerInvariant()
                            If ext = ".jpg" OrElse ext = ".jpeg" Then
                                encodedBytes = TryPreserveJpegExifMetadata(sourcePath, encodedBytes, quality)
                            End If
                        End If

                        Return encodedBytes
                    End Using
                End Using
            Finally
                ' Only the temporary opaque copy is disposed; the caller's bitmap is left alone.
                If jpegOpaque IsNot Nothing Then jpegOpaque.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Copies the source JPEG's property items into the Skia-encoded JPEG through GDI+, then
        ''' re-encodes it at the same quality, which adds a second lossy JPEG pass. Any failure
        ''' returns the Skia bytes unchanged.
        ''' </summary>
        Private Shared Function TryPreserveJpegExifMetadata(sourceJpegPath As String, encodedJpegBytes As Byte(), quality As Integer) As Byte()
            Try
                Dim propertyItems As PropertyItem() = Nothing
                Using sourceStream As New FileStream(sourceJpegPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' The source is opened without embedded colour management and without
                    ' validating its image data, since only its property items are read.
                    Using sourceImage = Image.FromStream(sourceStream, False, False)
                        propertyItems = sourceImage.PropertyItems
                    End Using
                End Using

                If propertyItems Is Nothing OrElse propertyItems.Length = 0 Then Return encodedJpegBytes

                Dim jpegCodec = ImageCodecInfo.GetImageEncoders().FirstOrDefault(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                If jpegCodec Is Nothing Then Return encodedJpegBytes

                Using encodedStream As New MemoryStream(encodedJpegBytes)
                    Using encodedImage = Image.FromStream(encodedStream)
                        For Each propertyItem In propertyItems
                            Try
                                ' Tag 274 is the EXIF Orientation tag. It is reset to 1, stored as
                                ' the little-endian bytes 1, 0, because the pixels were already
                                ' turned upright at decode time. Keeping the old value would make
                                ' viewers rotate the image a second time.
                                If propertyItem.Id = 274 AndAlso propertyItem.Value IsNot Nothing AndAlso propertyItem.Value.Length >= 2 Then
                                    propertyItem.Value(0) = 1
                                    propertyItem.Value(1) = 0
                                End If
                                ' Items that GDI+ refuses are skipped one at a time, so the
                                ' remaining items are still copied.
                                encodedImage.SetPropertyItem(propertyItem)
                            Catch
                            End Try
                        Next

                        Using encoderParameters As New EncoderParameters(1)
                            encoderParameters.Param(0) = New EncoderParameter(Encoder.Quality, CLng(quality))
                            Using outputStream As New MemoryStream()
                                encodedImage.Save(outputStream, jpegCodec, encoderParameters)
                                Return outputStream.ToArray()
                            End Using
                        End Using
                    End Using
                End Using
            Catch
                Return encodedJpegBytes
            End Try
        End Function

        ''' <summary>
        ''' Clamps a normalised channel value to the range 0 to 1.
        ''' </summary>
        Private Shared Function Clamp01(value As Double) As Double
            If value < 0 Then Return 0
            If value > 1 Then Return 1
            Return value
        End Function

        ''' <summary>
        ''' Converts a 0 to 255 value to a byte, saturating out-of-range values instead of letting
        ''' CByte overflow. Math.Round rounds halves to even, so 127.5 becomes 128 and 128.5 also
        ''' becomes 128.
        ''' </summary>
        Private Shared Function ToByte(value As Double) As Byte
            If value <= 0 Then Return 0
            If value >= 255 Then Return 255
            Return CByte(Math.Round(value))
        End Function

        ''' <summary>
        ''' Result of ProcessImage: the encoded file bytes and output size, plus the final bitmap
        ''' only when it was requested. Dispose releases that bitmap, and later calls do nothing.
        ''' </summary>
        Public Class ProcessedImageData
            Implements IDisposable

            Private disposed As Boolean = False

            ''' <summary>
            ''' Starts as an empty array rather than Nothing.
            ''' </summary>
            Public Property EncodedBytes As Byte() = Array.Empty(Of Byte)()
            Public Property OutputWidth As Integer
            Public Property OutputHeight As Integer
            Public Property FinalBitmap As SKBitmap

            Public Sub Dispose() Implements IDisposable.Dispose
                If Not disposed Then
                    disposed = True
                    If FinalBitmap IsNot Nothing Then
                        FinalBitmap.Dispose()
                        FinalBitmap = Nothing
                    End If
                End If
            End Sub
        End Class

    End Class

End Namespace
