' Declares the option sets used across the program: output folder choice, image format, preview
' layout, per-photo processing status, and watermark mode and placement. Enums marked with
' StringEnumConverter are written to JSON by member name, so renaming one of their members changes
' the stored text.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters

Namespace Models
    <JsonConverter(GetType(StringEnumConverter))>
    Public Enum OutputFolderMode
        SourceSubFolder
        CustomFolder
    End Enum

    <JsonConverter(GetType(StringEnumConverter))>
    Public Enum OutputImageFormat
        WebP
        Jpeg
        Png
    End Enum

    ''' <summary>
    ''' This enum and PhotoProcessStatus have no converter attribute, so Newtonsoft writes them as
    ''' numbers, where member order matters.
    ''' </summary>
    Public Enum PreviewViewMode
        SideBySide
        AfterOnly
        BeforeOnly
    End Enum

    Public Enum PhotoProcessStatus
        Pending
        Processing
        Succeeded
        Failed
        Cancelled
    End Enum

    <JsonConverter(GetType(StringEnumConverter))>
    Public Enum WatermarkMode
        None
        Text
        LogoImage
    End Enum

    <JsonConverter(GetType(StringEnumConverter))>
    Public Enum WatermarkPosition
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        Center
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum
End Namespace
