Namespace Services

    ''' <summary>
    ''' Gives a form the application's icon. The icon art is not part of this source, so the
    ''' placeholder is the executable's own icon, or the system's application icon.
    ''' </summary>
    Public NotInheritable Class AppIconHelper

        Private Sub New()
        End Sub

        Public Shared Sub ApplyToForm(form As Form)
            If form Is Nothing Then Return
            Try
                form.Icon = If(Icon.ExtractAssociatedIcon(Application.ExecutablePath), SystemIcons.Application)
            Catch
                form.Icon = SystemIcons.Application
            End Try
        End Sub

    End Class

End Namespace
