Imports System.Reflection
Imports System.Threading
Imports App.Strings
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

''' <summary>
''' The Optimize tab and its plate editor, backup and restore, the log viewer, the help view and
''' the keyboard group navigation, run on the started program.
''' </summary>
Public Class OptimizeAndToolsTests
    Private Shared ReadOnly Form As MainForm = ProgramHost.Form
    Private Shared _opening As IAsyncResult

    Private Shared Function Plate(name As String, width As Double, height As Double) As Board
        Return New Board With {.Name = name, .Width = width, .Height = height}
    End Function

    ''' <summary>Selects the Optimize tab afresh, so it reloads its plates, and gives its panel.</summary>
    Private Shared Function ShowOptimizeTab() As CutPlanPanel
        Return ProgramHost.OnUi(Function()
                                    Form.MainTabs.SelectedTab = Form.HomeTab
                                    Form.MainTabs.SelectedTab = Form.OptimizeTab
                                    Return Form.OptimizeTab.Controls.OfType(Of CutPlanPanel)().Single()
                                End Function)
    End Function

    ''' <summary>
    ''' Starts an action that opens a modal window and gives that window once it is open, or
    ''' Nothing when none opens within the wait.
    ''' </summary>
    Private Shared Function OpenModal(open As Action, isIt As Func(Of Form, Boolean), Optional waitMs As Integer = 10000) As Form
        _opening = Form.BeginInvoke(open)
        For waited = 0 To waitMs Step 100
            Dim found = ProgramHost.OnUi(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(isIt))
            If found IsNot Nothing Then Return found
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>The window of a common dialog (folder or file) of the given kind.</summary>
    Private Shared Function DialogOf(Of T As CommonDialog)(window As Form) As T
        Dim owner = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(owner.DeclaringType.IsInstanceOfType(window), TryCast(owner.GetValue(window), T), Nothing)
    End Function

    ''' <summary>Clicks a button of the Settings tab, which acts only while the tab is shown.</summary>
    Private Shared Function ClickOnSettingsTab(button As Button) As Action
        Return Sub()
                   Form.MainTabs.SelectedTab = Form.SettingsTab
                   button.PerformClick()
               End Sub
    End Function

    ''' <summary>Chooses a path in an open common dialog and confirms it.</summary>
    Private Shared Sub Choose(Of T As CommonDialog)(window As Form, pick As Action(Of T))
        CloseModal(Sub()
                       pick(DialogOf(Of T)(window))
                       window.DialogResult = DialogResult.OK
                   End Sub)
    End Sub

    ''' <summary>Closes the open modal window and waits until the action that opened it is done.</summary>
    Private Shared Sub CloseModal(close As Action)
        ProgramHost.OnUi(close)
        Form.EndInvoke(_opening)
    End Sub

    Private Shared Sub MakeBackup(file As String, written As DateTime)
        IO.File.WriteAllText(file, "")
        IO.File.SetCreationTime(file, written)
        IO.File.SetLastWriteTime(file, written)
    End Sub

    ''' <summary>No plates file, and the Optimize tab's list read again, for the tests after.</summary>
    Private Shared Sub RemovePlates()
        IO.File.Delete(IO.Path.Combine(AppState.DataFolder, StringTable.GetString184()))
        ProgramHost.OnUi(Sub() Form.OptimizeTab.Controls.OfType(Of CutPlanPanel)().Single().ReloadAll())
    End Sub

    <Fact>
    Public Sub OptimizeTabPublishesThePickedPlatesAsSheets()
        BoardRepository.SaveBoards({Plate("A", 2100, 2800), Plate("B", 1830, 3660)})
        Try
            Dim grid = ShowOptimizeTab().Controls.OfType(Of DataGridView)().Single()
            Dim published = ProgramHost.OnUi(Function()
                                                  grid.Rows(0).Cells(4).Value = "3"
                                                  grid.Rows(1).Cells(4).Value = "x"
                                                  Return Form.OptimizeTab.Controls.OfType(Of CutPlanPanel)().Single().PublishParts()
                                              End Function)
            Assert.True(published)
            ' A count that is no number counts as 0, "as many as needed".
            Assert.Equal({"A 2100 2800 3", "B 1830 3660 0"}, AppState.Sheets.Select(Function(s) $"{s.Code} {s.Width} {s.Height} {s.Count}"))

            ' With none picked nothing is published and the user is told.
            published = ProgramHost.OnUi(Function()
                                             For Each row As DataGridViewRow In grid.Rows
                                                 row.Cells(0).Value = False
                                             Next
                                             Return Form.OptimizeTab.Controls.OfType(Of CutPlanPanel)().Single().PublishParts()
                                         End Function)
            Assert.False(published)
            Assert.Empty(AppState.Sheets)
            Assert.Contains(Messages.Text32, ProgramHost.Messages)
        Finally
            RemovePlates()
        End Try
    End Sub

    <Fact>
    Public Sub PlateEditorSavesDragsAndDeletesPlatesThatTheOptimizeTabThenLists()
        BoardRepository.SaveBoards({Plate("A", 2100, 2800)})
        Try
            Dim panel = ShowOptimizeTab()
            Dim editor = CType(OpenModal(Sub() panel.Controls.OfType(Of Button)().Single().PerformClick(), Function(f) TypeOf f Is PlateLayoutForm), PlateLayoutForm)

            ' The editor opens as New leaves it, with no name, which Save refuses.
            ProgramHost.OnUi(Sub() editor._btnKaydet.PerformClick())
            Assert.Contains(StringTable.GetString240(), ProgramHost.Messages)

            ProgramHost.OnUi(Sub()
                                 editor._txtAd.Text = "B"
                                 editor._chkKucukParca.Checked = True
                                 ' A narrower plate pulls the region in: 1470 wide at 315 becomes 1000 at 0.
                                 editor._numEn.Value = 1000
                             End Sub)
            Assert.Equal({1000D, 0D}, ProgramHost.OnUi(Function() {editor._numBolgeEn.Value, editor._numBolgeX.Value}))

            ' Dragging the region far to the right and down stops it at the plate's edges.
            ProgramHost.OnUi(Sub()
                                 editor._numEn.Value = 2100
                                 Dim preview = editor._onizleme.Controls.OfType(Of LayoutPreview)().Single()
                                 preview.Refresh()
                                 Dim region = CType(GetType(LayoutPreview).GetField("partRect", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(preview), Drawing.RectangleF)
                                 Dim mouse = Sub(name As String, x As Single, y As Single) GetType(LayoutPreview).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(preview, {New MouseEventArgs(MouseButtons.Left, 1, CInt(x), CInt(y), 0)})
                                 mouse("OnMouseDown", region.X + 2, region.Y + 2)
                                 mouse("OnMouseMove", region.X + 5000, region.Y + 5000)
                                 editor._btnKaydet.PerformClick()
                             End Sub)
            Dim saved = BoardRepository.FindBoard("B")
            Assert.Equal({2100.0, 1000.0, 1100.0, 0.0}, {saved.Width, saved.ItemWidth, saved.X, saved.Y})
            Assert.True(saved.IsPlaced)

            ProgramHost.Answers.Enqueue(DialogResult.Yes)
            ProgramHost.OnUi(Sub()
                                 editor._lstPlakalar.SelectedIndex = 0
                                 editor._btnSil.PerformClick()
                             End Sub)
            Assert.Equal({"B"}, BoardRepository.LoadBoards().Select(Function(b) b.Name))

            ' Closing the editor reloads the tab's list from the file.
            CloseModal(Sub() editor._btnKapat.PerformClick())
            Dim names = ProgramHost.OnUi(Function() panel.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToList())
            Assert.Equal({"B"}, names)

            ' A plates file that can't be read is not overwritten by a save.
            Dim stored = IO.Path.Combine(AppState.DataFolder, StringTable.GetString184())
            IO.File.WriteAllText(stored, "[")
            ' Opened once the load's error has been answered; Save is then off.
            Dim answered = Function(f As Form) TypeOf f Is PlateLayoutForm AndAlso Not CType(f, PlateLayoutForm)._btnKaydet.Enabled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(box) box.GetType().Name = "MessageBoxForm")
            editor = CType(OpenModal(Sub() panel.Controls.OfType(Of Button)().Single().PerformClick(), answered), PlateLayoutForm)
            ProgramHost.OnUi(Sub()
                                 editor._txtAd.Text = "C"
                                 editor._btnKaydet.PerformClick()
                             End Sub)
            CloseModal(Sub() editor._btnKapat.PerformClick())
            Assert.Equal("[", IO.File.ReadAllText(stored))
        Finally
            RemovePlates()
        End Try
    End Sub

    <Fact>
    Public Sub LogButtonShowsTheEntriesTheProgramWroteNewestLast()
        Dim entry = Guid.NewGuid().ToString("N")
        LogQueue.WriteLogEntry(StringTable.GetString242(), entry, True)
        Dim viewer = OpenModal(ClickOnSettingsTab(Form.LogButton), Function(f) TypeOf f Is LogForm)
        Dim shown = ProgramHost.OnUi(Function() viewer.Controls.OfType(Of TextBox)().Single().Text)
        CloseModal(Sub() viewer.Close())
        Assert.EndsWith(StringTable.GetString242() & ControlChars.Tab & entry, shown.TrimEnd())
    End Sub

    <Fact>
    Public Sub BackupFolderIsAskedForOnlyWhenTheIntervalNeedsOneAndNoneIsStored()
        Dim stored = BackupManager.LoadBackupFolder()
        Dim chosen = ProgramHost.NewFolder()
        Dim isFolderDialog = Function(f As Form) DialogOf(Of FolderBrowserDialog)(f) IsNot Nothing
        Dim combo = Form.BackupFrequencyComboBox
        BackupManager.SaveBackupFolder(IO.Path.Combine(chosen, "missing"))
        Try
            ' Off (GetString1275) needs no folder.
            Assert.Null(OpenModal(Sub() combo.SelectedIndex = combo.Items.IndexOf(StringTable.GetString1275()), isFolderDialog, 1500))
            Choose(Of FolderBrowserDialog)(OpenModal(Sub() combo.SelectedIndex = combo.Items.IndexOf(StringTable.GetString1030()), isFolderDialog), Sub(d) d.SelectedPath = chosen)
            Assert.Equal(chosen, BackupManager.LoadBackupFolder())
            ' A stored folder that exists is not asked for again.
            Assert.Null(OpenModal(Sub() combo.SelectedIndex = combo.Items.IndexOf(StringTable.GetString31()), isFolderDialog, 1500))
        Finally
            BackupManager.SaveBackupFolder(stored)
            ProgramHost.OnUi(Sub() combo.SelectedIndex = -1)
        End Try
    End Sub

    <Fact>
    Public Sub ScheduledBackupZipsTheFolderOncePerIntervalAndKeepsTheTenNewest()
        Dim stored = BackupManager.LoadBackupFolder()
        Dim backups = ProgramHost.NewFolder(), source = ProgramHost.NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(source, "a.txt"), "1")
        Dim zipOf = Function(year As Integer) IO.Path.Combine(backups, StringTable.CachedString413() & New DateTime(year, 1, 1).ToString(StringTable.CachedString412()) & StringTable.CachedString414())
        Dim zips = Function() IO.Directory.GetFiles(backups, StringTable.CachedString415()).OrderBy(Function(f) f).ToList()
        BackupManager.SaveBackupFolder(backups)
        Try
            ' The newest backup is a day old: neither a weekly backup nor "off" writes one.
            MakeBackup(zipOf(2020), DateTime.Now.AddHours(-25))
            BackupManager.RunScheduledBackup(source, StringTable.GetString1030())
            BackupManager.RunScheduledBackup(source, StringTable.GetString1275())
            Assert.Single(zips())

            ' A daily one is due; with ten older backups the two oldest go.
            For older = 2000 To 2009
                MakeBackup(zipOf(older), New DateTime(older, 1, 1))
            Next
            BackupManager.RunScheduledBackup(source, StringTable.GetString31())
            Dim kept = zips()
            Assert.Equal(10, kept.Count)
            Assert.Equal(zipOf(2002), kept(0))
            Using zip = IO.Compression.ZipFile.OpenRead(kept.Last())
                Assert.Equal("a.txt", zip.Entries.Single().FullName)
            End Using
        Finally
            BackupManager.SaveBackupFolder(stored)
        End Try
    End Sub

    <Fact>
    Public Sub RestoreReplacesTheCustomerFolderWithTheChosenBackup()
        Dim customer = "Yedek " & Guid.NewGuid().ToString("N")
        Dim record = JobStore.CustomerFile(customer)
        IO.Directory.CreateDirectory(JobStore.BackupName)
        IO.File.WriteAllText(record, "")
        Dim zip = IO.Path.Combine(ProgramHost.NewFolder(), StringTable.CachedString413() & StringTable.CachedString414())
        IO.Compression.ZipFile.CreateFromDirectory(JobStore.BackupName, zip)
        IO.File.Delete(record)
        Dim stray = IO.Path.Combine(JobStore.BackupName, "stray.txt")
        IO.File.WriteAllText(stray, "")

        ' The file is typed into the dialog's name box and opened, as a user does.
        Dim restore = Sub(chosen As String)
                          Dim dialog = OpenModal(ClickOnSettingsTab(Form.RestoreButton), Function(f) DialogOf(Of OpenFileDialog)(f) IsNot Nothing)
                          CloseModal(Sub()
                                         Dim part = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(DialogOf(Of OpenFileDialog)(dialog))
                                         CType(part("fileNameComboBox"), ComboBox).Text = chosen
                                         CType(part("openSaveButton"), Button).PerformClick()
                                     End Sub)
                      End Sub
        ' A backup that can't be read leaves the folder as it was.
        Dim broken = IO.Path.Combine(ProgramHost.NewFolder(), StringTable.CachedString413() & StringTable.CachedString414())
        MakeBackup(broken, DateTime.Now)
        restore(broken)
        Assert.DoesNotContain(Messages.Text24, ProgramHost.Messages)
        Assert.True(IO.File.Exists(stray))
        restore(zip)

        Assert.Contains(Messages.Text24, ProgramHost.Messages)
        Assert.True(IO.File.Exists(record))
        Assert.False(IO.File.Exists(stray))
        ' The customer list is read again from the restored folder.
        Assert.Contains(customer, ProgramHost.OnUi(Function() Form.CustomerSelector.Items.Cast(Of String)().ToList()))
        IO.File.Delete(record)
    End Sub

    <Fact>
    Public Sub HelpTabStartsTheLoopbackListenerOverTheHelpFolder()
        ' The help folder ships beside the program with its start page.
        Dim shipped = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, StringTable.CachedString708())
        Assert.True(IO.File.Exists(IO.Path.Combine(shipped, StringTable.CachedString709())))
        Try
            ' While another listener holds the port, the visit keeps no listener of its own; the
            ' next visit after it is gone starts one.
            Dim holder As New Net.HttpListener()
            holder.Prefixes.Add(StringTable.CachedString707() & 12345 & StringTable.CachedString397())
            holder.Start()
            ProgramHost.OnUi(Sub() Form.MainTabs.SelectedTab = Form.HelpTab)
            ProgramHost.OnUi(Sub() Form.MainTabs.SelectedTab = Form.HomeTab)
            holder.Close()
            ProgramHost.OnUi(Sub() Form.MainTabs.SelectedTab = Form.HelpTab)
            ' The listener serves the folder beside the running executable; here that is the test
            ' host, which has none, so the start page is not found.
            Dim request = Net.WebRequest.Create(StringTable.CachedString707() & 12345 & StringTable.GetString1392())
            request.Timeout = 5000
            Dim missing = Assert.Throws(Of Net.WebException)(Function() request.GetResponse())
            Assert.Equal(Net.HttpStatusCode.NotFound, CType(missing.Response, Net.HttpWebResponse).StatusCode)
        Finally
            ProgramHost.OnUi(Sub() Form.MainTabs.SelectedTab = Form.HomeTab)
        End Try
    End Sub


    <Fact>
    Public Sub TabWalksTheFieldGroupAndLeavesGridsAlone()
        Dim pressTab = Function(key As Keys) CBool(ProgramHost.CallForm("ProcessCmdKey", New Message(), key))
        ProgramHost.OnUi(Sub()
                             Form.MainTabs.SelectedTab = Form.HomeTab
                             Form.PartWidthTextBox.Select()
                         End Sub)
        Assert.True(pressTab(Keys.Tab))
        Assert.Same(Form.PartLength, ProgramHost.OnUi(Function() Form.ActiveControl))
        Assert.True(pressTab(Keys.Tab Or Keys.Shift))
        Assert.Same(Form.PartWidthTextBox, ProgramHost.OnUi(Function() Form.ActiveControl))
        ' From the last field of the group Tab wraps to the first.
        ProgramHost.OnUi(Sub() Form.AddButton.Select())
        Assert.True(pressTab(Keys.Tab))
        Assert.Same(Form.PartWidthTextBox, ProgramHost.OnUi(Function() Form.ActiveControl))

        ProgramHost.OnUi(Sub() Form.TeamSettingsGrid.Select())
        Assert.False(pressTab(Keys.Tab))
        Assert.Same(Form.TeamSettingsGrid, ProgramHost.OnUi(Function() Form.ActiveControl))
    End Sub
End Class
