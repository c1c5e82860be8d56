' Saves and restores the main window's bounds through AppUserSettings and places child dialogs,
' keeping windows inside a screen's working area. Sizes are saved divided by the DPI scale (96-DPI
' logical units) and multiplied back on restore, while left and top stay in physical pixels.
' Restoring normalizes the settings, sets a minimum size, and then clamps the saved rectangle with
' FormLocationAdjustment to the screen it overlaps most. GetDpiScale supplies the scale factor to
' every other method.
Imports System.Windows.Forms
Imports System.Drawing
Imports WebPhotoBatchStudio.Models

Namespace Services
    Public NotInheritable Class FormLocationHelper
        Private Sub New()
        End Sub
        Public Const ChildOffsetLogicalPx As Integer = 80

        ''' <summary>
        ''' Returns the form's DPI divided by 96, e.g. 144 DPI gives 1.5; a missing form or a
        ''' non-positive DPI gives 1.0.
        ''' </summary>
        Public Shared Function GetDpiScale(targetForm As Form) As Double
            If targetForm Is Nothing Then Return 1.0

            Dim dpi = CObj(targetForm).DeviceDpi

            If dpi <= 0 Then Return 1.0

            Dim scale = dpi / 96.0

            ' Scales below 1 are raised to 1, so 72 DPI is treated like 96 and logical sizes are
            ' never shrunk.
            If scale < 1.0 Then scale = 1.0

            Return scale
        End Function

        Public Shared Sub SaveMainFormBounds(mainForm As Form, settings As AppUserSettings)
            If mainForm Is Nothing OrElse settings Is Nothing Then Return

            ' RestoreBounds is used when the form is maximized or minimized, so the saved size is
            ' the normal-state window rather than the full-screen or minimized rectangle.
            Dim bounds = If(mainForm.WindowState = FormWindowState.Normal, mainForm.Bounds, mainForm.RestoreBounds)

            Dim scale = GetDpiScale(mainForm)
            ' Example: 1800 physical pixels at scale 1.5 are stored as 1200 logical pixels.
            Dim width = CInt(Math.Round(bounds.Width / scale))
            Dim height = CInt(Math.Round(bounds.Height / scale))

            ' Too-small sizes and far-off-screen coordinates are rejected; the previously stored
            ' bounds then stay unchanged.
            If width >= 400 AndAlso height >= 300 AndAlso bounds.X > -30000 AndAlso bounds.Y > -30000 Then
                settings.HasWindowBounds = True
                settings.WindowLeft = bounds.X
                settings.WindowTop = bounds.Y
                settings.WindowWidth = width
                settings.WindowHeight = height
                settings.WindowBoundsAreLogical96 = True
            End If

            ' The maximized flag is saved even when the bounds were rejected.
            settings.IsMaximized = (mainForm.WindowState = FormWindowState.Maximized)
        End Sub

        Public Shared Sub RestoreMainFormBounds(mainForm As Form, settings As AppUserSettings,
                                                defaultLogicalWidth As Integer, defaultLogicalHeight As Integer,
                                                minLogicalWidth As Integer, minLogicalHeight As Integer)
            If mainForm Is Nothing Then Return
            If settings IsNot Nothing Then settings.Normalize()

            Dim scale = GetDpiScale(mainForm)
            Dim work = Screen.PrimaryScreen.WorkingArea
            ' The scaled minimum is capped at the working area minus 20 px but never drops below
            ' 640x480. Example: 900 logical at 1.25 gives 1125, under a 1346 cap on a 1366-wide
            ' area.
            Dim minWidth = Math.Max(640, Math.Min(CInt(Math.Round(minLogicalWidth * scale)), work.Width - 20))
            Dim minHeight = Math.Max(480, Math.Min(CInt(Math.Round(minLogicalHeight * scale)), work.Height - 20))

            mainForm.MinimumSize = New Size(minWidth, minHeight)

            If settings IsNot Nothing AndAlso settings.HasWindowBounds Then
                ' Bounds not flagged as logical are treated as physical pixels and used as stored.
                Dim scaledWidth = If(settings.WindowBoundsAreLogical96, CInt(Math.Round(settings.WindowWidth * scale)), settings.WindowWidth)
                Dim scaledHeight = If(settings.WindowBoundsAreLogical96, CInt(Math.Round(settings.WindowHeight * scale)), settings.WindowHeight)
                Dim bounds = FormLocationAdjustment(New Rectangle(settings.WindowLeft, settings.WindowTop, scaledWidth, scaledHeight), mainForm.MinimumSize)

                ' Manual start position keeps the Bounds set next from being replaced by the
                ' default startup placement.
                mainForm.StartPosition = FormStartPosition.Manual
                mainForm.Bounds = bounds

                ' Maximizing after setting Bounds lets the form restore down to the saved
                ' rectangle.
                If settings.IsMaximized Then
                    mainForm.WindowState = FormWindowState.Maximized
                End If
            Else
                ' With nothing saved, the default size is scaled, capped to the working area minus
                ' 20 px, held at the minimum, and centered on the primary screen.
                Dim defaultWidth = CInt(Math.Round(defaultLogicalWidth * scale))
                Dim defaultHeight = CInt(Math.Round(defaultLogicalHeight * scale))
                Dim width = Math.Max(mainForm.MinimumSize.Width, Math.Min(defaultWidth, work.Width - 20))
                Dim height = Math.Max(mainForm.MinimumSize.Height, Math.Min(defaultHeight, work.Height - 20))
                Dim left = work.Left + (work.Width - width) \ 2
                Dim top = work.Top + (work.Height - height) \ 2

                mainForm.StartPosition = FormStartPosition.Manual
                mainForm.Bounds = New Rectangle(left, top, width, height)
            End If
        End Sub

        ''' <summary>
        ''' Picks the screen whose working area overlaps the rectangle most; a Long product keeps
        ''' large areas from overflowing, and with equal overlaps the earlier screen in AllScreens
        ''' wins. With no overlap, the rectangle is centered on the primary screen.
        ''' </summary>
        Public Shared Function FormLocationAdjustment(desiredBounds As Rectangle, minSize As Size) As Rectangle
            Dim screens = Screen.AllScreens

            If screens Is Nothing OrElse screens.Length = 0 Then Return desiredBounds

            Dim bestScreen As Screen = Nothing
            Dim bestArea As Long = 0

            For Each candidateScreen As Screen In screens
                Dim intersection = Rectangle.Intersect(candidateScreen.WorkingArea, desiredBounds)

                If intersection.IsEmpty Then Continue For

                Dim areaValue = CLng(intersection.Width) * CLng(intersection.Height)

                If areaValue > bestArea Then
                    bestArea = areaValue
                    bestScreen = candidateScreen
                End If
            Next

            If bestScreen Is Nothing Then
                Dim primaryWork = Screen.PrimaryScreen.WorkingArea
                Dim width = Math.Max(minSize.Width, Math.Min(desiredBounds.Width, primaryWork.Width))
                Dim height = Math.Max(minSize.Height, Math.Min(desiredBounds.Height, primaryWork.Height))
                Dim left = primaryWork.Left + (primaryWork.Width - width) \ 2
                Dim top = primaryWork.Top + (primaryWork.Height - height) \ 2

                Return New Rectangle(left, top, width, height)
            End If

            Dim work = bestScreen.WorkingArea
            ' The minimum size wins over the working area, so the result can still be larger than
            ' the screen.
            Dim adjustedWidth = Math.Max(minSize.Width, Math.Min(desiredBounds.Width, work.Width))
            Dim adjustedHeight = Math.Max(minSize.Height, Math.Min(desiredBounds.Height, work.Height))
            Dim adjustedLeft = desiredBounds.X
            Dim adjustedTop = desiredBounds.Y

            If adjustedLeft < work.Left Then adjustedLeft = work.Left
            If adjustedTop < work.Top Then adjustedTop = work.Top

            ' Example: a work area from 0 to 1920, left 1500 and width 800 moves left to 1120; a
            ' window wider than the area is pinned to its left edge.
            If adjustedLeft + adjustedWidth > work.Right Then
                adjustedLeft = Math.Max(work.Left, work.Right - adjustedWidth)
            End If

            If adjustedTop + adjustedHeight > work.Bottom Then
                adjustedTop = Math.Max(work.Top, work.Bottom - adjustedHeight)
            End If

            Return New Rectangle(adjustedLeft, adjustedTop, adjustedWidth, adjustedHeight)
        End Function

        ''' <summary>
        ''' The offset uses the child's own scale, e.g. 80 logical becomes 120 px at 1.5. The child
        ''' is shrunk to its screen's working area minus 20 px.
        ''' </summary>
        Public Shared Sub ApplyChildFormLocation(childForm As Form, ownerForm As Form)
            If childForm Is Nothing Then Return

            Dim scale = GetDpiScale(childForm)
            Dim offset = CInt(Math.Round(ChildOffsetLogicalPx * scale))
            Dim referenceScreen = If(ownerForm IsNot Nothing AndAlso Not ownerForm.IsDisposed,
                                     Screen.FromControl(ownerForm), Screen.PrimaryScreen)
            Dim work = referenceScreen.WorkingArea
            Dim width = Math.Min(childForm.Width, work.Width - 20)
            Dim height = Math.Min(childForm.Height, work.Height - 20)

            If width <> childForm.Width OrElse height <> childForm.Height Then
                childForm.Size = New Size(width, height)
            End If

            Dim left As Integer, top As Integer

            ' With a live owner the child sits below and to the right of the owner's corner;
            ' otherwise it is centered on the primary screen.
            If ownerForm IsNot Nothing AndAlso Not ownerForm.IsDisposed Then
                left = ownerForm.Left + offset
                top = ownerForm.Top + offset
            Else
                left = work.Left + (work.Width - childForm.Width) \ 2
                top = work.Top + (work.Height - childForm.Height) \ 2
            End If

            ' Right and bottom are clamped before left and top, so the top-left corner stays
            ' visible when the child cannot fit.
            If left + childForm.Width > work.Right Then left = Math.Max(work.Left, work.Right - childForm.Width)
            If top + childForm.Height > work.Bottom Then top = Math.Max(work.Top, work.Bottom - childForm.Height)
            If left < work.Left Then left = work.Left
            If top < work.Top Then top = work.Top

            childForm.StartPosition = FormStartPosition.Manual
            childForm.Location = New Point(left, top)
        End Sub

    End Class
End Namespace
