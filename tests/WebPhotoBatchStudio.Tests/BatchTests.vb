''' <summary>
''' Runs ImageBatchService end to end on images created in new temporary folders. Each test loads
''' queue items, makes a preview or runs a whole batch with a BatchPreset, then decodes or inspects
''' the written files. RunBatch waits on the task's Result, so every file is written before the
''' assertions run. Together the tests fix what the default preset does here: images wider than 1200
''' pixels come out 1200 wide, output is WebP, and files go to a web_optimized folder beside the
''' sources, named hp-photo-NN in queue order.
''' </summary>
Public Class BatchTests

    Private Shared Function RunBatch(items As List(Of PhotoQueueItem), preset As BatchPreset,
                                     Optional overwrite As Boolean = True, Optional ct As CancellationToken = Nothing) As BatchSummaryResult
        ' Result blocks until the batch ends, and a failure inside it arrives wrapped in an
        ' AggregateException.
        Return New ImageBatchService().ExecuteBatchAsync(items, preset, Nothing, ct, overwrite).Result
    End Function

    <Fact>
    Public Sub PreviewRendersBeforeAndAfterWithOutputEstimate()
        Dim item = LoadItems(MakeJpegWithExif(Path.Combine(NewTempFolder(), "p.jpg"), 1600, 900, True))(0)

        Using result = New ImageBatchService().GeneratePreviewAsync(item, New BatchPreset(), 400, CancellationToken.None).Result
            Assert.Equal(1600, result.OriginalWidth)
            ' 1600×900 scaled to 1200 wide keeps its ratio: 900 × 1200 / 1600 = 675.
            Assert.Equal(1200, result.OutputWidth)
            Assert.Equal(675, result.OutputHeight)
            ' Both preview images are drawn at the 400-pixel width asked for, not at the output
            ' size.
            Assert.Equal(400, result.BeforeImage.Width)
            Assert.Equal(400, result.AfterImage.Width)
            Assert.True(result.EstimatedOutputBytes > 0)
            Assert.True(result.HasGpsMetadata AndAlso result.ExifWillBeStripped)
        End Using
    End Sub

    <Fact>
    Public Sub BatchWritesPlannedNamesResizedWithoutExif()
        Dim folder = NewTempFolder()
        Dim items = LoadItems(MakeJpegWithExif(Path.Combine(folder, "a.jpg"), 2000, 1000, True), MakeImage(Path.Combine(folder, "b.png"), 300, 600))
        Dim preset As New BatchPreset() With {.OutputFormat = OutputImageFormat.Jpeg}

        Dim summary = RunBatch(items, preset)

        Assert.Equal(2, summary.SucceededCount)
        Dim outFolder = Path.Combine(folder, "web_optimized")
        Assert.Equal(outFolder, summary.LastOutputDirectory)
        Dim first = ExifInspectorService.Inspect(Path.Combine(outFolder, "hp-photo-01.jpg"))
        ' 2000×1000 becomes 1200×600, a factor of 0.6 on both sides.
        Assert.Equal(1200, first.Width)
        Assert.Equal(600, first.Height)
        Assert.False(first.HasExifMetadata)
        ' The 300×600 PNG is narrower than 1200, so it keeps its height, and it is still written
        ' as .jpg because the preset's format decides the extension.
        Assert.Equal(600, ExifInspectorService.Inspect(Path.Combine(outFolder, "hp-photo-02.jpg")).Height)

        preset.OutputFormat = OutputImageFormat.WebP
        preset.EnableResize = False
        RunBatch(items, preset)
        ' SKCodec reads the format from the file's content, so this proves the data is WebP, not
        ' just the extension; with resize off the width stays 2000.
        Using codec = SKCodec.Create(Path.Combine(outFolder, "hp-photo-01.webp"))
            Assert.Equal(SKEncodedImageFormat.Webp, codec.EncodedFormat)
            Assert.Equal(2000, codec.Info.Width)
        End Using
    End Sub

    <Fact>
    Public Sub KeepingExistingFilesWritesNumberedCopiesToCustomFolder()
        Dim outFolder = NewTempFolder()
        Dim items = LoadItems(MakeImage(Path.Combine(NewTempFolder(), "a.jpg"), 50, 50))
        Dim preset As New BatchPreset() With {.OutputFolderMode = OutputFolderMode.CustomFolder, .CustomOutputFolder = outFolder}
        RunBatch(items, preset)

        Assert.Equal({Path.Combine(outFolder, "hp-photo-01.webp")}, ImageBatchService.FindExistingOutputFiles(items, preset))
        RunBatch(items, preset, overwrite:=False)

        ' With overwrite off, the earlier file stays and the new one takes the suffix -2.
        Assert.True(File.Exists(Path.Combine(outFolder, "hp-photo-01-2.webp")))
    End Sub

    <Fact>
    Public Sub CancelledBatchWritesNothing()
        Dim folder = NewTempFolder()
        Dim items = LoadItems(MakeImage(Path.Combine(folder, "a.jpg"), 50, 50), MakeImage(Path.Combine(folder, "b.jpg"), 50, 50))

        ' The token is cancelled before the call, so both items count as cancelled.
        Dim summary = RunBatch(items, New BatchPreset(), ct:=New CancellationToken(True))

        Assert.True(summary.WasCancelled)
        Assert.Equal(2, summary.CancelledCount)
        ' The folder exists yet holds no files; Directory.GetFiles would throw if it were missing.
        Assert.Empty(Directory.GetFiles(Path.Combine(folder, "web_optimized")))
    End Sub

    <Fact>
    Public Sub TextAndLogoWatermarksMarkTheChosenCorner()
        Dim folder = NewTempFolder()
        Dim source = MakeImage(Path.Combine(folder, "a.png"), 400, 300)
        Dim logo = Path.Combine(folder, "logo.png")
        Using bmp As New SKBitmap(100, 50)
            bmp.Erase(SKColors.Lime)
            Using data = bmp.Encode(SKEncodedImageFormat.Png, 100)
                File.WriteAllBytes(logo, data.ToArray())
            End Using
        End Using
        Dim items = LoadItems(source)
        Dim preset As New BatchPreset() With {.EnableBrightFoodRetouch = False, .EnableShadowHighlightCorrection = False, .EnableSharpen = False,
            .OutputFormat = OutputImageFormat.Png, .WatermarkOpacityPercent = 100, .WatermarkPosition = WatermarkPosition.BottomRight,
            .WatermarkTextColorHex = "#00FF00", .WatermarkText = "SHOP SHOP", .WatermarkLogoPath = logo}
        Dim output = Path.Combine(folder, "web_optimized", "hp-photo-01.png")

        ' Reruns the batch over the same output file and counts strongly green pixels in the
        ' bottom-right quarter (x 200–399, y 150–299) of the 400×300 image.
        Dim greenCount = Function(mode As WatermarkMode) As Integer
                             preset.WatermarkMode = mode
                             RunBatch(items, preset)
                             Using bmp = SKBitmap.Decode(output)
                                 Dim count = 0
                                 For y = 150 To 299
                                     For x = 200 To 399
                                         Dim c = bmp.GetPixel(x, y)
                                         If c.Green > 200 AndAlso c.Red < 80 AndAlso c.Blue < 80 Then count += 1
                                     Next
                                 Next
                                 Return count
                             End Using
                         End Function

        Assert.Equal(0, greenCount(WatermarkMode.None))
        Assert.True(greenCount(WatermarkMode.Text) > 50)
        ' Drawn at its own size, the solid 100×50 lime logo covers up to 5000 pixels, so its
        ' threshold sits far above the one for thin text strokes.
        Assert.True(greenCount(WatermarkMode.LogoImage) > 1000)
    End Sub

End Class
