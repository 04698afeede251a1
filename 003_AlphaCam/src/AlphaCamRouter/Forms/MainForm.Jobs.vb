' Manages a list of jobs kept as records of string key-value pairs in the file at
' AppState.TempFile, and the tools that fill, edit, import and run them. Handlers never cache the
' records: each one calls JobStore.LoadJobs again, and the rows in ListView1 are built in file
' order, so a selected row's Index is also the record's position for editing, opening and
' deleting. A batch run copies each record into the form controls with JobStore.ApplyJobToForm,
' reads those controls back, calls ProcessJob and finally ProjectExporter.ExportProject. While the
' run lasts, the CAM application object is hidden, undo is turned off and _isDirty is True. CSV
' import takes the same path in reverse: it puts each row into the form and then clicks AddButton.
Imports System.IO
Imports App.Strings
Imports AlphaCam.Nesting

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Saves the form as a new job only when ValidateAll succeeds. The values are read once,
    ''' appended to the temp file and then shown again through RefreshJobList, so the list always
    ''' mirrors the file.
    ''' </summary>
    Private Sub SaveSettingsClick(ByVal sender As Object, ByVal e As EventArgs)

        If ValidateAll() Then
            Dim values As Dictionary(Of String, String) = JobStore.ReadFormValues(Me)

            JobStore.AppendJob(AppState.TempFile, Me, values)
            RefreshJobList()

            LogQueue.WriteLogEntry(StringTable.GetString1042, StringTable.GetString1044 & ModelSelector.Text, False)

        End If
    End Sub

    ''' <summary>
    ''' Colours AddButton to flag an input problem. MarkTextBoxWarning uses the same colour, and
    ''' ResetFieldStyle or ClearFieldErrorOnLeave clears it.
    ''' </summary>
    Private Sub MarkTextBoxError(ByVal sender As Object, ByVal e As EventArgs)
        AddButton.BackColor = Color.DarkSalmon
    End Sub


    Private Sub ResetFieldStyle(ByVal sender As Object, ByVal e As EventArgs)
        AddButton.BackColor = System.Drawing.SystemColors.Control
        AddButton.ForeColor = Color.Black
    End Sub

    Private Sub MarkTextBoxWarning(ByVal sender As Object, ByVal e As EventArgs)
        AddButton.BackColor = Color.DarkSalmon
    End Sub

    ''' <summary>
    ''' Keeps the warning colour while AddButton has focus, so leaving a field by clicking the
    ''' button does not hide the state just before the click.
    ''' </summary>
    Private Sub ClearFieldErrorOnLeave(ByVal sender As Object, ByVal e As EventArgs)
        If Not AddButton.Focused Then
            AddButton.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Runs every stored job in order, but only if _processingView.PublishParts returns True. The
    ''' progress scope from BeginProgress stays open for the whole run and is disposed by Using,
    ''' even on an early Return.
    ''' </summary>
    Private Sub RunProcessingQueue(ByVal sender As Object, ByVal e As EventArgs)
        If _processingView.PublishParts() Then

            Using BeginProgress()
                ' A failure while clearing old data files is logged and shown but does not stop
                ' the run. Processing goes on with whatever files are still there.
                Try

                    Dim folder As String = AppState.DataFolder

                    If IO.Directory.Exists(folder) Then

                        For Each filePath In IO.Directory.GetFiles(folder, StringTable.GetString1045)
                            IO.File.Delete(filePath)
                        Next

                    End If
                Catch ex As Exception

                    LogQueue.WriteLogEntry(StringTable.GetString88, StringTable.GetString1046 & ex.Message, True)
                    MessageBox.Show(Messages.Format(Messages.Text40, New Object() {StringTable.CachedString617, ex.Message}), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Try
                ' _isDirty marks a run in progress. EnsureFolderOnLoad checks it so that no folder
                ' dialog opens in the middle of a batch.
                _isDirty = True
                ' The Finally block restores undo, visibility and _isDirty on every exit: normal
                ' end, the empty-list Return, or an exception from ProcessJob.
                Try
                _alphaCamApp.DisableUndo = True
                _alphaCamApp.Visible = False
                ' SelectedIds, Weights and Widths are cleared here and get one entry per job
                ' inside the loop, so entry k of each list belongs to job k+1. If a job throws,
                ' the lists stop at the last completed job.
                AppState.SelectedIds.Clear()

                AppState.Weights.Clear()
                AppState.Widths.Clear()

                Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

                If jobs.Count = 0 Then
                    LogQueue.WriteLogEntry(StringTable.GetString1047, StringTable.CachedString666, True)
                    LogQueue.WriteLogEntry(StringTable.GetString1047, StringTable.CachedString666, False)

                    MessageBox.Show(Messages.Text41, Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    _alphaCamApp.DisableUndo = False
                    _alphaCamApp.Visible = True
                    _isDirty = False
                    Return
                End If

                For i As Integer = 0 To jobs.Count - 1

                    Dim job As Dictionary(Of String, String) = jobs.Item(i)

                    ' Loads the job into the form controls. The lines below read CustomerSelector,
                    ' Description, PartLength, PartWidthTextBox and PartCount, so they see this
                    ' job's values rather than the previous one's.
                    JobStore.ApplyJobToForm(Me, job)

                    Dim value As String = Nothing

                    Dim jobId As Int32 = 0

                    ' The id is read from the GetString916 key first. If that key is missing or
                    ' not an integer, the GetString1048 key is tried. When both fail, TryParse
                    ' leaves jobId at 0, and 0 is still added.
                    If Not job.TryGetValue(StringTable.GetString916, value) OrElse Not Int32.TryParse(value, jobId) Then

                        If job.TryGetValue(StringTable.GetString1048, value) Then Int32.TryParse(value, jobId)

                    End If
                    AppState.SelectedIds.Add(jobId)

                    Dim jobName As String = StringTable.GetString8

                    ' The title key's value goes through TitleNormalizer.ExpandShortCode. Without
                    ' that key, jobName stays at the StringTable.GetString8 default.
                    If job.TryGetValue(StringTable.GetString94(), value) Then
                        jobName = TitleNormalizer.ExpandShortCode(value)
                    End If

                    ' AppState.Log is rebuilt as the 1-based job number, a separator and the
                    ' GetString93 value, for example "3" + separator + value for the third job. A
                    ' job without that key leaves the previous job's text in place.
                    If job.TryGetValue(StringTable.GetString93(), value) Then
                        AppState.Log.Clear()
                        AppState.Log.Append((i + 1).ToString)
                        AppState.Log.Append(StringTable.GetString279)
                        AppState.Log.Append(value)


                    End If

                    AppState.PlatePath = CustomerSelector.Text
                    AppState.ReportPath = Description.Text

                    LogQueue.WriteLogEntry(StringTable.GetString1049, String.Format(StringTable.GetString1050, i + 1, jobName, PartLength.Text, PartWidthTextBox.Text, PartCount.Text), False)

                    ProcessJob(jobName)

                    ' Val reads the leading numeric part of the text and gives 0 when there is
                    ' none, so a non-numeric length or width is recorded as 0 instead of throwing.
                    AppState.Weights.Add(Val(PartLength.Text))
                    AppState.Widths.Add(Val(PartWidthTextBox.Text))
                    ' Lets the UI process pending messages between jobs so the window keeps
                    ' repainting during a long batch.
                    Application.DoEvents()
                Next

                _alphaCamApp.DisableUndo = False
                _alphaCamApp.Visible = True

                ' Export runs once, after all jobs are processed. It is not reached when a job
                ' throws, because control jumps to Finally.
                ProjectExporter.ExportProject()
                LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1051 & jobs.Count, True)
                LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1051 & jobs.Count, False)

                _isDirty = False
                Finally
                    _alphaCamApp.DisableUndo = False
                    _alphaCamApp.Visible = True
                    _isDirty = False
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Public entry point that runs the same sequence as RunProcessingQueue without needing event
    ''' arguments: clear the data files, load the jobs, process each one, export, and restore the
    ''' application state in Finally.
    ''' </summary>
    Public Sub StartBatchProcessing()
        If _processingView.PublishParts() Then

            Using BeginProgress()
                Try

                    Dim folder As String = AppState.DataFolder

                    If IO.Directory.Exists(folder) Then

                        For Each filePath In IO.Directory.GetFiles(folder, StringTable.GetString1045)
                            IO.File.Delete(filePath)
                        Next

                    End If
                Catch ex As Exception

                    LogQueue.WriteLogEntry(StringTable.GetString88, StringTable.GetString1046 & ex.Message, True)
                    MessageBox.Show(Messages.Format(Messages.Text40, New Object() {StringTable.CachedString617, ex.Message}), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Try
                _isDirty = True
                Try
                _alphaCamApp.DisableUndo = True
                _alphaCamApp.Visible = False
                AppState.SelectedIds.Clear()

                AppState.Weights.Clear()
                AppState.Widths.Clear()

                Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

                If jobs.Count = 0 Then
                    LogQueue.WriteLogEntry(StringTable.GetString1047, StringTable.CachedString666, True)
                    LogQueue.WriteLogEntry(StringTable.GetString1047, StringTable.CachedString666, False)

                    MessageBox.Show(Messages.Text41, Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    _alphaCamApp.DisableUndo = False
                    _alphaCamApp.Visible = True
                    _isDirty = False
                    Return
                End If

                For i As Integer = 0 To jobs.Count - 1

                    Dim job As Dictionary(Of String, String) = jobs.Item(i)

                    JobStore.ApplyJobToForm(Me, job)

                    Dim value As String = Nothing

                    Dim jobId As Int32 = 0

                    If Not job.TryGetValue(StringTable.GetString916, value) OrElse Not Int32.TryParse(value, jobId) Then

                        If job.TryGetValue(StringTable.GetString1048, value) Then Int32.TryParse(value, jobId)

                    End If
                    AppState.SelectedIds.Add(jobId)

                    Dim jobName As String = StringTable.GetString8

                    If job.TryGetValue(StringTable.GetString94(), value) Then
                        jobName = TitleNormalizer.ExpandShortCode(value)
                    End If

                    If job.TryGetValue(StringTable.GetString93(), value) Then
                        AppState.Log.Clear()
                        AppState.Log.Append((i + 1).ToString)
                        AppState.Log.Append(StringTable.GetString279)
                        AppState.Log.Append(value)


                    End If

                    AppState.PlatePath = CustomerSelector.Text
                    AppState.ReportPath = Description.Text

                    LogQueue.WriteLogEntry(StringTable.GetString1049, String.Format(StringTable.GetString1050, i + 1, jobName, PartLength.Text, PartWidthTextBox.Text, PartCount.Text), False)

                    ProcessJob(jobName)

                    AppState.Weights.Add(Val(PartLength.Text))
                    AppState.Widths.Add(Val(PartWidthTextBox.Text))
                    Application.DoEvents()
                Next

                _alphaCamApp.DisableUndo = False
                _alphaCamApp.Visible = True

                ProjectExporter.ExportProject()
                LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1051 & jobs.Count, True)
                LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1051 & jobs.Count, False)

                _isDirty = False
                Finally
                    _alphaCamApp.DisableUndo = False
                    _alphaCamApp.Visible = True
                    _isDirty = False
                End Try
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds ListView1 from the temp file. Rows are added in file order, and the Edit, Open and
    ''' Delete handlers depend on that to map a row Index to a record.
    ''' </summary>
    Public Sub RefreshJobList()

        Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        Dim item As ListViewItem

        For i As Integer = 0 To jobs.Count - 1

            Dim job As Dictionary(Of String, String) = jobs.Item(i)

            Dim number As String = (i + 1).ToString
            ' The title falls back from the GetString93 key to the GetString94 key and then to the
            ' default. The GetString94 value is shown raw here, while processing expands it with
            ' ExpandShortCode.
            Dim title As String = If(job.ContainsKey(StringTable.GetString93), job.Item(StringTable.GetString93), If(job.ContainsKey(StringTable.GetString94()), job(StringTable.GetString94()), StringTable.GetString8))
            Dim quantity As String = If(job.ContainsKey(StringTable.GetString775), job.Item(StringTable.GetString775), StringTable.GetString8)
            Dim state As String = If(job.ContainsKey(StringTable.GetString916), job.Item(StringTable.GetString916), StringTable.GetString8)

            item = New ListViewItem(number)

            item.SubItems.Add(title)
            item.SubItems.Add(quantity)

            ' Rows whose GetString916 value equals GetString68 are drawn in brown. SaveJobFile
            ' writes that value when the sheet fits the job's sizes.
            If (state = StringTable.GetString68) Then item.ForeColor = Color.Brown

            ListView1.Items.Add(item)

        Next
        ListView1.EndUpdate()

    End Sub


    ''' <summary>
    ''' On a right-click, selects only the row under the cursor so the context menu acts on it. The
    ''' three menu items are enabled only when the click hit a row.
    ''' </summary>
    Private Sub OnListMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then

            ListView1.SelectedItems.Clear()
            Dim item As ListViewItem = ListView1.GetItemAt(e.X, e.Y)

            If Not item Is Nothing Then
                item.Selected = True
                EditMenuItem.Enabled = True
                DeleteMenuItem.Enabled = True
                ClearMenuItem.Enabled = True
            Else
                EditMenuItem.Enabled = False
                DeleteMenuItem.Enabled = False
                ClearMenuItem.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Puts the selected job into the form and enters edit mode. The file is reloaded and the index
    ''' checked, so a row that no longer matches a record shows a message instead of throwing.
    ''' </summary>
    Private Sub EditSelectedJob(ByVal sender As Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count = 0 Then Return

        Dim index As Integer = ListView1.SelectedItems.Item(0).Index


        Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

        If index < 0 OrElse index >= jobs.Count Then
            MessageBox.Show(Messages.Text42, Messages.Text01)
            Return
        End If

        Dim job As Dictionary(Of String, String) = jobs.Item(index)

        Dim jobName As String = If(job.ContainsKey(StringTable.GetString93), job(StringTable.GetString93), StringTable.GetString1052)
        LogQueue.WriteLogEntry(StringTable.GetString1053, String.Format(StringTable.GetString1054, jobName, index + 1), True)
        LogQueue.WriteLogEntry(StringTable.GetString1053, String.Format(StringTable.GetString1054, jobName, index + 1), False)

        JobStore.ApplyJobToForm(Me, job)
        ' _editIndex holds the record to overwrite in CommitJobEdit. The Add and Optimize buttons
        ' and the list are disabled so the index cannot move before the edit is committed.
        _editIndex = index
        SaveListButton.Visible = True
        AddButton.Enabled = False
        OptimizeButton.Enabled = False
        ListView1.Enabled = False
    End Sub

    Private Sub DeleteAllJobs(ByVal sender As Object, ByVal e As EventArgs)
        If MessageBox.Show(Messages.Text43, Messages.Text04, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            ' The count is taken from the list before the file is cleared, so the log shows how
            ' many rows were removed.
            Dim count As Integer = ListView1.Items.Count
            LogQueue.WriteLogEntry(StringTable.GetString1055, String.Format(StringTable.GetString1056, count), True)
            LogQueue.WriteLogEntry(StringTable.GetString1055, String.Format(StringTable.GetString1056, count), False)

            JobStore.ClearJobs(AppState.TempFile)
            RefreshJobList()
        End If

    End Sub

    Private Sub DeleteSelectedJob(ByVal sender As Object, ByVal e As EventArgs)
        If ListView1.SelectedItems.Count = 0 Then Return

        If MessageBox.Show(Messages.Text44, Messages.Text04, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return

        Dim index As Integer = ListView1.SelectedItems.Item(0).Index

        ' The lookup here only builds the log message, and any exception from it is ignored.
        ' Removal happens whether or not the name lookup succeeded.
        Try
            Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

            If index < jobs.Count Then

                Dim job As Dictionary(Of String, String) = jobs.Item(index)
                Dim jobName As String = If(job.ContainsKey(StringTable.GetString93), job.Item(StringTable.GetString93), StringTable.GetString1052)
                LogQueue.WriteLogEntry(StringTable.GetString1057, String.Format(StringTable.GetString1058, jobName, index + 1), False)

                LogQueue.WriteLogEntry(StringTable.GetString1057, String.Format(StringTable.GetString1058, jobName, index + 1), True)
            End If
        Catch ex As Exception

        End Try

        JobStore.RemoveJob(AppState.TempFile, index)
        RefreshJobList()
    End Sub

    ''' <summary>
    ''' A negative _editIndex means no edit is active. After a commit it is set back to -1 and the
    ''' controls locked by EditSelectedJob are enabled again.
    ''' </summary>
    Private Sub CommitJobEdit(ByVal sender As Object, ByVal e As EventArgs)

        If _editIndex < 0 Then Return

        Dim values As Dictionary(Of String, String) = JobStore.ReadFormValues(Me)
        JobStore.UpdateJob(AppState.TempFile, _editIndex, Me, values)

        _editIndex = -1

        RefreshJobList()

        SaveListButton.Visible = False
        AddButton.Enabled = True
        OptimizeButton.Enabled = True
        ListView1.Enabled = True
        LogQueue.WriteLogEntry(StringTable.GetString1059, StringTable.GetString1060, False)

    End Sub

    ''' <summary>
    ''' Loads the selected job into the form without entering edit mode. Any error while building
    ''' the log name is ignored, and the job is still applied.
    ''' </summary>
    Private Sub OpenSelectedJob(ByVal sender As Object, ByVal e As EventArgs)
        If ListView1.SelectedItems.Count = 0 Then Return

        Dim index As Integer = ListView1.SelectedItems.Item(0).Index

        Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

        If index >= 0 AndAlso index < jobs.Count Then

            Try
                Dim job As Dictionary(Of String, String) = jobs.Item(index)
                Dim jobName As String = If(job.ContainsKey(StringTable.GetString93), job.Item(StringTable.GetString93), StringTable.GetString81)
                LogQueue.WriteLogEntry(StringTable.GetString1061, StringTable.GetString1062 & jobName, False)
            Catch ex As Exception

            End Try

            JobStore.ApplyJobToForm(Me, jobs.Item(index))
        End If


    End Sub

    Private Sub ShowSourcePanel()
        SettingsPanel.Visible = True
        LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1063, False)

        ' The backup folder is requested only when the backup interval text is accepted by
        ' BackupManager.IsBackupIntervalValid.
        If (BackupManager.IsBackupIntervalValid(BackupFrequencyComboBox.Text)) Then PickFolderIfMissing()

    End Sub

    ''' <summary>
    ''' Returns True at once when a saved backup folder exists. Otherwise it asks for a folder and
    ''' saves it only if the dialog returns OK and the chosen path exists. Cancelling returns False
    ''' and saves nothing.
    ''' </summary>
    Private Function PickFolderIfMissing() As Boolean
        Dim folder As String = BackupManager.LoadBackupFolder()

        If Not String.IsNullOrEmpty(folder) AndAlso Directory.Exists(folder) Then Return True

        Using dialog As New FolderBrowserDialog

            dialog.Description = StringTable.GetString1064
            dialog.ShowNewFolderButton = True
            If dialog.ShowDialog() = DialogResult.OK AndAlso IO.Directory.Exists(dialog.SelectedPath) Then BackupManager.SaveBackupFolder(dialog.SelectedPath) : Return True
        End Using

        Return False

    End Function


    Private Sub EnsureFolderOnLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' IsHandleCreated stops a dialog from opening before the form's window exists, and
        ' _isDirty skips the prompt while a batch run is in progress.
        If Me.IsHandleCreated AndAlso Not _isDirty AndAlso BackupManager.IsBackupIntervalValid(BackupFrequencyComboBox.Text) Then PickFolderIfMissing()
    End Sub

    Private Sub OnTabSelectedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If MainTabs.SelectedTab Is SettingsTab Then

            ShowSourcePanel()
        ElseIf MainTabs.SelectedTab Is OptimizeTab Then
            ' Each time the Optimize tab is selected, _processingView is docked to fill the tab,
            ' hosted in it and reloaded, so it shows current data.
            _processingView.Dock = System.Windows.Forms.DockStyle.Fill
            OptimizeTab.Controls.Add(_processingView)

            _processingView.ReloadAll()

        ElseIf MainTabs.SelectedTab Is HelpTab Then

            HelpViewer.StartInitialization()
        End If
    End Sub

    ''' <summary>
    ''' Clears the form, applies the current handle type to it, and then switches to HomeTab.
    ''' </summary>
    Private Sub ShowSettingsTab(ByVal sender As Object, ByVal e As EventArgs)
        JobStore.ClearForm(Me)
        JobStore.ApplyHandleType(Me, HandleTypeSelector.Text)
        LogQueue.WriteLogEntry(StringTable.GetString242, StringTable.GetString1065, False)
        MainTabs.SelectedTab = HomeTab
    End Sub

    Private Sub EnableJobButtons(ByVal sender As Object, ByVal e As EventArgs)
        PlateLength.Enabled = True
        PlateWidth.Enabled = True
    End Sub


    ''' <summary>
    ''' Settings are saved first and SaveJobFile runs next. RefreshJobList comes last so the list
    ''' shows the states SaveJobFile just wrote.
    ''' </summary>
    Private Sub SaveAndRefreshJobs(ByVal sender As Object, ByVal e As EventArgs)
        JobStore.SaveSettings(Me)
        SaveJobFile()
        RefreshJobList()
    End Sub
    ''' <summary>
    ''' Rewrites every stored job with a state value based on whether the sheet built from the form
    ''' fits the job's two sizes. With no jobs it returns before writing, so the file is left
    ''' untouched.
    ''' </summary>
    Private Sub SaveJobFile()
        Dim sheet As SheetPart = SheetPart.FromForm(Me)
        Dim jobs As List(Of Dictionary(Of String, String)) = JobStore.LoadJobs(AppState.TempFile)

        If jobs.Count = 0 Then Return

        For Each job In jobs

            Dim firstSize As Double = 0.0
            Dim secondSize As Double = 0.0

            Dim value As String = Nothing

            ' A missing size key leaves that size at 0.0. The two values are passed to Fits in the
            ' order (GetString181 value, GetString182 value).
            If job.TryGetValue(StringTable.GetString182, value) Then firstSize = NumericText.ParseNumber(value)
            If job.TryGetValue(StringTable.GetString181, value) Then secondSize = NumericText.ParseNumber(value)

            job.Item(StringTable.GetString916) = If(sheet.Fits(secondSize, firstSize), StringTable.GetString68, StringTable.GetString47)

        Next

        ' Each job becomes one line per key, made of key + GetString772 + value, followed by a
        ' GetString28 line. The file is then replaced as a whole with all jobs in their original
        ' order.
        Dim lines As New List(Of String)

        For Each entry In jobs

            For Each pair In entry

                lines.Add(pair.Key & StringTable.GetString772 & pair.Value)

            Next

            lines.Add(StringTable.GetString28)

        Next

        IO.File.WriteAllLines(AppState.TempFile, lines)

    End Sub


    ''' <summary>
    ''' Runs a customer save inside the CAM application. A Nothing RouterApp stops here with an
    ''' error box. Otherwise _alphaCamApp is pointed at this instance for the other methods.
    ''' </summary>
    Private Sub RunInAlphaCam(ByVal sender As Object, ByVal e As EventArgs)

        Dim camApp As AlphaCAMRouter.App = AppState.RouterApp

        If camApp Is Nothing Then
            MessageBox.Show(StringTable.GetString1028, Messages.Text01, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        _alphaCamApp = camApp
        Using BeginProgress()
            Try
                camApp.DisableUndo = True
                camApp.Visible = False
                AppState.IsRunning = True

                ' PerformClick runs TestButton's Click handlers synchronously before the customer
                ' name is read.
                TestButton.PerformClick()

                Dim customerName As String = CustomerSelector.Text.Trim
                ' An empty customer name returns early. The Finally block below still clears
                ' IsRunning and restores undo and visibility.
                If String.IsNullOrWhiteSpace(customerName) Then
                    MessageBox.Show(Messages.Text45)
                    Return
                End If

                JobStore.SaveCustomerList(Me, customerName)
                LogQueue.WriteLogEntry(StringTable.GetString1066, StringTable.GetString1067 & customerName, True)

                CamUtilities.ShowBalloonTip(StringTable.CachedString557, customerName & StringTable.GetString1068, 5)
                LoadFileList()

            Finally

                ' Each restore step has its own empty Catch, so a failure in one of them cannot
                ' skip the other.
                AppState.IsRunning = False

                Try
                    camApp.DisableUndo = False
                Catch

                End Try

                Try
                    camApp.Visible = True
                Catch

                End Try
            End Try
        End Using


    End Sub

    ''' <summary>
    ''' Fills CustomerSelector with the names, without extension, of files matching the GetString955
    ''' pattern in the GetString807 folder under _appDirectory. If the folder is missing, the list
    ''' stays empty.
    ''' </summary>
    Private Sub LoadFileList()

        Dim folder As String = IO.Path.Combine(_appDirectory, StringTable.GetString807)

        CustomerSelector.Items.Clear()

        If Directory.Exists(folder) Then
            For Each filePath In Directory.GetFiles(folder, StringTable.GetString955)
                CustomerSelector.Items.Add(IO.Path.GetFileNameWithoutExtension(filePath))
            Next
        End If
    End Sub

    Private Sub ShowReport(ByVal sender As Object, ByVal e As EventArgs)

        Dim customerName As String = CustomerSelector.Text.Trim

        If String.IsNullOrWhiteSpace(customerName) Then
            MessageBox.Show(Messages.Text46, Messages.Text02)
            Return
        End If

        ' LoadCustomerList may return Nothing or an empty list. Both cases show a message instead
        ' of opening the viewer.
        Dim records As List(Of Dictionary(Of String, String)) = JobStore.LoadCustomerList(customerName)

        If records Is Nothing OrElse records.Count = 0 Then
            MessageBox.Show(Messages.Text47, Messages.Text03)
            Return
        End If

        LogQueue.WriteLogEntry(StringTable.GetString1069, String.Format(StringTable.GetString1070, customerName, records.Count), True)
        LogQueue.WriteLogEntry(StringTable.GetString1069, String.Format(StringTable.GetString1070, customerName, records.Count), False)

        ' The viewer is modal and is disposed by Using when it closes.
        Using viewer As New RecordViewerForm
            viewer.LoadRecords(records, customerName)
            viewer.ShowDialog()
        End Using

    End Sub


    Private Sub LoadSettingsIntoForm(ByVal sender As Object, ByVal e As EventArgs)
        ' _importOptions is created on first use, so the panel can open before any import settings
        ' exist.
        If _importOptions Is Nothing Then _importOptions = New RowReader.CutOptimizer
        CsvFolderTextBox.Text = _importOptions.Folder
        ' A stored delimiter equal to GetString926 is shown as GetString925. Any other delimiter
        ' is shown as it is.
        CsvDelimiterTextBox.Text = If(_importOptions.Delimiter = StringTable.GetString926, StringTable.GetString925, _importOptions.Delimiter)

        CsvHeaderCheckBox.Checked = _importOptions.HasHeader
        OrderWidthTextBox.Text = _importOptions.WidthColumn.ToString()
        OrderLengthTextBox.Text = _importOptions.LengthColumn.ToString()
        OrderQuantityTextBox.Text = _importOptions.QuantityColumn.ToString()
        OrderModelNameTextBox.Text = _importOptions.ModelColumn.ToString

        CsvSettingsPanel.Visible = True
        CsvSettingsPanel.BringToFront()

    End Sub

    Private Sub BrowseFolder(ByVal sender As Object, ByVal e As EventArgs)

        Using dialog As New FolderBrowserDialog()
            ' The dialog starts at the current folder only when that text names an existing
            ' directory.
            If IO.Directory.Exists(CsvFolderTextBox.Text) Then dialog.SelectedPath = CsvFolderTextBox.Text
            If dialog.ShowDialog(Me) = DialogResult.OK Then

                CsvFolderTextBox.Text = dialog.SelectedPath
            End If

        End Using

    End Sub

    Private Sub SaveSettingsFromForm(ByVal sender As Object, ByVal e As EventArgs)
        If _importOptions Is Nothing Then _importOptions = New RowReader.CutOptimizer
        JobStore.SaveImportSettings(Me)
        JobStore.ApplyImportSettings(Me)

        CsvSettingsPanel.Visible = False

        LoadCsvFileList()
        ' SelectedIndex is set to -1 after the file list is reloaded, so no file is chosen and no
        ' import starts until the user picks one.
        CsvFilesComboBox.SelectedIndex = -1
    End Sub

    Private Sub HideSettingsPanel(ByVal sender As Object, ByVal e As EventArgs)
        CsvSettingsPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the GetString8 default when no import folder is set or no file name is selected. The
    ''' caller then finds no existing file and does nothing.
    ''' </summary>
    Private Function GetSelectedFilePath() As String
        If _importOptions Is Nothing OrElse String.IsNullOrWhiteSpace(_importOptions.Folder) Then Return StringTable.GetString8

        Dim fileName As String = TryCast(CsvFilesComboBox.SelectedItem, String)

        If String.IsNullOrWhiteSpace(fileName) Then Return StringTable.GetString8

        Return IO.Path.Combine(_importOptions.Folder, fileName)

    End Function

    ''' <summary>
    ''' _importing blocks re-entry while rows are added. AddButton.PerformClick and DoEvents can
    ''' raise selection events that would call this method again. Finally clears the flag on every
    ''' exit, including the early Return.
    ''' </summary>
    Private Sub ImportSelectedFile()
        If _importing Then Return

        _importing = True

        Dim fileName As String = StringTable.GetString8
        Dim importedCount As Integer = 0

        Dim errors As New List(Of String)

        Try

            Dim filePath As String = GetSelectedFilePath()
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Return

            fileName = IO.Path.GetFileName(filePath)
            Dim lineNumber As Integer = 0

            ' lineNumber is the 1-based position among the rows returned by ReadRows, and it is
            ' the number used in the error messages.
            For Each row As String() In RowReader.ReadRows(filePath, _importOptions)
                lineNumber += 1

                Dim widthText As String = RowReader.GetColumn(row, _importOptions.WidthColumn)
                Dim lengthText As String = RowReader.GetColumn(row, _importOptions.LengthColumn)
                Dim quantityText As String = RowReader.GetColumn(row, _importOptions.QuantityColumn)
                Dim modelName As String = RowReader.GetColumn(row, _importOptions.ModelColumn)

                ' A model is looked up only when ModelColumn is above 0. A row with a blank model
                ' name, or a model that loads as Nothing or empty, is skipped and reported.
                If _importOptions.ModelColumn > 0 Then


                    If String.IsNullOrWhiteSpace(modelName) Then

                        errors.Add(String.Format(StringTable.GetString1071, lineNumber))
                        Continue For

                    Else
                        Dim model As Dictionary(Of String, String) = RowReader.LoadModel(modelName)

                        If model Is Nothing OrElse model.Count = 0 Then
                            errors.Add(String.Format(StringTable.GetString1072, lineNumber, modelName))
                            Continue For
                        End If

                        ' The model's values go into the form first, so the row's width, length
                        ' and quantity set below override them.
                        JobStore.ApplyJobToForm(Me, model)

                    End If

                End If


                ' A blank width or length leaves the form's current value, which comes from the
                ' model or from the previous row. A blank quantity falls back to GetString68.
                If Not String.IsNullOrWhiteSpace(widthText) Then PartWidthTextBox.Text = widthText
                If Not String.IsNullOrWhiteSpace(lengthText) Then PartLength.Text = lengthText
                If Not String.IsNullOrWhiteSpace(quantityText) Then
                    PartCount.Text = quantityText
                Else
                    PartCount.Text = StringTable.GetString68
                End If

                ' Adds the row by running AddButton's Click handlers on the values just placed in
                ' the form. importedCount counts the clicks, not confirmed additions.
                AddButton.PerformClick()
                importedCount += 1
                ' And 31 keeps the low five bits, so the result is 0 only when the count is a
                ' multiple of 32. At 32, 64, 96 and so on, the UI gets a chance to process
                ' messages.
                If (importedCount And 31) = 0 Then Application.DoEvents()
            Next


            LogQueue.WriteLogEntry(StringTable.GetString1073, String.Format(StringTable.GetString1074, fileName, importedCount), True)

            If errors.Count > 0 Then
                ' Skipped rows are listed together in one warning, joined by CachedString617,
                ' after all rows are handled.
                MessageBox.Show(StringTable.GetString1075 & String.Join(StringTable.CachedString617, errors), Messages.Text08, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            LogQueue.WriteLogEntry(StringTable.GetString88, StringTable.GetString1076 & fileName & StringTable.GetString1077 & ex.Message, True)
        Finally
            _importing = False
        End Try


    End Sub


    Private Sub OnFileSelected(ByVal sender As Object, ByVal e As EventArgs)
        ' The Focused check means only a selection made by the user starts an import. Setting
        ' SelectedIndex in code, as SaveSettingsFromForm does, does not start one.
        If CsvFilesComboBox.Focused AndAlso CsvFilesComboBox.SelectedIndex >= 0 Then ImportSelectedFile()
    End Sub


    Private Sub RefreshFolderFromText(ByVal sender As Object, ByVal e As EventArgs)

        Dim handleType As String = HandleTypeSelector.Text

        JobStore.UpdateHandleFields(Me, handleType)

    End Sub

    ''' <summary>
    ''' The six small-part spacing and ramp controls are enabled only while SmallPartCheckBox is
    ''' checked.
    ''' </summary>
    Private Sub UpdateOptionControls(ByVal sender As Object, ByVal e As EventArgs)
        ExtraSpacingLabel.Enabled = SmallPartCheckBox.Checked
        RampLengthLabel.Enabled = SmallPartCheckBox.Checked
        RampWidthLabel.Enabled = SmallPartCheckBox.Checked
        RampLengthTextBox.Enabled = SmallPartCheckBox.Checked
        RampWidthTextBox.Enabled = SmallPartCheckBox.Checked
        SmallSpacingTextBox.Enabled = SmallPartCheckBox.Checked
    End Sub

End Class
End Namespace
