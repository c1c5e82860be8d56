Imports DevExpress.Utils.Svg

Namespace Services

    ''' <summary>
    ''' Vector icons for bar items, buttons and the About logo, by key ("AddImage", "Settings",
    ''' "AppLogo", ...). The icon art is not part of this source, so every key gets the same blank
    ''' placeholder image.
    ''' </summary>
    Public NotInheritable Class SvgIconProvider

        Private Shared ReadOnly Placeholder As New SvgImage()

        Private Sub New()
        End Sub

        Public Shared Function GetIcon(key As String) As SvgImage
            Return Placeholder
        End Function

    End Class

End Namespace
