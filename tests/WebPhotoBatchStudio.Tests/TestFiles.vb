<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared helpers: a temporary user data folder for every test, and images made with SkiaSharp.
''' </summary>
Public Module TestFiles

    ''' <summary>The user data folder (XDG_DATA_HOME under Mono) points here for the whole run.</summary>
    Public ReadOnly UserDataRoot As String = CreateUserDataRoot()

    ''' <summary>
    ''' Runs once, when the module is first used. Pointing XDG_DATA_HOME at a fresh GUID-named
    ''' folder makes the program's user data paths resolve under it, so tests never touch real user
    ''' settings.
    ''' </summary>
    Private Function CreateUserDataRoot() As String
        Dim root = Path.Combine(Path.GetTempPath(), "wpbs-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", root)
        Return root
    End Function

    Public Function NewTempFolder() As String
        ' Work folders are inside the user data root, so everything a test writes is under one
        ' temporary tree.
        Dim folder = Path.Combine(UserDataRoot, "work-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Writes a gradient image of the given size in the format of the file's extension.</summary>
    Public Function MakeImage(filePath As String, width As Integer, height As Integer) As String
        ' JPEG unless the extension says otherwise; any unknown extension also gets JPEG bytes.
        Dim format = SKEncodedImageFormat.Jpeg
        Select Case Path.GetExtension(filePath).ToLowerInvariant()
            ' .bmp is first encoded as PNG and converted below.
            Case ".png", ".bmp" : format = SKEncodedImageFormat.Png
            Case ".webp" : format = SKEncodedImageFormat.Webp
        End Select
        Using bmp As New SKBitmap(width, height)
            Using canvas As New SKCanvas(bmp)
                Using paint As New SKPaint()
                    ' A diagonal three-colour gradient, so the image has real content for
                    ' compression to work on.
                    paint.Shader = SKShader.CreateLinearGradient(New SKPoint(0, 0), New SKPoint(width, height),
                        {SKColors.DarkRed, SKColors.Gold, SKColors.SteelBlue}, SKShaderTileMode.Clamp)
                    canvas.DrawRect(0, 0, width, height, paint)
                End Using
            End Using
            ' Quality 90 applies to the lossy formats.
            Using data = bmp.Encode(format, 90)
                File.WriteAllBytes(filePath, data.ToArray())
            End Using
        End Using
        ' Re-encodes the PNG bytes just written into a real BMP file with System.Drawing.
        If format = SKEncodedImageFormat.Png AndAlso Path.GetExtension(filePath).ToLowerInvariant() = ".bmp" Then
            Using img = Image.FromFile(filePath)
                Dim bmpBytes As New MemoryStream()
                img.Save(bmpBytes, Imaging.ImageFormat.Bmp)
                ' Disposed before the write so that the file opened by Image.FromFile is released
                ' and can be overwritten.
                img.Dispose()
                File.WriteAllBytes(filePath, bmpBytes.ToArray())
            End Using
        End If
        Return filePath
    End Function

    ''' <summary>
    ''' Writes a JPEG that carries an EXIF block with camera make and model, and a GPS block at
    ''' 35° 30' 18" N, 139° 45' 0" E when withGps is set.
    ''' </summary>
    Public Function MakeJpegWithExif(filePath As String, width As Integer, height As Integer, withGps As Boolean) As String
        MakeImage(filePath, width, height)
        Dim jpeg = File.ReadAllBytes(filePath)
        Dim tiff As New List(Of Byte)
        Dim make = Text.Encoding.ASCII.GetBytes("TestMake" & ChrW(0))
        Dim model = Text.Encoding.ASCII.GetBytes("TestCam" & ChrW(0))
        ' IFD0 holds make and model, plus a pointer to the GPS IFD when withGps is set.
        Dim entryCount = If(withGps, 3, 2)
        ' A count of 2 bytes, 12 bytes per entry, and 4 bytes for the next-IFD offset; with GPS
        ' that is 2 + 36 + 4 = 42.
        Dim ifd0Size = 2 + entryCount * 12 + 4
        ' Offsets count from the start of the TIFF header (8 bytes), so with GPS: make at 50,
        ' model at 59 (make is 9 bytes), GPS IFD at 67 (model is 8 bytes).
        Dim makeOffset = 8 + ifd0Size
        Dim modelOffset = makeOffset + make.Length
        Dim gpsOffset = modelOffset + model.Length
        ' Little-endian TIFF header with the first IFD at offset 8, right after the header. This
        ' matches the little-endian AddShort and AddLong.
        tiff.AddRange({&H49, &H49, &H2A, 0, 8, 0, 0, 0})
        AddShort(tiff, entryCount)
        AddEntry(tiff, &H10F, 2, make.Length, makeOffset)
        AddEntry(tiff, &H110, 2, model.Length, modelOffset)
        ' The GPS pointer is a single LONG holding the GPS IFD's offset.
        If withGps Then AddEntry(tiff, &H8825, 4, 1, gpsOffset)
        AddLong(tiff, 0)
        tiff.AddRange(make)
        tiff.AddRange(model)
        If withGps Then
            ' The rationals follow the 4-entry GPS IFD: 67 + 2 + 48 + 4 = 121 for latitude, and
            ' longitude 24 bytes (three 8-byte rationals) later at 145.
            Dim latOffset = gpsOffset + 2 + 4 * 12 + 4
            AddShort(tiff, 4)
            ' Two ASCII bytes fit inside the 4-byte value field, so the reference letter and its
            ' zero terminator are stored inline.
            AddEntry(tiff, 1, 2, 2, AscW("N"c))
            AddEntry(tiff, 2, 5, 3, latOffset)
            AddEntry(tiff, 3, 2, 2, AscW("E"c))
            AddEntry(tiff, 4, 5, 3, latOffset + 24)
            AddLong(tiff, 0)
            ' Numerator and denominator pairs: 35/1°, 30/1', 1800/100 = 18", then 139/1°, 45/1',
            ' 0/1". That gives 35.5050 and 139.7500.
            For Each part In {35, 1, 30, 1, 1800, 100, 139, 1, 45, 1, 0, 1}
                AddLong(tiff, part)
            Next
        End If
        Dim app1 As New List(Of Byte) From {&HFF, &HE1}
        ' The APP1 length counts its own 2 bytes, the 6-byte "Exif" header and the TIFF data, but
        ' not the marker. It is written big-endian as JPEG requires.
        Dim segmentLength = 2 + 6 + tiff.Count
        app1.Add(CByte(segmentLength >> 8))
        app1.Add(CByte(segmentLength And &HFF))
        app1.AddRange(Text.Encoding.ASCII.GetBytes("Exif" & ChrW(0) & ChrW(0)))
        app1.AddRange(tiff)
        ' The APP1 segment is inserted right after the 2-byte start-of-image marker, ahead of the
        ' encoder's own segments.
        Dim result As New List(Of Byte)(jpeg.Take(2))
        result.AddRange(app1)
        result.AddRange(jpeg.Skip(2))
        File.WriteAllBytes(filePath, result.ToArray())
        Return filePath
    End Function

    ''' <summary>
    ''' Writes the low 16 bits little-endian; higher bits are dropped.
    ''' </summary>
    Private Sub AddShort(target As List(Of Byte), value As Integer)
        target.Add(CByte(value And &HFF))
        target.Add(CByte((value >> 8) And &HFF))
    End Sub

    Private Sub AddLong(target As List(Of Byte), value As Integer)
        ' Low half first, so a 32-bit value is stored little-endian.
        AddShort(target, value And &HFFFF)
        AddShort(target, (value >> 16) And &HFFFF)
    End Sub

    ''' <summary>
    ''' One 12-byte IFD entry: tag, type, count, then the value or an offset to it.
    ''' </summary>
    Private Sub AddEntry(target As List(Of Byte), tag As Integer, type As Integer, count As Integer, valueOrOffset As Integer)
        AddShort(target, tag)
        AddShort(target, type)
        AddLong(target, count)
        AddLong(target, valueOrOffset)
    End Sub

    ''' <summary>Queues the paths as the program does when files are added.</summary>
    Public Function LoadItems(ParamArray paths As String()) As List(Of PhotoQueueItem)
        ' Nothing means no paths are treated as already queued, and True includes subfolders.
        ' Result blocks until loading ends, and the report's warnings are discarded.
        Return New ImageBatchService().LoadPhotoItemsWithReportAsync(paths, Nothing, True, CancellationToken.None).Result.AddedItems
    End Function

End Module
