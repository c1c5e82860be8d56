Public Class LoadingTests

    <Fact>
    Public Sub FolderLoadQueuesNewSupportedImagesWithSizeAndGpsFlags()
        Dim folder = NewTempFolder()
        Dim gpsPhoto = MakeJpegWithExif(Path.Combine(folder, "a.jpg"), 64, 48, True)
        Dim alreadyQueued = MakeImage(Path.Combine(folder, "b.png"), 40, 30)
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "x")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        Dim nested = MakeImage(Path.Combine(folder, "sub", "c.webp"), 30, 20)
        Dim bitmapFile = MakeImage(Path.Combine(folder, "sub", "d.bmp"), 16, 12)
        Directory.CreateDirectory(Path.Combine(folder, "web_optimized"))
        MakeImage(Path.Combine(folder, "web_optimized", "old.webp"), 10, 10)
        ' A custom output folder inside the source tree; its image must be skipped like the
        ' default web_optimized folder.
        Dim customOut = Path.Combine(folder, "custom")
        Directory.CreateDirectory(customOut)
        MakeImage(Path.Combine(customOut, "old.jpg"), 10, 10)

        Dim report = New ImageBatchService().LoadPhotoItemsWithReportAsync(
            {folder}, {alreadyQueued}, True, CancellationToken.None, "web_optimized", customOut).Result

        ' Expected order is a.jpg, then sub/c.webp, then sub/d.bmp. b.png is excluded as already
        ' queued, notes.txt as unsupported, and both output folders are skipped.
        Assert.Equal({gpsPhoto, nested, bitmapFile}, report.AddedItems.Select(Function(i) i.SourcePath))
        Dim first = report.AddedItems(0)
        Assert.Equal(64, first.OriginalWidth)
        Assert.Equal(48, first.OriginalHeight)
        Assert.Equal(New FileInfo(gpsPhoto).Length, first.OriginalFileSizeBytes)
        Assert.True(first.HasExifMetadata)
        Assert.True(first.HasGpsMetadata)
        ' The second item has no EXIF block at all, so its GPS flag must be false.
        Assert.False(report.AddedItems(1).HasGpsMetadata)
        Assert.Equal(PhotoProcessStatus.Pending, first.Status)
        Assert.Empty(report.Warnings)
    End Sub

    <Fact>
    Public Sub TopFolderOnlyAndMissingPathsGiveWarnings()
        Dim folder = NewTempFolder()
        Dim top = MakeImage(Path.Combine(folder, "top.jpg"), 20, 20)
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        MakeImage(Path.Combine(folder, "sub", "inner.jpg"), 20, 20)
        Dim missing = Path.Combine(folder, "missing.jpg")
        Dim warnings As New List(Of String)

        ' False means no recursion into sub, and top.jpg appears both through the folder and by
        ' name.
        Dim found = ImageBatchService.CollectSupportedFiles({folder, top, missing}, False, warnings)

        ' top.jpg must appear once, and inner.jpg in sub must not appear.
        Assert.Equal({top}, found)
        Assert.Single(warnings)
        Assert.Contains(missing, warnings(0))
    End Sub

End Class
