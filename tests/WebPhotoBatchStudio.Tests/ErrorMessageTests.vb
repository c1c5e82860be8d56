''' <summary>
''' Checks how ErrorMessageHelper classifies real file system failures by provoking each one and
''' inspecting the result. A read from a folder that does not exist must be reported as NotFound,
''' with the path in the detailed message. "/sys" is treated as an unwritable directory, which
''' assumes a Linux host. A write to a file that another stream holds with FileShare.None must be
''' reported as FileInUse.
''' </summary>
Public Class ErrorMessageTests

    <Fact>
    Public Sub MissingFolderIsReportedAsNotFound()
        Dim missing = Path.Combine(NewTempFolder(), "gone", "photo.jpg")
        Dim caught As Exception = Record.Exception(Sub() File.ReadAllBytes(missing))

        Dim info = ErrorMessageHelper.Analyze(caught, missing, "画像の読み込み")

        Assert.Equal(ErrorMessageHelper.ErrorCategory.NotFound, info.Category)
        Assert.Equal("ファイル/フォルダ未検出", info.ShortLabel)
        Assert.Contains(missing, info.DetailedMessage)
    End Sub

    <Fact>
    Public Sub UnwritableFolderIsReportedAsAccessDenied()
        Dim info = ErrorMessageHelper.ValidateDirectoryWritable("/sys")

        Assert.NotNull(info)
        Assert.Equal(ErrorMessageHelper.ErrorCategory.AccessDenied, info.Category)
        Assert.Null(ErrorMessageHelper.ValidateDirectoryWritable(NewTempFolder()))
    End Sub

    <Fact>
    Public Sub FileOpenElsewhereIsReportedAsInUse()
        Dim target = Path.Combine(NewTempFolder(), "locked.jpg")
        Using holder As New FileStream(target, FileMode.Create, FileAccess.Write, FileShare.None)
            Dim caught As Exception = Record.Exception(Sub() File.WriteAllBytes(target, {1}))

            Assert.True(ErrorMessageHelper.IsFileInUseException(caught), caught?.ToString())
            Assert.Equal(ErrorMessageHelper.ErrorCategory.FileInUse, ErrorMessageHelper.Analyze(caught, target, "ファイルの書き出し").Category)
        End Using
    End Sub

End Class
