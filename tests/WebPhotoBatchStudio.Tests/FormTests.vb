Imports System.Reflection

''' <summary>The program's windows, shown under Xvfb with a message loop.</summary>
Public Class FormTests

    ''' <summary>
    ''' One UI thread for every form test: Mono's Windows Forms posts async continuations to the
    ''' first thread that made a control, so all forms live on that thread.
    ''' </summary>
    Private Shared ReadOnly UiThreadControl As Control = StartUiThread()

    ''' <summary>
    ''' Starts the single UI thread and blocks until its control has a handle, so BeginInvoke on the
    ''' returned control can be used at once. The control is created and its handle forced inside
    ''' the thread, which makes that thread the owner. Application.Run with no form then keeps the
    ''' message loop alive for the rest of the run.
    ''' </summary>
    Private Shared Function StartUiThread() As Control
        Dim ready As New ManualResetEventSlim()
        Dim host As Control = Nothing
        Dim uiThread As New Thread(Sub()
                                       host = New Control()
                                       host.CreateControl()
                                       ready.Set()
                                       Application.Run()
                                   End Sub) With {.IsBackground = True}
        ' Windows Forms needs a single-threaded apartment on its UI thread.
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ' The host variable is read only after Set, so the assignment made on the UI thread is
        ' complete.
        ready.Wait()
        Return host
    End Function

    ''' <summary>Shows the form, runs the work once it is shown, closes it, and rethrows any failure.</summary>
    Private Shared Sub ShowAndRun(createForm As Func(Of Form), work As Func(Of Form, Task))
        ' Carries success or the first exception from the UI thread back to the waiting test
        ' thread.
        Dim finished As New TaskCompletionSource(Of Boolean)()
        ' Everything below runs on the UI thread; the calling test thread only waits on finished.
        UiThreadControl.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    Dim form = createForm()
                    ' Message boxes the work raises are answered by closing them.
                    Dim closer As New Windows.Forms.Timer() With {.Interval = 300}
                    ' Every 300 ms, closes any modal window except the form under test, so a
                    ' message box raised by the work cannot block the test.
                    AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form AndAlso f.Modal).ToList().ForEach(Sub(f) f.Close())
                    closer.Start()
                    ' The work starts on Shown, after the form and its controls are fully created.
                    ' Async Sub lets awaited work keep pumping messages on the same thread.
                    AddHandler form.Shown, Async Sub()
                                               Try
                                                   Await work(form)
                                                   ' The form is closed before the result is set, so
                                                   ' anything saved on close (for example the last
                                                   ' session) exists by the time the test asserts.
                                                   form.Close()
                                                   finished.SetResult(True)
                                               Catch ex As Exception
                                                   ' TrySet because only the first outcome counts.
                                                   finished.TrySetException(ex)
                                               Finally
                                                   closer.Dispose()
                                               End Try
                                           End Sub
                    form.Show()
                Catch ex As Exception
                    ' Catches failures in creating or showing the form, before Shown can fire.
                    finished.TrySetException(ex)
                End Try
            End Sub))
        ' A faulted task makes Wait throw, so a failure in the work surfaces in the test. A
        ' two-minute timeout fails the test instead of hanging it.
        Assert.True(finished.Task.Wait(TimeSpan.FromMinutes(2)), "the work on the window did not finish")
    End Sub

    Private Shared Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Task
        ' Invokes a non-public instance method by name and returns its Task for awaiting. A wrong
        ' name leaves GetMethod with Nothing and fails at Invoke. A method that does not return a
        ' Task fails the DirectCast.
        Return DirectCast(target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args), Task)
    End Function

    <Fact>
    Public Sub MainFormStartsWithPresetCatalogAndSavesSessionOnClose()
        Dim lastSession = Path.Combine(PresetStorageService.GetUserDataDirectory(), "_last_session.json")
        ' The session file is removed first, so its existence afterwards proves that closing the
        ' form wrote it.
        File.Delete(lastSession)
        Dim listed As Integer = 0
        Dim chosen As Object = Nothing

        ShowAndRun(Function() New MainForm(),
                   Function(form)
                       Dim main = DirectCast(form, MainForm)
                       ' Values are copied out inside the work because the form is closed and
                       ' unusable once ShowAndRun returns.
                       listed = main.repPresetCombo.Items.Count
                       chosen = main.beiPreset.EditValue
                       Return Task.CompletedTask
                   End Function)

        ' The preset combo must list exactly the catalog entries, and the initial selection must
        ' be a catalog entry rather than a plain preset.
        Assert.Equal(PresetStorageService.LoadCatalog().Count, listed)
        Assert.IsType(Of PresetStorageService.PresetCatalogEntry)(chosen)
        Assert.True(File.Exists(lastSession))
        Assert.True(File.Exists(AppSettingsService.ResolveSettingsFilePath()))
    End Sub

    <Fact>
    Public Sub SettingsDialogReturnsEditedPreset()
        Dim result As BatchPreset = Nothing

        ' Starts from quality 82, so reading 60 afterwards proves the edit came from the track bar
        ' and not the initial preset.
        ShowAndRun(Function() New SettingsDialog(New BatchPreset() With {.Quality = 82}, New AppUserSettings()),
                   Function(form)
                       Dim dialog = DirectCast(form, SettingsDialog)
                       dialog.trkQuality.Value = 60
                       ' The combo index is taken from the enum value, which relies on the combo
                       ' items being in enum order.
                       dialog.cboWatermarkMode.SelectedIndex = CInt(WatermarkMode.Text)
                       dialog.btnOk.PerformClick()
                       ' ResultPreset is read after OK is clicked, when the dialog has built it
                       ' from its controls.
                       result = dialog.ResultPreset
                       Return Task.CompletedTask
                   End Function)

        Assert.Equal(60, result.Quality)
        Assert.Equal(WatermarkMode.Text, result.WatermarkMode)
    End Sub

    <Fact>
    Public Sub SettingsDialogTakesNumberTypedIntoSpinBox()
        Dim result As BatchPreset = Nothing
        Dim sample As String = Nothing

        ShowAndRun(Function() New SettingsDialog(New BatchPreset() With {.RenameStartNumber = 1}, New AppUserSettings()),
                   Function(form)
                       Dim dialog = DirectCast(form, SettingsDialog)
                       ' Reaches the inner NumericUpDown and its text box to simulate typing, as a
                       ' user would, without the value being committed.
                       Dim spin = dialog.spnRenameStart.Controls.OfType(Of NumericUpDown)().Single()
                       spin.Controls.OfType(Of TextBox)().Single().Text = "7"
                       ' UpButton first takes up the typed "7" and then steps it, giving 8. The
                       ' test thus proves the typed text was parsed rather than ignored.
                       spin.UpButton()
                       ' The preview label must already reflect 8 with two digits, which gives
                       ' "-08.".
                       sample = dialog.lblRenameSample.Text
                       dialog.btnOk.PerformClick()
                       result = dialog.ResultPreset
                       Return Task.CompletedTask
                   End Function)

        Assert.Equal(8, result.RenameStartNumber)
        Assert.Contains("-08.", sample)
    End Sub

    <Fact>
    Public Sub RightClickOnSelectedRowKeepsMultiSelection()
        Dim folder = NewTempFolder()
        For Each name In {"a.jpg", "b.jpg", "c.jpg"}
            MakeImage(Path.Combine(folder, name), 60, 40)
        Next
        Dim keptAfterSelectedRow As Integer = 0
        Dim selectedAfterOtherRow As Integer = 0

        ShowAndRun(Function() New MainForm(),
                   Async Function(form)
                       Dim main = DirectCast(form, MainForm)
                       ' Queues the whole folder through the form's own private loader, so rows
                       ' appear as they do when a folder is added.
                       Await CallPrivate(form, "AddPathsToQueueAsync", New List(Of String) From {folder})
                       Dim table = main.gridQueue.Controls.OfType(Of DataGridView)().Single()
                       Dim rightClick = Sub(row As Integer)
                                            ' Clicks 5 pixels inside the first cell of the given
                                            ' row, so the hit test lands on that row.
                                            Dim cell = table.GetCellDisplayRectangle(0, row, False)
                                            Dim args As New MouseEventArgs(MouseButtons.Right, 1, cell.X + 5, cell.Y + 5, 0)
                                            For Each handler In {"OnMouseDown", "OnMouseUp"}
                                                ' Calls the grid's protected mouse handlers
                                                ' directly, which simulates the click without real
                                                ' input on the display.
                                                table.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {args})
                                            Next
                                        End Sub
                       main.viewQueue.SelectRow(0)
                       main.viewQueue.SelectRow(1)
                       ' Right-clicking row 1, which is already selected, must keep both selected
                       ' rows.
                       rightClick(1)
                       keptAfterSelectedRow = main.viewQueue.GetSelectedRows().Length
                       ' Right-clicking row 2, which is not selected, must replace the selection
                       ' with that row alone, so Single() must return 2.
                       rightClick(2)
                       selectedAfterOtherRow = main.viewQueue.GetSelectedRows().Single()
                   End Function)

        Assert.Equal(2, keptAfterSelectedRow)
        Assert.Equal(2, selectedAfterOtherRow)
    End Sub

    <Fact>
    Public Sub BatchFromTheFormGivesEachRowItsResult()
        Dim folder = NewTempFolder()
        MakeImage(Path.Combine(folder, "a.jpg"), 300, 200)
        ' A file with an image extension but text content gives one row that must fail while the
        ' other succeeds.
        File.WriteAllText(Path.Combine(folder, "b.jpg"), "not an image")
        Dim rows As New List(Of PhotoQueueItem)
        ' Starts at "-" so that a changed value proves a PropertyChanged notification for
        ' ReductionRateText reached the handler.
        Dim notifiedRate As String = "-"

        ShowAndRun(Function() New MainForm(),
                   Async Function(form)
                       Await CallPrivate(form, "AddPathsToQueueAsync", New List(Of String) From {folder})
                       Dim first = DirectCast(DirectCast(form, MainForm).viewQueue.GetRow(0), PhotoQueueItem)
                       AddHandler first.PropertyChanged, Sub(sender, e) If e.PropertyName = NameOf(PhotoQueueItem.ReductionRateText) Then notifiedRate = first.ReductionRateText
                       Await CallPrivate(form, "StartBatchExecutionAsync")
                       Dim view = DirectCast(form, MainForm).viewQueue
                       ' Rows are read back from the view after the batch, so the results seen are
                       ' what the grid holds.
                       rows.Add(DirectCast(view.GetRow(0), PhotoQueueItem))
                       rows.Add(DirectCast(view.GetRow(1), PhotoQueueItem))
                   End Function)

        Assert.Equal(PhotoProcessStatus.Succeeded, rows(0).Status)
        Assert.True(File.Exists(rows(0).OutputPath))
        Assert.Equal(New FileInfo(rows(0).OutputPath).Length, rows(0).OutputFileSizeBytes)
        ' The 300 px source keeps its width, so the default size limit did not scale it.
        Assert.Equal(300, rows(0).OutputWidth)
        Assert.Equal(rows(0).ReductionRateText, notifiedRate)
        Assert.NotEqual("-", notifiedRate)
        Assert.Equal(PhotoProcessStatus.Failed, rows(1).Status)
        Assert.False(String.IsNullOrEmpty(rows(1).ErrorMessage))
    End Sub

End Class
