' Plans output file names and folders for a batch image export driven by a BatchPreset.
' BuildPlannedFileName produces either a numbered prefix-separator-number name or the sanitized
' source base name, always with the extension of the chosen output format. ResolveOutputDirectory
' picks the destination folder. AllocateUniqueOutputPath then turns a planned name into a full
' path that is distinct from earlier ones in the same batch. The caller's usedPaths set is the
' shared state: it must be kept for the whole batch and is added to on every allocation.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports WebPhotoBatchStudio.Models

Namespace Services
    Public NotInheritable Class FileRenameService
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Any enum value not listed falls back to ".webp", which is also the extension used for
        ''' WebP itself.
        ''' </summary>
        Public Shared Function GetExtension(format As OutputImageFormat) As String
            Select Case format
                Case OutputImageFormat.WebP
                    Return ".webp"
                Case OutputImageFormat.Jpeg
                    Return ".jpg"
                Case OutputImageFormat.Png
                    Return ".png"
                Case Else
                    Return ".webp"
            End Select
        End Function

        ''' <summary>
        ''' Replaces invalid, control and whitespace characters with '-', collapses runs of '-',
        ''' then trims '-', '.' and spaces from both ends. For example, "my / summer  pic." becomes
        ''' "my-summer-pic". Input that is blank, or that cleans down to nothing, returns the
        ''' fallback instead.
        ''' </summary>
        Public Shared Function SanitizeFileNameSegment(raw As String, fallback As String) As String
            If String.IsNullOrWhiteSpace(raw) Then
                Return fallback
            End If

            Dim invalid = Path.GetInvalidFileNameChars()
            Dim sb As New StringBuilder(raw.Length)

            For Each ch As Char In raw.Trim()
                If Array.IndexOf(invalid, ch) >= 0 OrElse Char.IsControl(ch) Then
                    sb.Append("-"c)
                ElseIf Char.IsWhiteSpace(ch) Then
                    sb.Append("-"c)
                Else
                    sb.Append(ch)
                End If
            Next

            ' Collapsing is done after replacement, so adjacent bad characters produce a single
            ' separator.
            Dim cleaned = Regex.Replace(sb.ToString(), "-{2,}", "-")
            cleaned = cleaned.Trim("-"c, "."c, " "c)
            Return If(String.IsNullOrWhiteSpace(cleaned), fallback, cleaned)
        End Function

        Public Shared Function BuildPlannedFileName(sourcePath As String, indexZeroBased As Integer, preset As BatchPreset) As String
            Dim ext = GetExtension(preset.OutputFormat)

            If preset.EnableSeoRename Then
                Dim prefix = SanitizeFileNameSegment(preset.RenamePrefix, "photo")
                Dim separator = If(String.IsNullOrEmpty(preset.RenameSeparator), "-", preset.RenameSeparator)
                ' Digit padding is clamped to the range 2 to 4. A number wider than the padding,
                ' such as 12345 with 4 digits, is still printed in full.
                Dim digits = Math.Max(2, Math.Min(4, preset.RenameDigits))
                ' Numbering follows the position in the batch. For example, with start number 1,
                ' index 4 and 3 digits, the name is "photo-005.webp".
                Dim currentNumber = preset.RenameStartNumber + Math.Max(0, indexZeroBased)
                Dim numberText = currentNumber.ToString("D" & digits.ToString())
                Return prefix & separator & numberText & ext
            End If

            ' Without SEO renaming the source's base name is kept and only the extension changes,
            ' so two sources differing only by extension plan the same name;
            ' AllocateUniqueOutputPath resolves that clash.
            Dim baseName = SanitizeFileNameSegment(Path.GetFileNameWithoutExtension(sourcePath), "image")
            Return baseName & ext
        End Function

        Public Shared Function BuildSampleFileNames(preset As BatchPreset) As String
            ' Fixed sample source names show the naming pattern for the first two items. With
            ' renaming off, this gives "IMG_0001.webp, IMG_0002.webp" for WebP output.
            Dim first = BuildPlannedFileName("IMG_0001.jpg", 0, preset)
            Dim second = BuildPlannedFileName("IMG_0002.jpg", 1, preset)
            Return $"例: {first}, {second} ..."
        End Function

        Public Shared Function ResolveOutputDirectory(sourcePath As String, preset As BatchPreset) As String
            If preset.OutputFolderMode = OutputFolderMode.CustomFolder AndAlso
               Not String.IsNullOrWhiteSpace(preset.CustomOutputFolder) Then
                ' The custom folder is only trimmed, not sanitized, and it is used only when it is
                ' non-blank. Otherwise the code falls through to the subfolder rule.
                Return preset.CustomOutputFolder.Trim()
            End If

            Dim parent = Path.GetDirectoryName(sourcePath)
            If String.IsNullOrWhiteSpace(parent) Then
                ' A source path with no directory part resolves against the application's base
                ' directory.
                parent = AppDomain.CurrentDomain.BaseDirectory
            End If

            ' For example, "/pics/a.jpg" with a blank SubFolderName resolves to
            ' "/pics/web_optimized".
            Dim subFolder = SanitizeFileNameSegment(preset.SubFolderName, "web_optimized")
            Return Path.Combine(parent, subFolder)
        End Function

        ''' <summary>
        ''' Returns the planned path if it is free, and otherwise appends "-2", "-3" and so on
        ''' before the extension. For example, "photo-01.webp" becomes "photo-01-2.webp". The
        ''' returned path is recorded in usedPaths, so later calls in the same batch skip it.
        ''' </summary>
        Public Shared Function AllocateUniqueOutputPath(outputDir As String, plannedFileName As String, usedPaths As HashSet(Of String), Optional avoidExistingFiles As Boolean = False) As String
            Dim fullPath = NormalizeFullPath(Path.Combine(outputDir, plannedFileName))
            If IsAvailableOutputPath(fullPath, usedPaths, avoidExistingFiles) Then
                usedPaths.Add(fullPath)
                Return fullPath
            End If

            Dim baseName = Path.GetFileNameWithoutExtension(plannedFileName)
            Dim ext = Path.GetExtension(plannedFileName)
            Dim counter As Integer = 2

            Do
                Dim candidateName = $"{baseName}-{counter}{ext}"
                Dim candidatePath = NormalizeFullPath(Path.Combine(outputDir, candidateName))
                If IsAvailableOutputPath(candidatePath, usedPaths, avoidExistingFiles) Then
                    usedPaths.Add(candidatePath)
                    Return candidatePath
                End If
                counter += 1
            Loop
        End Function

        Private Shared Function IsAvailableOutputPath(fullPath As String, usedPaths As HashSet(Of String), avoidExistingFiles As Boolean) As Boolean
            ' Matching uses whatever comparer the caller built usedPaths with, so whether case is
            ' ignored depends on that set.
            If usedPaths.Contains(fullPath) Then
                Return False
            End If

            ' Existing files on disk are checked only when the caller asks for it; otherwise they
            ' may be overwritten.
            If avoidExistingFiles AndAlso File.Exists(fullPath) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Makes paths comparable in usedPaths by resolving relative segments against the current
        ''' directory. A path that GetFullPath rejects is returned unchanged rather than throwing.
        ''' </summary>
        Public Shared Function NormalizeFullPath(rawPath As String) As String
            If String.IsNullOrWhiteSpace(rawPath) Then
                Return String.Empty
            End If

            Try
                Return Path.GetFullPath(rawPath)
            Catch
                Return rawPath
            End Try
        End Function
    End Class
End Namespace
