''' <summary>
''' Builds a small JPEG with hand-written EXIF and GPS blocks, then checks that
''' ExifInspectorService.InspectDetailed reads back the camera make and model and the coordinates.
''' The written GPS values are 35 + 30/60 + 18/3600 = 35.5050 and 139 + 45/60 = 139.7500.
''' </summary>
Public Class ExifTests

    <Fact>
    Public Sub DetailReportGivesCameraAndGpsCoordinates()
        Dim jpeg = MakeJpegWithExif(Path.Combine(NewTempFolder(), "gps.jpg"), 64, 48, True)

        Dim detail = ExifInspectorService.InspectDetailed(jpeg)

        Assert.True(detail.HasExifMetadata)
        Assert.True(detail.HasGpsMetadata)
        Assert.Equal("TestMake", detail.CameraMake)
        Assert.Equal("TestCam", detail.CameraModel)
        Assert.StartsWith("緯度 35.5050 / 経度 139.7500", detail.GpsSummary)
    End Sub

End Class
