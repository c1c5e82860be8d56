' Builds a photo queue from dropped files and folders, plans unique output paths, renders
' before/after previews and runs the batch conversion in parallel. CollectSupportedFiles walks the
' inputs in a fixed sorted order, and LoadPhotoItemsWithReportAsync turns each new path into a
' PhotoQueueItem with its metadata. PlanOutputPaths is shared by the file-existence check and the
' batch, so both see the same names for the same queue order. ExecuteBatchAsync snapshots the
' queue into jobs, checks each output folder once, then runs at most four workers behind a
' semaphore. The workers share counters through Interlocked and report each item's status through
' the IProgress callback.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Collections.Generic
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports WebPhotoBatchStudio.Models

Namespace Services

''' <summary>
''' 複数ファイルの追加、成果物パスの重複回避、プレビュー生成、写真ごとの並列バッチを担うサービス。
''' </summary>
Public Class ImageBatchService

    ''' <summary>
    ''' Result of LoadPhotoItemsWithReportAsync. Its Warnings list is handed to
    ''' CollectSupportedFiles and filled there, so folder and path problems are reported alongside
    ''' the items that did load.
    ''' </summary>
    Public Class PhotoLoadReport

        ''' <summary>フォルダやファイルを選択したときに新しくキューへ加わった画像の一覧です。</summary>
        Public Property AddedItems As New List(Of PhotoQueueItem)()

        ''' <summary>一部のフォルダやファイルにアクセスできなかったときの警告です。</summary>
        Public Property Warnings As New List(Of String)()

    End Class

    ''' <summary>
    ''' Each entry includes the leading dot because Path.GetExtension returns one. Matching ignores
    ''' case, so "IMG_01.JPG" yields ".JPG" and matches ".jpg".
    ''' </summary>
    Public Shared ReadOnly SupportedExtensions As String() = New String() {
        ".jpg", ".jpeg", ".png", ".webp", ".bmp"
    }

    ''' <summary>
    ''' Snapshot of one queue item taken before any worker starts, so workers read these copied
    ''' values and never the PhotoQueueItem itself while the UI may be changing it.
    ''' </summary>
    Private Class PlannedBatchJob

        ''' <summary>キュー内の位置を示す番号です。</summary>
        Public Property ItemIndex As Integer

        ''' <summary>元の写真の場所を示します。</summary>
        Public Property SourcePath As String = String.Empty

        ''' <summary>進捗表示用の表示名です。</summary>
        Public Property FileName As String = String.Empty

        ''' <summary>元ファイルのサイズです。</summary>
        Public Property OriginalBytes As Long

        ''' <summary>書き出し先のフルパスです。</summary>
        Public Property OutputPath As String = String.Empty

    End Class

    ''' <summary>
    ''' Null, empty or whitespace paths return False. A name without an extension gives an empty
    ''' extension that matches no entry.
    ''' </summary>
    Public Shared Function IsSupportedImageFile(filePath As String) As Boolean
        If String.IsNullOrWhiteSpace(filePath) Then
            Return False
        End If

        Dim ext As String = Path.GetExtension(filePath)
        For Each supportedExtension As String In SupportedExtensions
            If String.Equals(ext, supportedExtension, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns paths in input order: a file argument is added directly, and a folder argument
    ''' contributes its own sorted contents. Duplicates are dropped by comparing the path strings
    ''' without regard to case, so the first occurrence keeps its place. A Nothing paths argument
    ''' gives an empty list. Warnings are only recorded when a list is supplied.
    ''' </summary>
    Public Shared Function CollectSupportedFiles(paths As IEnumerable(Of String),
                                                 includeSubfolders As Boolean,
                                                 Optional warnings As IList(Of String) = Nothing,
                                                 Optional skipSubFolderName As String = Nothing,
                                                 Optional skipFolderPath As String = Nothing) As List(Of String)

        Dim collected As New List(Of String)()
        If paths Is Nothing Then
            Return collected
        End If

        ' Shared by every recursive call, so a file reached both directly and through a folder is
        ' collected once.
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Normalized and trimmed once here, and IsOutputFolderToSkip trims each subfolder the same
        ' way, so "D:\out\" and "D:\out" compare as equal.
        Dim normalizedSkip As String = FileRenameService.NormalizeFullPath(skipFolderPath).TrimEnd(
            Path.DirectorySeparatorChar,
            Path.AltDirectorySeparatorChar
        )

        For Each targetPath As String In paths
            If String.IsNullOrWhiteSpace(targetPath) Then
                Continue For
            End If

            ' Checked before Directory.Exists, so an existing file is never treated as a folder.
            ' An unsupported file is silently ignored, not warned about.
            If File.Exists(targetPath) Then
                If IsSupportedImageFile(targetPath) AndAlso seen.Add(targetPath) Then
                    collected.Add(targetPath)
                End If
            ElseIf Directory.Exists(targetPath) Then
                CollectFromDirectorySafe(targetPath, includeSubfolders, seen, collected, warnings, skipSubFolderName, normalizedSkip)
            Else
                ' A path that is neither a file nor a folder gets a warning. Network paths get a
                ' different message that points to connectivity rather than deletion.
                If warnings IsNot Nothing Then
                    If ErrorMessageHelper.IsUncOrNetworkPath(targetPath) Then
                        warnings.Add($"「{targetPath}」へアクセスできません。ネットワーク接続またはオフライン状態を確認してください。")
                    Else
                        warnings.Add($"「{targetPath}」が見つかりません（移動・削除またはドライブ切断の可能性があります）。")
                    End If
                End If
            End If
        Next

        Return collected
    End Function

    ''' <summary>
    ''' Adds this folder's files before descending, and sorts both lists ordinally without regard to
    ''' case. The result is a depth-first order with sorted names at each level. For example, a
    ''' folder holding b.jpg, a.png and a subfolder Z yields a.png, b.jpg, then everything under Z.
    ''' </summary>
    Private Shared Sub CollectFromDirectorySafe(dirPath As String,
                                                includeSubfolders As Boolean,
                                                seen As HashSet(Of String),
                                                collected As List(Of String),
                                                warnings As IList(Of String),
                                                skipSubFolderName As String,
                                                skipFolderFullPath As String)

        ' このフォルダ直下のファイルを先に処理
        Try
            Dim files() As String = Directory.GetFiles(dirPath, "*.*", SearchOption.TopDirectoryOnly)
            Array.Sort(files, StringComparer.OrdinalIgnoreCase)
            For Each fp As String In files
                If IsSupportedImageFile(fp) AndAlso seen.Add(fp) Then
                    collected.Add(fp)
                End If
            Next
        Catch ex As Exception
            If warnings IsNot Nothing Then
                Dim info = ErrorMessageHelper.Analyze(ex, dirPath, "フォルダの読み込み")
                warnings.Add($"{Path.GetFileName(dirPath)}: {info.ShortLabel}")
            End If
            Return
        End Try

        ' With subfolders off, only the top level of each folder argument is read.
        If Not includeSubfolders Then Return

        ' サブフォルダを再帰的に処理
        Try
            Dim subDirs() As String = Directory.GetDirectories(dirPath)
            Array.Sort(subDirs, StringComparer.OrdinalIgnoreCase)
            For Each subDir As String In subDirs
                ' The skip test only applies to subfolders found while recursing. A folder passed
                ' in directly is always read, even if it is the output folder.
                If IsOutputFolderToSkip(subDir, skipSubFolderName, skipFolderFullPath) Then
                    Continue For
                End If
                ' Each recursive call has its own Try blocks, so one unreadable subfolder adds a
                ' warning without stopping its siblings.
                CollectFromDirectorySafe(subDir, True, seen, collected, warnings, skipSubFolderName, skipFolderFullPath)
            Next
        Catch ex As Exception
            If warnings IsNot Nothing Then
                Dim info = ErrorMessageHelper.Analyze(ex, dirPath, "サブフォルダの検索")
                warnings.Add($"{Path.GetFileName(dirPath)}: {info.ShortLabel}")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A subfolder is skipped when its last name segment equals skipSubFolderName at any depth, or
    ''' when its full normalized path equals the given output folder. Either test is disabled by
    ''' passing Nothing or an empty value.
    ''' </summary>
    Private Shared Function IsOutputFolderToSkip(subDir As String,
                                                 skipSubFolderName As String,
                                                 skipFolderFullPath As String) As Boolean
        If Not String.IsNullOrWhiteSpace(skipSubFolderName) AndAlso
            String.Equals(Path.GetFileName(subDir), skipSubFolderName, StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        If Not String.IsNullOrEmpty(skipFolderFullPath) AndAlso
            String.Equals(FileRenameService.NormalizeFullPath(subDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar),
                          skipFolderFullPath,
                          StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Runs the whole scan on the thread pool so the caller's thread stays free. Passing ct to
    ''' Task.Run means a token that is already cancelled returns a cancelled task without scanning.
    ''' Paths already in the queue are skipped without regard to case. Cancellation is only checked
    ''' between files, not during the folder walk.
    ''' </summary>
    Public Function LoadPhotoItemsWithReportAsync(paths As IEnumerable(Of String),
                                                  existingPaths As IEnumerable(Of String),
                                                  includeSubfolders As Boolean,
                                                  ct As CancellationToken,
                                                  Optional skipSubFolderName As String = Nothing,
                                                  Optional skipFolderPath As String = Nothing) As Task(Of PhotoLoadReport)

        Return Task.Run(Function() As PhotoLoadReport

                            Dim report As New PhotoLoadReport()
                            Dim existingLookup As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                            If existingPaths IsNot Nothing Then
                                For Each existingPath As String In existingPaths
                                    If Not String.IsNullOrWhiteSpace(existingPath) Then
                                        existingLookup.Add(existingPath)
                                    End If
                                Next
                            End If

                            Dim discovered As List(Of String) = CollectSupportedFiles(paths,
                                                                                       includeSubfolders,
                                                                                       report.Warnings,
                                                                                       skipSubFolderName,
                                                                                       skipFolderPath)

                            For Each sourcePath As String In discovered
                                ' Checked once per file because metadata inspection is the slow
                                ' step. A cancel here throws, so the partial report is discarded
                                ' rather than returned.
                                ct.ThrowIfCancellationRequested()

                                If existingLookup.Contains(sourcePath) Then
                                    Continue For
                                End If

                                ' Metadata is read once, when the item is added. Its size and
                                ' dimensions are copied onto the item, and the batch later reuses
                                ' OriginalFileSizeBytes for its byte totals.
                                Dim metaInfo As ExifInspectorService.ImageMetadataInfo = ExifInspectorService.Inspect(sourcePath)
                                Dim item As New PhotoQueueItem() With {
                                    .SourcePath = sourcePath,
                                    .OriginalWidth = metaInfo.Width,
                                    .OriginalHeight = metaInfo.Height,
                                    .OriginalFileSizeBytes = metaInfo.FileSizeBytes,
                                    .HasExifMetadata = metaInfo.HasExifMetadata,
                                    .HasGpsMetadata = metaInfo.HasGpsMetadata,
                                    .CameraModel = metaInfo.CameraModel,
                                    .Status = PhotoProcessStatus.Pending
                                }

                                report.AddedItems.Add(item)
                                existingLookup.Add(sourcePath)
                            Next

                            Return report
                        End Function, ct)
    End Function

    ''' <summary>
    ''' Same loading, but the warnings are discarded. Only the added items reach the caller.
    ''' </summary>
    Public Async Function LoadPhotoItemsAsync(paths As IEnumerable(Of String),
                                              existingPaths As IEnumerable(Of String),
                                              includeSubfolders As Boolean,
                                              ct As CancellationToken) As Task(Of List(Of PhotoQueueItem))

        Dim report As PhotoLoadReport = Await LoadPhotoItemsWithReportAsync(paths, existingPaths, includeSubfolders, ct).ConfigureAwait(False)
        Return report.AddedItems
    End Function

    ''' <summary>
    ''' The item's position in the list is passed as the index, so names that use a sequence depend
    ''' on queue order. After any reorder, add or remove, this must be run again. PlanOutputPaths
    ''' passes the same index, so the names shown here match what the batch writes when nothing
    ''' clashes.
    ''' </summary>
    Public Sub UpdatePlannedFileNames(items As IList(Of PhotoQueueItem), preset As BatchPreset)
        If items Is Nothing OrElse preset Is Nothing Then
            Return
        End If

        For i As Integer = 0 To items.Count - 1
            items(i).PlannedOutputFileName = FileRenameService.BuildPlannedFileName(items(i).SourcePath, i, preset)
        Next
    End Sub

    ''' <summary>
    ''' Item values are read and the preset is cloned on the calling thread before Task.Run. Edits
    ''' made to either while the render runs therefore don't change this preview. A Nothing item
    ''' throws immediately, before any task is created.
    ''' </summary>
    Public Function GeneratePreviewAsync(item As PhotoQueueItem,
                                         preset As BatchPreset,
                                         maxDisplayLongEdge As Integer,
                                         ct As CancellationToken) As Task(Of PreviewRenderResult)

        Dim sourcePath As String = item.SourcePath
        Dim originalBytes As Long = item.OriginalFileSizeBytes
        Dim hasExifMetadata As Boolean = item.HasExifMetadata
        Dim hasGpsMetadata As Boolean = item.HasGpsMetadata
        Dim presetClone As BatchPreset = preset.Clone()

        Return Task.Run(Function() As PreviewRenderResult
                            ct.ThrowIfCancellationRequested()

                            Dim result As New PreviewRenderResult() With {
                                .SourcePath = sourcePath,
                                .OriginalBytes = originalBytes,
                                .HasExifMetadata = hasExifMetadata,
                                .HasGpsMetadata = hasGpsMetadata,
                                .ExifWillBeStripped = presetClone.StripExifMetadata OrElse presetClone.OutputFormat <> OutputImageFormat.Jpeg,
                                .OutputFormat = presetClone.OutputFormat
                            }

                            Try
                                ' The source is decoded once for the "before" view with EXIF
                                ' orientation applied. Its size is taken from the oriented bitmap,
                                ' so a rotated portrait photo reports its upright width and
                                ' height.
                                Using beforeBitmap = SkiaImageProcessor.DecodeWithExifOrientation(sourcePath)
                                    result.OriginalWidth = beforeBitmap.Width
                                    result.OriginalHeight = beforeBitmap.Height

                                    ct.ThrowIfCancellationRequested()

                                    Using beforeDisplay = SkiaImageProcessor.ResizeForPreviewDisplay(beforeBitmap, maxDisplayLongEdge)
                                        result.BeforeImage = SkiaImageProcessor.ConvertToGdiBitmap(beforeDisplay)
                                    End Using
                                End Using

                                ct.ThrowIfCancellationRequested()

                                ' The file is decoded again from its path for the processed
                                ' result. This passes True and no logo bitmap, where the batch
                                ' passes False and a logo copy.
                                Using processed = SkiaImageProcessor.ProcessImage(sourcePath, presetClone, True, Nothing)
                                    ct.ThrowIfCancellationRequested()

                                    result.OutputWidth = processed.OutputWidth
                                    result.OutputHeight = processed.OutputHeight
                                    ' The estimate is the length of the encoded bytes the
                                    ' processor returned, or 0 when it returned none.
                                    result.EstimatedOutputBytes = If(processed.EncodedBytes IsNot Nothing, processed.EncodedBytes.Length, 0L)

                                    Using afterDisplay = SkiaImageProcessor.ResizeForPreviewDisplay(processed.FinalBitmap, maxDisplayLongEdge)
                                        result.AfterImage = SkiaImageProcessor.ConvertToGdiBitmap(afterDisplay)
                                    End Using
                                End Using

                                Return result
                            Catch
                                result.Dispose()
                                Throw
                            End Try
                        End Function, ct)
    End Function

    ''' <summary>
    ''' Every source path is put into the shared reserved set first, and that same set is passed to
    ''' each allocation call. Items are allocated in queue order, so an earlier item gets its
    ''' planned name before a later one that wants the same name. avoidExistingFiles is passed
    ''' through unchanged.
    ''' </summary>
    Private Shared Function PlanOutputPaths(items As IReadOnlyList(Of PhotoQueueItem),
                                            preset As BatchPreset,
                                            avoidExistingFiles As Boolean) As List(Of String)
        Dim reservedFiles As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each item As PhotoQueueItem In items
            Dim normalizedSource As String = FileRenameService.NormalizeFullPath(item.SourcePath)
            If Not String.IsNullOrEmpty(normalizedSource) Then
                reservedFiles.Add(normalizedSource)
            End If
        Next

        Dim plannedPaths As New List(Of String)(items.Count)
        For index As Integer = 0 To items.Count - 1
            Dim outputDirectory As String = FileRenameService.ResolveOutputDirectory(items(index).SourcePath, preset)
            Dim plannedFileName As String = FileRenameService.BuildPlannedFileName(items(index).SourcePath, index, preset)
            plannedPaths.Add(FileRenameService.AllocateUniqueOutputPath(outputDirectory,
                                                                       plannedFileName,
                                                                       reservedFiles,
                                                                       avoidExistingFiles))
        Next

        Return plannedPaths
    End Function

    ''' <summary>
    ''' Plans the paths with avoidExistingFiles off, which gives the same names the batch writes
    ''' when overwriting, and then lists those that are already on disk. A Nothing or empty queue,
    ''' or a Nothing preset, returns an empty list.
    ''' </summary>
    Public Shared Function FindExistingOutputFiles(items As IReadOnlyList(Of PhotoQueueItem),
                                                   preset As BatchPreset) As List(Of String)
        Dim existingFiles As New List(Of String)()
        If items Is Nothing OrElse items.Count = 0 OrElse preset Is Nothing Then
            Return existingFiles
        End If

        Dim presetClone As BatchPreset = preset.Clone()
        For Each outputPath As String In PlanOutputPaths(items, presetClone, False)
            If File.Exists(outputPath) Then
                existingFiles.Add(outputPath)
            End If
        Next

        Return existingFiles
    End Function

    ''' <summary>
    ''' キューにある写真ごとに並列バッチを実行します。
    ''' </summary>
    Public Async Function ExecuteBatchAsync(items As IReadOnlyList(Of PhotoQueueItem),
                                            preset As BatchPreset,
                                            progress As IProgress(Of BatchProgressInfo),
                                            ct As CancellationToken,
                                            Optional overwriteExisting As Boolean = True) As Task(Of BatchSummaryResult)

        ' TotalCount counts every queued item, including ones that later fail or are cancelled.
        Dim summary As New BatchSummaryResult() With {
            .TotalCount = If(items Is Nothing, 0, items.Count)
        }

        If items Is Nothing OrElse items.Count = 0 Then
            Return summary
        End If

        ' A private clone is used by all workers, so changes to the caller's preset during the run
        ' have no effect.
        Dim presetClone As BatchPreset = preset.Clone()
        Dim batchStopwatch As Stopwatch = Stopwatch.StartNew()

        Dim jobs As New List(Of PlannedBatchJob)(items.Count)
        Dim distinctOutputDirectories As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' All output paths are fixed before any worker starts. When not overwriting, existing
        ' files are avoided at planning time rather than by the workers.
        Dim plannedOutputPaths As List(Of String) = PlanOutputPaths(items, presetClone, Not overwriteExisting)
        For i As Integer = 0 To items.Count - 1
            Dim item As PhotoQueueItem = items(i)
            Dim outputPath As String = plannedOutputPaths(i)
            Dim outputDirectory As String = Path.GetDirectoryName(outputPath)
            If Not String.IsNullOrEmpty(outputDirectory) Then
                distinctOutputDirectories.Add(outputDirectory)
            End If

            jobs.Add(New PlannedBatchJob() With {
                .ItemIndex = i,
                .SourcePath = item.SourcePath,
                .FileName = item.FileName,
                .OriginalBytes = item.OriginalFileSizeBytes,
                .OutputPath = outputPath
            })
        Next

        ' Each distinct output folder is checked once, rather than once per photo.
        ' LastOutputDirectory ends up as whichever writable folder the set enumerates last.
        Dim outputDirectoryErrors As New Dictionary(Of String, ErrorMessageHelper.FriendlyErrorInfo)(StringComparer.OrdinalIgnoreCase)
        For Each outputDirectory As String In distinctOutputDirectories
            Dim directoryFailure As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.ValidateDirectoryWritable(outputDirectory)
            If directoryFailure IsNot Nothing Then
                outputDirectoryErrors(outputDirectory) = directoryFailure
            Else
                summary.LastOutputDirectory = outputDirectory
            End If
        Next

        ' The logo is loaded once for the whole batch and disposed in the outer Finally, after
        ' every worker has finished.
        Dim watermarkLogo As SkiaSharp.SKBitmap = Nothing
        If presetClone.WatermarkMode = WatermarkMode.LogoImage Then
            watermarkLogo = SkiaImageProcessor.TryLoadWatermarkLogo(presetClone.WatermarkLogoPath)
        End If

        ' Between 1 and 4 workers. For example, 8 logical processors give 4, and 2 give 2.
        Dim maxWorkers As Integer = Math.Max(1, Math.Min(Environment.ProcessorCount, 4))

        ' These totals are changed only through Interlocked by the workers, and are read back
        ' after WhenAll.
        Dim completedCount As Integer = 0
        Dim succeededCount As Integer = 0
        Dim failedCount As Integer = 0
        Dim cancelledCount As Integer = 0
        Dim totalInputBytes As Long = 0
        Dim totalOutputBytes As Long = 0
        ' Guards summary.ErrorMessages, which several workers can add to at once.
        Dim errorLogLock As New Object()

        Try
            ' Every job gets its own task at once, but each waits on this semaphore, so no more
            ' than maxWorkers process images at a time. The Using disposes it only after WhenAll
            ' has returned.
            Using gate As New SemaphoreSlim(maxWorkers, maxWorkers)

                Dim workerTasks As New List(Of Task)(jobs.Count)

                For Each job As PlannedBatchJob In jobs

                    ' Copies the loop variable so each lambda captures its own job.
                    Dim singleJob As PlannedBatchJob = job
                    workerTasks.Add(Task.Run(Async Function() As Task
                                                 ' Release must only follow a successful WaitAsync.
                                                 ' If the wait is cancelled, no permit was taken, and
                                                 ' releasing one would let too many workers run.
                                                 Dim permitAcquired As Boolean = False
                                                 ' These two values are updated just before the
                                                 ' write, so error messages name the source file for
                                                 ' read or convert failures and the output file for
                                                 ' write failures.
                                                 Dim targetPath As String = singleJob.SourcePath
                                                 Dim actionName As String = "画像の読み込み・変換"

                                                 Try
                                                     ' Cancelling while waiting throws
                                                     ' OperationCanceledException, so jobs that never
                                                     ' started are counted as cancelled, not failed.
                                                     Await gate.WaitAsync(ct).ConfigureAwait(False)
                                                     permitAcquired = True
                                                     ct.ThrowIfCancellationRequested()

                                                     Dim currentOutputDirectory As String = Path.GetDirectoryName(singleJob.OutputPath)
                                                     Dim directoryFailure As ErrorMessageHelper.FriendlyErrorInfo = Nothing
                                                     ' A job whose folder failed the earlier check is
                                                     ' marked failed without decoding the image. It
                                                     ' counts toward completed, so the progress total
                                                     ' still reaches its end.
                                                     If Not String.IsNullOrEmpty(currentOutputDirectory) AndAlso outputDirectoryErrors.TryGetValue(currentOutputDirectory, directoryFailure) Then
                                                         Interlocked.Increment(failedCount)
                                                         Dim directoryFailureCompleted As Integer = Interlocked.Increment(completedCount)

                                                         SyncLock errorLogLock
                                                             summary.ErrorMessages.Add($"{singleJob.FileName}: {directoryFailure.ShortLabel}")
                                                         End SyncLock

                                                         If progress IsNot Nothing Then
                                                             progress.Report(New BatchProgressInfo() With {
                                                                 .CompletedCount = directoryFailureCompleted,
                                                                 .TotalCount = jobs.Count,
                                                                 .CurrentFileName = singleJob.FileName,
                                                                 .ItemIndex = singleJob.ItemIndex,
                                                                 .Status = PhotoProcessStatus.Failed,
                                                                 .ErrorMessage = directoryFailure.ShortLabel
                                                             })
                                                         End If

                                                         Return
                                                     End If

                                                     ' Sends the current completed count without changing
                                                     ' it, so the UI can mark this item as in progress.
                                                     If progress IsNot Nothing Then
                                                         progress.Report(New BatchProgressInfo() With {
                                                             .CompletedCount = Volatile.Read(completedCount),
                                                             .TotalCount = jobs.Count,
                                                             .CurrentFileName = singleJob.FileName,
                                                             .ItemIndex = singleJob.ItemIndex,
                                                             .Status = PhotoProcessStatus.Processing
                                                         })
                                                     End If

                                                     ' Each worker gets its own copy of the shared logo
                                                     ' and disposes it in the Finally below.
                                                     Dim workerWatermarkLogo As SkiaSharp.SKBitmap = If(watermarkLogo IsNot Nothing, watermarkLogo.Copy(), Nothing)
                                                     Try
                                                         Using processed = SkiaImageProcessor.ProcessImage(singleJob.SourcePath, presetClone, False, workerWatermarkLogo)
                                                             ' A cancel after processing but before writing
                                                             ' leaves no output file for this item.
                                                             ct.ThrowIfCancellationRequested()

                                                             targetPath = singleJob.OutputPath
                                                             actionName = "ファイルの書き出し"
                                                             WriteAllBytesWithRetry(singleJob.OutputPath, processed.EncodedBytes, ct)

                                                             Dim outputBytes As Long = processed.EncodedBytes.Length
                                                             ' Input bytes are added only for items that succeed,
                                                             ' so the input and output totals cover the same
                                                             ' files.
                                                             Interlocked.Add(totalInputBytes, singleJob.OriginalBytes)
                                                             Interlocked.Add(totalOutputBytes, outputBytes)
                                                             Interlocked.Increment(succeededCount)

                                                             Dim completed As Integer = Interlocked.Increment(completedCount)

                                                             If progress IsNot Nothing Then
                                                                 progress.Report(New BatchProgressInfo() With {
                                                                     .CompletedCount = completed,
                                                                     .TotalCount = jobs.Count,
                                                                     .CurrentFileName = singleJob.FileName,
                                                                     .ItemIndex = singleJob.ItemIndex,
                                                                     .Status = PhotoProcessStatus.Succeeded,
                                                                     .OutputPath = singleJob.OutputPath,
                                                                     .OutputWidth = processed.OutputWidth,
                                                                     .OutputHeight = processed.OutputHeight,
                                                                     .OutputFileSizeBytes = outputBytes
                                                                 })
                                                             End If
                                                         End Using
                                                     Finally
                                                         If workerWatermarkLogo IsNot Nothing Then
                                                             workerWatermarkLogo.Dispose()
                                                         End If
                                                     End Try

                                                 Catch ex As OperationCanceledException
                                                     Interlocked.Increment(cancelledCount)

                                                     If progress IsNot Nothing Then
                                                         progress.Report(New BatchProgressInfo() With {
                                                             .CompletedCount = Volatile.Read(completedCount),
                                                             .TotalCount = jobs.Count,
                                                             .CurrentFileName = singleJob.FileName,
                                                             .ItemIndex = singleJob.ItemIndex,
                                                             .Status = PhotoProcessStatus.Cancelled
                                                         })
                                                     End If

                                                 Catch ex As Exception
                                                     ' Any other exception marks just this item as
                                                     ' failed. The batch continues, and the message is
                                                     ' worked out from the path and action current at the
                                                     ' time of failure.
                                                     Interlocked.Increment(failedCount)
                                                     Dim failedCompleted As Integer = Interlocked.Increment(completedCount)
                                                     Dim failure As ErrorMessageHelper.FriendlyErrorInfo = ErrorMessageHelper.Analyze(ex, targetPath, actionName)

                                                     SyncLock errorLogLock
                                                         summary.ErrorMessages.Add($"{singleJob.FileName}: {failure.ShortLabel}")
                                                     End SyncLock

                                                     If progress IsNot Nothing Then
                                                         progress.Report(New BatchProgressInfo() With {
                                                             .CompletedCount = failedCompleted,
                                                             .TotalCount = jobs.Count,
                                                             .CurrentFileName = singleJob.FileName,
                                                             .ItemIndex = singleJob.ItemIndex,
                                                             .Status = PhotoProcessStatus.Failed,
                                                             .ErrorMessage = failure.ShortLabel
                                                         })
                                                     End If
                                                 Finally
                                                     If permitAcquired Then
                                                         gate.Release()
                                                     End If
                                                 End Try
                                             End Function))
                Next

                ' Each worker catches its own exceptions, so this await normally completes even
                ' when items fail or are cancelled.
                Await Task.WhenAll(workerTasks).ConfigureAwait(False)
            End Using
        Finally
            If watermarkLogo IsNot Nothing Then
                watermarkLogo.Dispose()
            End If
            batchStopwatch.Stop()
        End Try

        summary.SucceededCount = succeededCount
        summary.FailedCount = failedCount
        summary.CancelledCount = cancelledCount
        ' True if the token was signalled at any point, even when every item had already finished,
        ' or if any job was counted as cancelled.
        summary.WasCancelled = ct.IsCancellationRequested OrElse cancelledCount > 0
        summary.TotalInputBytes = totalInputBytes
        summary.TotalOutputBytes = totalOutputBytes
        summary.Elapsed = batchStopwatch.Elapsed
        Return summary
    End Function

    ''' <summary>
    ''' Tries the write up to three times. It retries only on an IOException that ErrorMessageHelper
    ''' classes as file-in-use. Any other error, or a third in-use failure, whose filter is then
    ''' false, propagates to the worker's handler.
    ''' </summary>
    Private Shared Sub WriteAllBytesWithRetry(outputPath As String,
                                              data As Byte(),
                                              ct As CancellationToken)
        Const maxAttempts As Integer = 3

        For attempt As Integer = 1 To maxAttempts
            ct.ThrowIfCancellationRequested()

            Try
                File.WriteAllBytes(outputPath, data)
                Return

            Catch ex As IOException When attempt < maxAttempts AndAlso ErrorMessageHelper.IsFileInUseException(ex)
                ' Blocks the worker thread for 150 ms before the next attempt. Cancellation is
                ' checked again at the top of the loop.
                Thread.Sleep(150)

            End Try
        Next

        File.WriteAllBytes(outputPath, data)
    End Sub

End Class

End Namespace
