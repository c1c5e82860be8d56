''' <summary>
''' Checks output naming in FileRenameService and ImageBatchService. In the first case the prefix is
''' trimmed, its inner spaces and slash collapse to single hyphens, and the number is start plus
''' index: 5 + 1 = 6, padded to 3 digits as 006. With SEO renaming off, the source name is used with
''' its spaces hyphenated and the extension of the output format. Default presets number queue items
''' from 01 in two digits. Unique path allocation appends -2, -3 and so on past names already used
''' in the batch, and past existing files when asked. A blank custom output folder falls back to
''' web_optimized beside the source.
''' </summary>
Public Class NamingTests

    <Fact>
    Public Sub PlannedNamesFollowRenameSettingsOrSourceName()
        Dim preset As New BatchPreset() With {.RenamePrefix = " tokyo  shop/ ", .RenameDigits = 3, .RenameStartNumber = 5, .OutputFormat = OutputImageFormat.Jpeg}
        Assert.Equal("tokyo-shop-006.jpg", FileRenameService.BuildPlannedFileName("/x/IMG_1.png", 1, preset))

        preset.EnableSeoRename = False
        preset.OutputFormat = OutputImageFormat.Png
        Assert.Equal("My-Photo.png", FileRenameService.BuildPlannedFileName("/x/My  Photo.jpg", 1, preset))

        Dim items = LoadItems(MakeImage(Path.Combine(NewTempFolder(), "a.jpg"), 8, 8), MakeImage(Path.Combine(NewTempFolder(), "b.jpg"), 8, 8))
        ' Default preset: the first item is numbered 01, so numbering starts at 1 for index 0.
        Call New ImageBatchService().UpdatePlannedFileNames(items, New BatchPreset())
        Assert.Equal({"hp-photo-01.webp", "hp-photo-02.webp"}, items.Select(Function(i) i.PlannedOutputFileName))
    End Sub

    <Fact>
    Public Sub UniquePathsCountUpPastUsedAndExistingFiles()
        Dim folder = NewTempFolder()
        Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Assert.Equal(Path.Combine(folder, "p-01.webp"), FileRenameService.AllocateUniqueOutputPath(folder, "p-01.webp", used))
        ' The first call recorded p-01.webp in used, so the same request now gets the -2 suffix.
        Assert.Equal(Path.Combine(folder, "p-01-2.webp"), FileRenameService.AllocateUniqueOutputPath(folder, "p-01.webp", used))

        File.WriteAllText(Path.Combine(folder, "q.webp"), "x")
        File.WriteAllText(Path.Combine(folder, "q-2.webp"), "x")
        ' With the last argument False, existing files are not checked, so q.webp is returned even
        ' though it exists on disk.
        Assert.Equal(Path.Combine(folder, "q.webp"), FileRenameService.AllocateUniqueOutputPath(folder, "q.webp", New HashSet(Of String), False))
        ' With True, q.webp and q-2.webp both exist on disk, so counting continues to q-3.webp.
        Assert.Equal(Path.Combine(folder, "q-3.webp"), FileRenameService.AllocateUniqueOutputPath(folder, "q.webp", New HashSet(Of String), True))
    End Sub

    <Fact>
    Public Sub OutputFolderIsCustomOnlyWhenSet()
        Dim preset As New BatchPreset() With {.OutputFolderMode = OutputFolderMode.CustomFolder, .CustomOutputFolder = "  "}
        ' A whitespace-only custom folder counts as unset, so the default folder beside the source
        ' is used.
        Assert.Equal(Path.Combine("/photos", "web_optimized"), FileRenameService.ResolveOutputDirectory("/photos/a.jpg", preset))
        preset.CustomOutputFolder = "/out "
        ' The custom folder is trimmed before use.
        Assert.Equal("/out", FileRenameService.ResolveOutputDirectory("/photos/a.jpg", preset))
    End Sub

End Class
