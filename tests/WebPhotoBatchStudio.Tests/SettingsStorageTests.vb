''' <summary>
''' Checks preset and application settings storage under the test user data folder. A named preset
''' is saved with a trimmed name, is listed after the 5 built-in presets with a "[保存] " display
''' prefix, and comes back with quality clamped from 150 to 100. Broken JSON files and
''' _last_session.json are left out of the catalog. Without a saved session, the first built-in
''' preset is loaded. App settings are brought into range when saved or loaded: width 700 becomes
''' 1000, splitter ratio 0.5 becomes 0.25, a null folder becomes empty, and a broken file gives
''' defaults.
''' </summary>
Public Class SettingsStorageTests

    <Fact>
    Public Sub NamedPresetIsSavedListedAndLoadedBack()
        Dim preset As New BatchPreset() With {.Quality = 150, .WatermarkMode = WatermarkMode.Text}
        ' A random suffix keeps the name unique among presets saved by other runs or tests in the
        ' shared presets folder.
        Dim name = "店舗 " & Guid.NewGuid().ToString("N").Substring(0, 6)

        Dim savedPath = PresetStorageService.SaveNamedPreset(preset, "  " & name & "  ")
        Dim catalog = PresetStorageService.LoadCatalog()

        ' Saving leaves the caller's object at 150; only the stored copy is clamped.
        Assert.Equal(150, preset.Quality)
        Assert.Equal(5, catalog.Where(Function(e) e.IsBuiltIn).Count())
        Dim entry = catalog.Single(Function(e) e.FilePath = savedPath)
        Assert.Equal("[保存] " & name, entry.ToString())
        Assert.Equal(100, entry.Preset.Quality)
        Assert.Equal(WatermarkMode.Text, entry.Preset.WatermarkMode)
    End Sub

    <Fact>
    Public Sub CatalogSkipsSettingsFilesAndBrokenPresets()
        Dim presetsFolder = PresetStorageService.GetPresetsDirectory()
        Dim broken = Path.Combine(presetsFolder, "broken-" & Guid.NewGuid().ToString("N") & ".json")
        File.WriteAllText(broken, "{ not json")
        ' A file with the session file's name is placed in the presets folder to prove the catalog
        ' skips it by name.
        File.WriteAllText(Path.Combine(presetsFolder, "_last_session.json"), "{}")
        Try
            Dim catalog = PresetStorageService.LoadCatalog()
            Assert.DoesNotContain(catalog, Function(e) e.FilePath = broken OrElse Path.GetFileName(e.FilePath) = "_last_session.json")
            ' LoadFromFile, unlike LoadCatalog, lets the parse error through.
            Assert.ThrowsAny(Of Exception)(Function() PresetStorageService.LoadFromFile(broken))
        Finally
            ' Cleanup is in Finally so later catalog tests never see these files.
            File.Delete(broken)
            File.Delete(Path.Combine(presetsFolder, "_last_session.json"))
        End Try
    End Sub

    <Fact>
    Public Sub LastSessionRoundTripsInUserDataFolder()
        Assert.StartsWith(UserDataRoot, PresetStorageService.GetUserDataDirectory())
        Dim lastSession = Path.Combine(PresetStorageService.GetUserDataDirectory(), "_last_session.json")
        ' With no session file, the default must be the first built-in preset.
        File.Delete(lastSession)
        Assert.Equal(PresetStorageService.GetBuiltInPresets()(0).PresetName, PresetStorageService.LoadLastSessionOrDefault().PresetName)

        PresetStorageService.SaveLastSession(New BatchPreset() With {.PresetName = "前回", .MaxLongEdgePixels = 640})
        Dim restored = PresetStorageService.LoadLastSessionOrDefault()

        Assert.Equal("前回", restored.PresetName)
        Assert.Equal(640, restored.MaxLongEdgePixels)
    End Sub

    <Fact>
    Public Sub AppSettingsSaveAndLoadNormalizeOutOfRangeValues()
        Assert.StartsWith(UserDataRoot, AppSettingsService.ResolveSettingsFilePath())
        Dim settings As New AppUserSettings() With {.WindowWidth = 700, .WindowHeight = 900, .MainSplitterRatio = 0.5,
            .RightSplitterRatio = 0.6, .PreviewMode = PreviewViewMode.AfterOnly, .LastAddFilesFolder = Nothing}

        Assert.True(AppSettingsService.Save(settings))
        Dim loaded = AppSettingsService.Load()

        ' Values in range (height 900, right ratio 0.6) pass through unchanged, while width 700
        ' and main ratio 0.5 are replaced.
        Assert.Equal(1000, loaded.WindowWidth)
        Assert.Equal(900, loaded.WindowHeight)
        Assert.Equal(0.25, loaded.MainSplitterRatio)
        Assert.Equal(0.6, loaded.RightSplitterRatio)
        Assert.Equal(PreviewViewMode.AfterOnly, loaded.PreviewMode)
        Assert.Equal(String.Empty, loaded.LastAddFilesFolder)

        ' A corrupt settings file makes Load return defaults, whose preview mode is SideBySide,
        ' instead of throwing.
        File.WriteAllText(AppSettingsService.ResolveSettingsFilePath(), "{ broken")
        Assert.Equal(PreviewViewMode.SideBySide, AppSettingsService.Load().PreviewMode)
    End Sub

End Class
