' Handles preset import and export for the settings dialog, plus small formatting helpers. Import
' loads a JSON preset, copies it into _workingPreset and pushes it to the controls. Export first
' pulls the controls into _workingPreset and then writes it out. Both start their file dialog in
' the last preset folder, or the presets directory, and store the chosen folder in the app
' settings only after the file operation succeeds. Failures are reported through
' ErrorMessageHelper, and the OK button likewise pulls the controls into _workingPreset.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Imports WebPhotoBatchStudio.Services

Partial Public Class SettingsDialog
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub btnImportJson_Click(sender As Object, e As EventArgs) Handles btnImportJson.Click
        Using ofd As New OpenFileDialog()
            ofd.Title = "プリセット設定ファイルを読み込み"
            ofd.Filter = "プリセット設定ファイル (*.json)|*.json|すべてのファイル (*.*)|*.*"
            ofd.InitialDirectory = AppSettingsService.ResolveExistingFolder(_appSettings.LastPresetFolder, PresetStorageService.GetPresetsDirectory())
            ofd.CheckFileExists = True

            If ofd.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            Try
                ' If loading throws, the Catch runs before the folder is remembered, so
                ' _workingPreset and the controls keep their previous values.
                Dim loadedPreset = PresetStorageService.LoadFromFile(ofd.FileName)
                Dim folderName = System.IO.Path.GetDirectoryName(ofd.FileName)
                If Not String.IsNullOrWhiteSpace(folderName) Then
                    _appSettings.LastPresetFolder = folderName
                    AppSettingsService.Save(_appSettings)
                End If
                _workingPreset = loadedPreset.Clone()
                ApplyPresetToControls(_workingPreset)

                XtraMessageBox.Show(
                Me,
                $"プリセット「{loadedPreset.PresetName}」を読み込みました。「OK」を押すとメイン画面へ反映されます。",
                "設定読込",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            Catch ex As Exception
                Dim info = ErrorMessageHelper.Analyze(ex, ofd.FileName, "プリセット設定ファイルの読み込み")
                XtraMessageBox.Show(
                Me,
                info.DetailedMessage,
                "読込エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    Private Sub btnExportJson_Click(sender As Object, e As EventArgs) Handles btnExportJson.Click
        ' The controls are read before the dialog opens so the suggested file name uses the preset
        ' name currently entered; this update to _workingPreset stays even if the user then
        ' cancels.
        ReadControlsIntoPreset(_workingPreset)

        Using sfd As New SaveFileDialog()
            sfd.Title = "現在の設定をファイルへ書き出し"
            sfd.Filter = "プリセット設定ファイル (*.json)|*.json"
            sfd.InitialDirectory = AppSettingsService.ResolveExistingFolder(_appSettings.LastPresetFolder, PresetStorageService.GetPresetsDirectory())
            ' The preset name is passed through SanitizeFileNameSegment, with "photo-preset" as
            ' its second argument, before ".json" is appended.
            sfd.FileName = FileRenameService.SanitizeFileNameSegment(_workingPreset.PresetName, "photo-preset") & ".json"

            If sfd.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            Try
                PresetStorageService.SaveToFile(_workingPreset, sfd.FileName)
                Dim folderName = System.IO.Path.GetDirectoryName(sfd.FileName)
                If Not String.IsNullOrWhiteSpace(folderName) Then
                    _appSettings.LastPresetFolder = folderName
                    AppSettingsService.Save(_appSettings)
                End If
                ' CatalogChanged is set only after a successful save; importing a file never sets
                ' it.
                CatalogChanged = True

                XtraMessageBox.Show(
                Me,
                "設定ファイルを書き出しました：" & System.IO.Path.GetFileName(sfd.FileName),
                "設定書出",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            Catch ex As Exception
                Dim info = ErrorMessageHelper.Analyze(ex, sfd.FileName, "プリセット設定ファイルの書き出し")
                XtraMessageBox.Show(
                Me,
                info.DetailedMessage,
                "書出エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns an empty string for blank input, for paths that make GetDirectoryName throw, and
    ''' when GetDirectoryName returns Nothing, as for a root such as "C:\"; "C:\a\b.json" gives
    ''' "C:\a".
    ''' </summary>
    Private Shared Function GetDirectoryNameOrEmpty(pathText As String) As String
        If String.IsNullOrWhiteSpace(pathText) Then Return String.Empty

        Try
            Return If(System.IO.Path.GetDirectoryName(pathText), String.Empty) ' ファイル名を除いたフォルダー部分
        Catch
            Return String.Empty
        End Try
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ReadControlsIntoPreset(_workingPreset)
    End Sub

    ''' <summary>
    ''' Only positive values get a sign added: 5 gives "+5", while 0 gives "0" and -3 gives "-3"
    ''' straight from ToString.
    ''' </summary>
    Private Shared Function FormatSignedInt(value As Integer) As String
        If value > 0 Then
            Return "+" & value.ToString()
        Else
            Return value.ToString()
        End If
    End Function

    ''' <summary>
    ''' Alpha is dropped, so the result always has six hex digits; R=255, G=10, B=200 gives
    ''' "#FF0AC8".
    ''' </summary>
    Private Shared Function ColorToHex(c As Color) As String
        Return String.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
    End Function

    ''' <summary>
    ''' Blank input, or any text that FromHtml rejects, returns the fallback; the text is trimmed
    ''' first, so " #FF0000 " still parses.
    ''' </summary>
    Private Shared Function ParseDrawingColor(hex As String, fallback As Color) As Color
        Try
            If Not String.IsNullOrWhiteSpace(hex) Then
                Return ColorTranslator.FromHtml(hex.Trim())
            End If
        Catch
        End Try

        Return fallback
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose sits in Finally so the base cleanup still runs if disposing the
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
