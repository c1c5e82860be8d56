' Reports basic facts about an image file for the UI: its size on disk, its displayed pixel
' dimensions, and whether it carries EXIF or GPS metadata, plus a richer EXIF profile for
' previews. Inspect runs three independent stages, each wrapped so that a failure only leaves that
' stage's fields at their defaults: file length, SkiaSharp decoding for dimensions, then an
' extension-based metadata check. JPEG, PNG and BMP go through System.Drawing property items,
' while WebP is scanned directly as RIFF chunks. InspectDetailed reuses the same tag sets and WebP
' scan, and it adds tag-text reading and GPS coordinate formatting through ReadAsciiTag and
' ParseGpsRational.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text
Imports SkiaSharp

Namespace Services
    ''' <summary>
    ''' Only shared members are exposed, and the private constructor below prevents instances.
    ''' </summary>
    Public NotInheritable Class ExifInspectorService
        ''' <summary>
        ''' Result of Inspect. A field left at its default (0, False or empty) means the value could
        ''' not be read, or that no metadata check runs for this file's extension.
        ''' </summary>
        Public Class ImageMetadataInfo
            Public Property Width As Integer
            Public Property Height As Integer
            Public Property FileSizeBytes As Long
            Public Property HasExifMetadata As Boolean
            Public Property HasGpsMetadata As Boolean
            Public Property CameraModel As String = String.Empty
        End Class

        ''' <summary>
        ''' EXIF tag IDs matched against Image.PropertyIdList. A GPS or Exif IFD pointer alone
        ''' counts as evidence of that metadata, even when no individual tag inside it is listed.
        ''' </summary>
        Private Const TagGpsLatitudeRef As Integer = &H1
        Private Const TagGpsLatitude As Integer = &H2
        Private Const TagGpsLongitudeRef As Integer = &H3
        Private Const TagGpsLongitude As Integer = &H4
        Private Const TagMake As Integer = &H10F
        Private Const TagModel As Integer = &H110
        Private Const TagDateTime As Integer = &H132
        Private Const TagSoftware As Integer = &H131
        Private Const TagOrientation As Integer = &H112
        Private Const TagExifIfd As Integer = &H8769
        Private Const TagGpsIfd As Integer = &H8825
        Private Const TagDateTimeOriginal As Integer = &H9003

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Returns an empty ImageMetadataInfo rather than throwing for a blank or missing path, so
        ''' callers never need a null check.
        ''' </summary>
        Public Shared Function Inspect(filePath As String) As ImageMetadataInfo
            Dim info As New ImageMetadataInfo()
            If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                Return info
            End If

            Try
                Dim fileInfo As New IO.FileInfo(filePath)
                ' A failed length read is recorded as 0, and the dimension and metadata stages
                ' still run.
                info.FileSizeBytes = fileInfo.Length
            Catch
                info.FileSizeBytes = 0
            End Try

            ' 寸法：SkiaSharpで取得（EXIF Orientationによる回転を考慮）
            Try
                ' FileShare.ReadWrite lets the file be inspected while another process still has
                ' it open for writing.
                Using stream As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    Using codec = SKCodec.Create(stream)
                        ' SKCodec.Create yields Nothing for data it cannot decode, which leaves
                        ' Width and Height at 0.
                        If codec IsNot Nothing Then
                            Dim rawW = codec.Info.Width
                            Dim rawH = codec.Info.Height
                            ' For example, a 4000x3000 sensor image whose origin is RightTop is
                            ' reported as Width 3000 and Height 4000, matching how it will be
                            ' displayed.
                            If IsRotated90Or270(codec.EncodedOrigin) Then
                                info.Width = rawH
                                info.Height = rawW
                            Else
                                info.Width = rawW
                                info.Height = rawH
                            End If
                        End If
                    End Using
                End Using
            Catch
                ' 寸法の取得に失敗してもGPS判定は継続する
            End Try

            ' GPS判定
            Dim ext = IO.Path.GetExtension(filePath).ToLowerInvariant()
            ' Any other extension, such as .gif or .tif, gets no metadata check, so both flags
            ' stay False.
            If ext = ".jpg" OrElse ext = ".jpeg" OrElse ext = ".png" OrElse ext = ".bmp" Then
                InspectGdiExifProperties(filePath, info)
            ElseIf ext = ".webp" Then
                InspectWebPExifChunk(filePath, info)
            End If

            Return info
        End Function

        ''' <summary>
        ''' Returns True when the EXIF orientation implies a 90/270-degree rotation (width and height swapped).
        ''' </summary>
        Private Shared Function IsRotated90Or270(origin As SKEncodedOrigin) As Boolean
            ' These four origins are the ones where the stored pixel grid is transposed relative
            ' to the displayed image. All other origins are flips or 180-degree turns that keep
            ' the width and height as stored.
            Select Case origin
                Case SKEncodedOrigin.RightTop,
                     SKEncodedOrigin.RightBottom,
                     SKEncodedOrigin.LeftBottom,
                     SKEncodedOrigin.LeftTop
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Sets flags on the passed-in info object without clearing them, and it only ever turns
        ''' them on. Any GDI+ load failure, such as an unsupported or corrupt file, is swallowed and
        ''' leaves info unchanged.
        ''' </summary>
        Private Shared Sub InspectGdiExifProperties(filePath As String, info As ImageMetadataInfo)
            Try
                ' Read through the path: GDI+ on Mono fills property items only for images
                ' loaded from a file, never from a stream.
                Using img As Image = Image.FromFile(filePath)
                    Dim propIds() As Integer = img.PropertyIdList
                    ' An image without property items has no EXIF to report, so both flags keep
                    ' their current values.
                    If propIds Is Nothing OrElse propIds.Length = 0 Then
                        Return
                    End If

                    ' A set turns each of the following tag checks into a constant-time lookup,
                    ' instead of a scan over the ID array for every tag.
                    Dim idSet As New HashSet(Of Integer)(propIds)

                    ' GPS判定: GPS関連タグからの推定
                    If idSet.Contains(TagGpsLatitude) OrElse
                       idSet.Contains(TagGpsLongitude) OrElse
                       idSet.Contains(TagGpsLatitudeRef) OrElse
                       idSet.Contains(TagGpsLongitudeRef) OrElse
                       idSet.Contains(TagGpsIfd) Then
                        ' GPS data sits inside the EXIF structure, so finding GPS also implies
                        ' EXIF.
                        info.HasGpsMetadata = True
                        info.HasExifMetadata = True
                    End If

                    ' EXIF存在判定: メタデータタグ、またはExifIfdポインタからの推定
                    If idSet.Contains(TagMake) OrElse
                       idSet.Contains(TagModel) OrElse
                       idSet.Contains(TagDateTime) OrElse
                       idSet.Contains(TagDateTimeOriginal) OrElse
                       idSet.Contains(TagExifIfd) Then
                        info.HasExifMetadata = True
                    End If

                    ' カメラモデル: img.GetPropertyItemで安全に取得（Value.Lengthガード済み）
                    If idSet.Contains(TagModel) Then
                        Try
                            Dim item As PropertyItem = img.GetPropertyItem(TagModel)
                            If item IsNot Nothing AndAlso item.Value IsNot Nothing AndAlso item.Value.Length > 0 Then
                                ' Trailing NUL padding and whitespace are stripped from the
                                ' fixed-length ASCII field. Encoding.ASCII turns any non-ASCII
                                ' byte into '?'.
                                Dim model As String = Encoding.ASCII.GetString(item.Value).Trim(ChrW(0), " "c, vbTab(0))
                                ' A model string that is blank after trimming keeps CameraModel at
                                ' its String.Empty default.
                                If Not String.IsNullOrWhiteSpace(model) Then
                                    info.CameraModel = model
                                End If
                            End If
                        Catch
                            ' カメラモデル取得失敗は無視
                        End Try
                    End If
                End Using
            Catch
                ' プロパティ解析の失敗は許容
            End Try
        End Sub

        ''' <summary>
        ''' Walks the RIFF container of a WebP file looking for an EXIF chunk. It only ever sets
        ''' HasExifMetadata, because the chunk contents are never parsed, so HasGpsMetadata is not
        ''' touched here.
        ''' </summary>
        Private Shared Sub InspectWebPExifChunk(filePath As String, info As ImageMetadataInfo)
            Try
                Using fs As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    ' Twelve bytes is the minimum needed for the header: "RIFF", a 4-byte size,
                    ' then "WEBP".
                    If fs.Length < 12 Then
                        Return
                    End If

                    ' leaveOpen is True, so disposing the reader does not close the FileStream;
                    ' the outer Using still closes it.
                    Using reader As New IO.BinaryReader(fs, Encoding.ASCII, True)
                        Dim riff As String = New String(reader.ReadChars(4))
                        reader.ReadUInt32() ' file size
                        Dim webp As String = New String(reader.ReadChars(4))

                        If riff <> "RIFF" OrElse webp <> "WEBP" Then
                            Return
                        End If

                        ' Each chunk starts with a 4-byte ID and a 4-byte little-endian size. The
                        ' loop stops once fewer than 8 bytes remain for another header.
                        While fs.Position + 8 <= fs.Length
                            Dim chunkId As String = New String(reader.ReadChars(4))
                            Dim chunkSize As UInt32 = reader.ReadUInt32()

                            If chunkId = "EXIF" Then
                                ' Detection stops at the first EXIF chunk, and its payload is not
                                ' read.
                                info.HasExifMetadata = True
                                Return
                            End If

                            ' Chunk payloads are padded to an even length, so an odd size is
                            ' rounded up. For example, a size of 7 skips 8 bytes.
                            Dim nextPos As Long = CLng(chunkSize) + (CLng(chunkSize) And 1)
                            ' A chunk that claims to run past the end of the file ends the scan
                            ' instead of seeking beyond EOF.
                            If nextPos < 0 OrElse fs.Position + nextPos > fs.Length Then
                                Exit While
                            End If

                            fs.Seek(nextPos, IO.SeekOrigin.Current)
                        End While
                    End Using
                End Using
            Catch
                ' チャンク解析失敗は無視（安全側へフォールバック）
            End Try
        End Sub

        ' ─── 詳細EXIFプロファイル ───

        Public Class DetailedExifInfo
            ''' <summary>
            ''' Preview-oriented profile returned by InspectDetailed. The string fields stay empty
            ''' and OrientationValue stays 1 whenever the data is absent or unreadable.
            ''' </summary>
            Public Property HasExifMetadata As Boolean
            Public Property HasGpsMetadata As Boolean
            Public Property CameraMake As String = String.Empty
            Public Property CameraModel As String = String.Empty
            Public Property DateTimeTaken As String = String.Empty
            Public Property Software As String = String.Empty
            Public Property OrientationValue As Integer = 1
            Public Property GpsSummary As String = String.Empty
            ''' <summary>
            ''' Counts every property ID that GDI+ reports for the image, not only the tags named in
            ''' the constants above.
            ''' </summary>
            Public Property TotalExifTagCount As Integer = 0
        End Class

        ''' <summary>
        ''' プレビュー用に構造化されたEXIF情報を返す（System.Drawingのプロパティから取得、WebPはチャンク判定のみ）
        ''' </summary>
        Public Shared Function InspectDetailed(filePath As String) As DetailedExifInfo
            Dim detail As New DetailedExifInfo()
            If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                Return detail
            End If

            ' WebP の EXIF存在チェックはチャンク解析で行う（Skia/System.Drawing に依存しない）
            If IO.Path.GetExtension(filePath).ToLowerInvariant() = ".webp" Then
                Dim webPInfo As New ImageMetadataInfo()
                InspectWebPExifChunk(filePath, webPInfo)
                detail.HasExifMetadata = webPInfo.HasExifMetadata
                detail.HasGpsMetadata = webPInfo.HasGpsMetadata
                Return detail
            End If

            Try
                Using img As Image = Image.FromFile(filePath)
                    Dim propIds() As Integer = img.PropertyIdList
                    If propIds Is Nothing OrElse propIds.Length = 0 Then
                        Return detail
                    End If

                    ' The count is taken before any tag filtering, so it also includes tags that
                    ' this class never reads.
                    detail.TotalExifTagCount = propIds.Length
                    Dim idSet As New HashSet(Of Integer)(propIds)

                    ' GPS
                    If idSet.Contains(TagGpsLatitude) OrElse
                       idSet.Contains(TagGpsLongitude) OrElse
                       idSet.Contains(TagGpsLatitudeRef) OrElse
                       idSet.Contains(TagGpsLongitudeRef) OrElse
                       idSet.Contains(TagGpsIfd) Then
                        detail.HasGpsMetadata = True
                        detail.HasExifMetadata = True
                    End If

                    ' EXIF
                    If idSet.Contains(TagMake) OrElse
                       idSet.Contains(TagModel) OrElse
                       idSet.Contains(TagDateTime) OrElse
                       idSet.Contains(TagDateTimeOriginal) OrElse
                       idSet.Contains(TagExifIfd) Then
                        detail.HasExifMetadata = True
                    End If

                    ' Make / Model
                    detail.CameraMake = ReadAsciiTag(img, idSet, TagMake)
                    detail.CameraModel = ReadAsciiTag(img, idSet, TagModel)

                    ' Date Taken
                    detail.DateTimeTaken = ReadAsciiTag(img, idSet, TagDateTimeOriginal)
                    ' The original capture time is preferred, and the generic DateTime tag is used
                    ' only when DateTimeOriginal is missing or blank.
                    If String.IsNullOrWhiteSpace(detail.DateTimeTaken) Then
                        detail.DateTimeTaken = ReadAsciiTag(img, idSet, TagDateTime)
                    End If

                    ' Software
                    detail.Software = ReadAsciiTag(img, idSet, TagSoftware)

                    ' Orientation
                    If idSet.Contains(TagOrientation) Then
                        Try
                            Dim item As PropertyItem = img.GetPropertyItem(TagOrientation)
                            ' The first two bytes are read with BitConverter, which uses the
                            ' machine's byte order. A missing or shorter value keeps the default
                            ' of 1.
                            If item IsNot Nothing AndAlso item.Value IsNot Nothing AndAlso item.Value.Length >= 2 Then
                                detail.OrientationValue = BitConverter.ToUInt16(item.Value, 0)
                            End If
                        Catch
                        End Try
                    End If

                    ' GPS概要（座標文字列）
                    If detail.HasGpsMetadata Then
                        ' Runs only when a GPS tag or the GPS IFD pointer was found, so GpsSummary
                        ' stays empty for images without GPS.
                        detail.GpsSummary = TryFormatGpsCoordinates(img, idSet)
                    End If
                End Using
            Catch
            End Try

            Return detail
        End Function

        ''' <summary>
        ''' Shared tag reader for InspectDetailed and TryFormatGpsCoordinates. It returns
        ''' String.Empty if the tag is not in idSet, if reading it throws, or if its value is empty;
        ''' otherwise it returns the ASCII text trimmed of NUL, space and tab characters.
        ''' </summary>
        Private Shared Function ReadAsciiTag(img As Image, idSet As HashSet(Of Integer), tagId As Integer) As String
            If Not idSet.Contains(tagId) Then Return String.Empty
            Try
                Dim item As PropertyItem = img.GetPropertyItem(tagId)
                If item IsNot Nothing AndAlso item.Value IsNot Nothing AndAlso item.Value.Length > 0 Then
                    Return Encoding.ASCII.GetString(item.Value).Trim(ChrW(0), " "c, vbTab(0))
                End If
            Catch
            End Try
            Return String.Empty
        End Function

        ''' <summary>
        ''' Always returns a message rather than empty text. There is a fixed notice when the
        ''' latitude or longitude tag is missing, a decimal coordinate line when both parse, and a
        ''' generic notice when parsing fails or any read throws.
        ''' </summary>
        Private Shared Function TryFormatGpsCoordinates(img As Image, idSet As HashSet(Of Integer)) As String
            Try
                ' 緯度・経度が揃っている場合のみ文字列化を試みる
                If Not idSet.Contains(TagGpsLatitude) OrElse Not idSet.Contains(TagGpsLongitude) Then
                    Return "GPSメタデータ検出（座標形式は省略）"
                End If

                ' A missing reference tag reads as empty, which is treated as north or east, so
                ' the value stays positive.
                Dim latRefStr As String = ReadAsciiTag(img, idSet, TagGpsLatitudeRef).ToUpperInvariant()
                Dim lonRefStr As String = ReadAsciiTag(img, idSet, TagGpsLongitudeRef).ToUpperInvariant()

                ' 簡易な十進化（Rational→Double変換の試み）
                Dim latVal As Double? = ParseGpsRational(img.GetPropertyItem(TagGpsLatitude))
                Dim lonVal As Double? = ParseGpsRational(img.GetPropertyItem(TagGpsLongitude))

                If latVal.HasValue AndAlso lonVal.HasValue Then
                    ' For example, a latitude that parses to 35.51 with reference "S" is shown as
                    ' -35.5100.
                    Dim lat = If(latRefStr = "S", -latVal.Value, latVal.Value)
                    Dim lon = If(lonRefStr = "W", -lonVal.Value, lonVal.Value)
                    Return $"緯度 {lat:0.0000} / 経度 {lon:0.0000}（EXIF削除ONで安全に除去）"
                End If
            Catch
            End Try
            Return "GPS位置情報あり（EXIF削除ONで安全に除去）"
        End Function

        ''' <summary>
        ''' Converts three unsigned rationals (degrees, minutes, seconds), each stored as a 4-byte
        ''' numerator followed by a 4-byte denominator, into decimal degrees. Values shorter than 24
        ''' bytes yield Nothing.
        ''' </summary>
        Private Shared Function ParseGpsRational(item As PropertyItem) As Double?
            ' GPS度分秒の Rational (3要素)
            If item Is Nothing OrElse item.Value Is Nothing OrElse item.Value.Length < 24 Then
                Return Nothing
            End If
            Dim d0 As UInt32 = BitConverter.ToUInt32(item.Value, 0)
            Dim d1 As UInt32 = BitConverter.ToUInt32(item.Value, 4)
            Dim m0 As UInt32 = BitConverter.ToUInt32(item.Value, 8)
            Dim m1 As UInt32 = BitConverter.ToUInt32(item.Value, 12)
            Dim s0 As UInt32 = BitConverter.ToUInt32(item.Value, 16)
            Dim s1 As UInt32 = BitConverter.ToUInt32(item.Value, 20)

            ' A zero denominator in any of the three parts rejects the whole value, avoiding a
            ' division by zero.
            If d1 = 0UI OrElse m1 = 0UI OrElse s1 = 0UI Then Return Nothing
            ' For example, 35/1 degrees, 30/1 minutes and 3600/100 seconds give 35 + 30/60 +
            ' 36/3600 = 35.51.
            Return CDbl(d0) / CDbl(d1) + CDbl(m0) / CDbl(m1) / 60.0 + CDbl(s0) / CDbl(s1) / 3600.0
        End Function
    End Class
End Namespace
