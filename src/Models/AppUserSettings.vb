' Holds per-user window geometry, splitter ratios, preview mode and last-used folders, with
' defaults set by the property initializers. Normalize repairs the values in place: sizes,
' position, ratios and the preview mode fall back to their defaults when out of range, and null
' folder strings become empty, so every property can be read without further checks.
Namespace Models

    Public Class AppUserSettings

        ''' <summary>
        ''' Upper bound for WindowWidth and WindowHeight in Normalize; a larger value is treated as
        ''' invalid and replaced by the default, not capped.
        ''' </summary>
        Public Const MaxLogicalWindowSize As Integer = 16000
        ''' <summary>
        ''' Largest absolute WindowLeft or WindowTop that Normalize accepts; beyond it both
        ''' coordinates go back to 0.
        ''' </summary>
        Public Const MaxWindowCoordinate As Integer = 100000

        Public Property HasWindowBounds As Boolean = False
        Public Property WindowLeft As Integer = 0
        Public Property WindowTop As Integer = 0
        Public Property WindowWidth As Integer = 1000
        Public Property WindowHeight As Integer = 780
        Public Property WindowBoundsAreLogical96 As Boolean = True
        Public Property IsMaximized As Boolean = False

        Public Property MainSplitterRatio As Double = 0.25
        Public Property RightSplitterRatio As Double = 0.54

        Public Property PreviewMode As PreviewViewMode = PreviewViewMode.SideBySide
        Public Property IsBrightFoodDetailExpanded As Boolean = False

        Public Property LastAddFilesFolder As String = String.Empty
        Public Property LastAddFolderPath As String = String.Empty
        Public Property LastLogoFolder As String = String.Empty
        Public Property LastOutputBrowseFolder As String = String.Empty
        Public Property LastPresetFolder As String = String.Empty

        Public Sub Normalize()

            If WindowWidth < 880 OrElse WindowWidth > MaxLogicalWindowSize Then WindowWidth = 1000
            If WindowHeight < 660 OrElse WindowHeight > MaxLogicalWindowSize Then WindowHeight = 780
            ' CLng widens before Math.Abs because Math.Abs on Integer.MinValue throws
            ' OverflowException, while as a Long it simply exceeds the limit. Left and top are
            ' reset together, so a top of -200000 also discards a valid left of 300.
            If Math.Abs(CLng(WindowLeft)) > MaxWindowCoordinate OrElse Math.Abs(CLng(WindowTop)) > MaxWindowCoordinate Then
                WindowLeft = 0
                WindowTop = 0
            End If
            ' Out-of-band ratios snap to the default rather than the nearest edge, so 0.1 becomes
            ' 0.25, not 0.18.
            If MainSplitterRatio < 0.18 OrElse MainSplitterRatio > 0.4 Then MainSplitterRatio = 0.25
            If RightSplitterRatio < 0.25 OrElse RightSplitterRatio > 0.75 Then RightSplitterRatio = 0.54

            ' Catches integer values that match no named member and falls back to SideBySide.
            If Not [Enum].IsDefined(GetType(PreviewViewMode), PreviewMode) Then
                PreviewMode = PreviewViewMode.SideBySide
            End If

            If LastAddFilesFolder Is Nothing Then LastAddFilesFolder = String.Empty
            If LastAddFolderPath Is Nothing Then LastAddFolderPath = String.Empty
            If LastLogoFolder Is Nothing Then LastLogoFolder = String.Empty
            If LastOutputBrowseFolder Is Nothing Then LastOutputBrowseFolder = String.Empty
            If LastPresetFolder Is Nothing Then LastPresetFolder = String.Empty

        End Sub

    End Class

End Namespace
