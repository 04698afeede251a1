Imports AlphaCam.Nesting
Imports App.Strings

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Never created, so NestingService's Nothing check gives its default glue thickness.
    ''' </summary>
    Friend GlueComboBox As ComboBox

    ''' <summary>
    ''' Nesting depth of the open progress scopes; the busy state lasts while it is above zero.
    ''' </summary>
    Private _progressDepth As Integer

    ''' <summary>
    ''' Nothing here may touch a CAM module: their module fields capture My.Forms.MainForm, which
    ''' is still being built, and AppState.RouterApp, which StartAlphaCam sets only in Load.
    ''' </summary>
    Public Sub New()
        ' The customer folder (JobStore.BackupName) and the job files lie under the data folder.
        _appDirectory = AppState.DataFolder
        IO.Directory.CreateDirectory(_appDirectory)
        InitializeComponent()
        _editIndex = -1
        _importOptions = New RowReader.CutOptimizer
        _processingView = New CutPlanPanel
        ' Tab and Enter walk the part fields, then the plate, hinge and handle boxes.
        _currentPanel = New FormFocusNavigator(Me)
        _currentPanel.DefineGroup(HomeTab.Name, PartWidthTextBox, PartLength, PartCount, PartSide, PartTop, PartBottom, AddButton)
        _currentPanel.DefineGroupFromContainer(GroupBox1.Name, GroupBox1)
        _currentPanel.DefineGroupFromContainer(BottomGroup.Name, BottomGroup)
        _currentPanel.DefineGroupFromContainer(HandleGroup.Name, HandleGroup)
        WireEvents()
    End Sub

    ''' <summary>
    ''' Wired after InitializeComponent, so no handler runs while the designer is still setting
    ''' control values.
    ''' </summary>
    Private Sub WireEvents()
        AddHandler AddButton.Click, AddressOf SaveSettingsClick
        For Each field As TextBox In New TextBox() {PartWidthTextBox, PartLength, PartCount}
            AddHandler field.TextChanged, AddressOf MarkTextBoxError
            AddHandler field.Enter, AddressOf MarkTextBoxWarning
            AddHandler field.Leave, AddressOf ClearFieldErrorOnLeave
        Next
        AddHandler AddButton.Leave, AddressOf ResetFieldStyle
        AddHandler OptimizeButton.Click, AddressOf RunProcessingQueue
        AddHandler TestButton.Click, AddressOf RunCurrentJob
        AddHandler ListView1.MouseDown, AddressOf OnListMouseDown
        AddHandler ListView1.DoubleClick, AddressOf OpenSelectedJob
        AddHandler EditMenuItem.Click, AddressOf EditSelectedJob
        AddHandler DeleteMenuItem.Click, AddressOf DeleteSelectedJob
        AddHandler ClearMenuItem.Click, AddressOf DeleteAllJobs
        AddHandler SaveListButton.Click, AddressOf CommitJobEdit
        AddHandler GroupBox1.DoubleClick, AddressOf EnableJobButtons
        AddHandler SaveSettingsButton.Click, AddressOf SaveAndRefreshJobs
        AddHandler SaveCustomerButton.Click, AddressOf RunInAlphaCam
        AddHandler CustomerOpenButton.Click, AddressOf ShowReport
        CustomerSelector.ContextMenuStrip = CustomerContextMenu
        AddHandler DeleteCustomerItem.Click, AddressOf DeleteSelectedCustomer
        AddHandler ClearCustomerItem.Click, AddressOf ShowSettingsTab
        AddHandler MainTabs.SelectedIndexChanged, AddressOf OnTabSelectedChanged
        AddHandler CsvSettingsButton.Click, AddressOf LoadSettingsIntoForm
        AddHandler CsvBrowseButton.Click, AddressOf BrowseFolder
        AddHandler CsvSaveButton.Click, AddressOf SaveSettingsFromForm
        AddHandler CsvCloseButton.Click, AddressOf HideSettingsPanel
        AddHandler CsvFilesComboBox.SelectedIndexChanged, AddressOf OnFileSelected
        ' The selector has no items, so its type is typed: the text change is the type change.
        AddHandler HandleTypeSelector.TextChanged, AddressOf RefreshFolderFromText
        ' The handle fields show while the handle is on, the hinge fields while the bottom face is.
        AddHandler HandleEnabled.CheckedChanged, Sub() HandleGroup.Visible = HandleEnabled.Checked
        AddHandler BottomSurface.CheckedChanged, Sub() BottomGroup.Visible = BottomSurface.Checked
        AddHandler SmallPartCheckBox.CheckedChanged, AddressOf UpdateOptionControls
        AddHandler ModelSelector.TextChanged, AddressOf OnModelChanged
        AddHandler WaveCheck.CheckedChanged, AddressOf OnSourceChanged

        AddHandler ParameterGrid.CellFormatting, AddressOf SetCellToolTip
        AddHandler ParameterGrid.Scroll, AddressOf OnGridScrolled
        AddHandler ParameterGrid.SizeChanged, AddressOf OnLayoutChanged
        AddHandler ParameterGrid.Paint, AddressOf OnGridPainted
        AddHandler ParameterGrid.RowsAdded, AddressOf OnRowsAdded
        AddHandler ParameterGrid.RowsRemoved, AddressOf OnRowsRemoved
        AddHandler ParameterGrid.CellClick, AddressOf OnCellClick
        AddHandler ParameterGrid.DataError, AddressOf HandleSecondaryGridDataError

        AddHandler TeamSettingsGrid.DataError, AddressOf HandleGridDataError
        AddHandler TeamSettingsGrid.CellValueChanged, AddressOf HandleCheckboxCellClick
        AddHandler TeamSettingsGrid.CellPainting, AddressOf PaintDisabledCells
        AddHandler TeamSettingsGrid.CurrentCellDirtyStateChanged, AddressOf CommitGridEdit
        AddHandler TeamSettingsGrid.CellBeginEdit, AddressOf CancelEditOfDisabledRow
        AddHandler TeamSettingsGrid.CellClick, AddressOf OpenComboOnClick
        AddHandler TeamSettingsGrid.CellContentClick, AddressOf UncheckOtherRows
        AddHandler TeamSettingsGrid.MouseDown, AddressOf RecordDragStart
        AddHandler TeamSettingsGrid.MouseMove, AddressOf StartRowDrag
        AddHandler TeamSettingsGrid.DragOver, AddressOf AllowRowDragMove
        AddHandler TeamSettingsGrid.DragDrop, AddressOf DropRow
        AddHandler TeamSettingsGrid.SortCompare, AddressOf CompareSortValues
        AddHandler TeamSettingsGrid.KeyDown, AddressOf MoveToNextCheckedRow

        AddHandler SizingGrid.CurrentCellDirtyStateChanged, AddressOf CommitSecondaryGridEdit
        AddHandler SizingGrid.CellValueChanged, AddressOf ToggleRowReadOnly
        AddHandler SizingGrid.CellPainting, AddressOf PaintDisabledCell
        AddHandler SizingGrid.CellClick, AddressOf OpenComboDropDown
        AddHandler SizingGrid.DataError, AddressOf SuppressGridDataError

        AddHandler RestoreButton.Click, AddressOf OnLaunchClicked
        AddHandler LogButton.Click, AddressOf ShowLogWindow
        AddHandler RefreshTimer.Tick, AddressOf OnMonitorTick
    End Sub

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The CAM application comes first: every CAM module reads AppState.RouterApp once, on
        ' first use.
        StartAlphaCam()
        ' The grids are built before the tool lists, because building clears the columns that
        ' LoadFileLists fills.
        BuildMainGrid()
        BuildSecondaryGrid()
        LoadFileLists()
        ' The stored settings go in once the tool lists are filled, before anything reads them.
        ' A stored backup frequency asks for no folder here: Shown asks once.
        JobStore.ApplySettings(Me)
        AddHandler BackupFrequencyComboBox.SelectedIndexChanged, AddressOf EnsureFolderOnLoad
        UpdateOptionControls(Me, EventArgs.Empty)
        CreateButtons()
        ToggleButtonColumn(False)
        If ModelSelector.Items.Count = 0 Then ModelSelector.Items.AddRange(TitleNormalizer.GetAliases())
        ' The model shown at start gets its rows as a model chosen later does.
        OnModelChanged(Me, EventArgs.Empty)
        LoadFileList()
        JobStore.ApplyImportSettings(Me)
        LoadCsvFileList()
        RefreshJobList()
        StartMonitorTimer()
    End Sub

    ''' <summary>
    ''' Runs once the window is on screen, so the backup folder prompt and the update question
    ''' appear over it.
    ''' </summary>
    Private Sub OnFormShown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        _currentPanel.StartNavigation(HomeTab.Name)
        EnsureFolderOnLoad(Me, EventArgs.Empty)
        ' The customer folder, which OnLaunchClicked restores from these zips.
        BackupManager.RunScheduledBackup(JobStore.BackupName, BackupFrequencyComboBox.Text)
        UpdateManager.CheckForUpdates()
    End Sub

    ''' <summary>
    ''' Tab is a dialog key and never reaches the form's KeyDown, so the group navigation takes it
    ''' here; inside a grid the keys stay with the grid.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim current As Control = ActiveControl
        While current IsNot Nothing AndAlso Not TypeOf current Is DataGridView
            current = current.Parent
        End While
        If current Is Nothing AndAlso _currentPanel.ProcessNavigationKey(keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Runs the job now on the form in the CAM application, through the same dispatch as the batch.
    ''' </summary>
    Private Sub RunCurrentJob(ByVal sender As Object, ByVal e As EventArgs)
        If Not ValidateAll() Then Return
        ' Named as the batch names a job's drawing, from the job's title, without a batch number.
        AppState.Log.Clear().Append(TitleNormalizer.ResolveName(ModelSelector.Text))
        Using BeginProgress()
            ProcessJob(TitleNormalizer.ExpandShortCode(ModelSelector.Text))
        End Using
    End Sub

    Private Sub OnModelChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the model whose rows depend on the wave option offers it.
        WaveCheck.Visible = TitleNormalizer.ExpandShortCode(ModelSelector.Text) = StringTable.GetString286()
        ' The grid takes the rows of the model chosen.
        ReloadGridRows()
        RefreshForSelection()
    End Sub

    ''' <summary>
    ''' Deletes the selected customer's record file, the one LoadFileList shows by name.
    ''' </summary>
    Private Sub DeleteSelectedCustomer(ByVal sender As Object, ByVal e As EventArgs)
        Dim customerName As String = CustomerSelector.Text.Trim
        If String.IsNullOrWhiteSpace(customerName) Then
            MessageBox.Show(Messages.Text46, Messages.Text02)
            Return
        End If
        If MessageBox.Show(Messages.Format(Messages.Text71, customerName), Messages.Text06, MessageBoxButtons.YesNo, MessageBoxIcon.Error) <> DialogResult.Yes Then Return

        Dim filePath As String = JobStore.CustomerFile(customerName)
        If IO.File.Exists(filePath) Then IO.File.Delete(filePath)
        LogQueue.WriteLogEntry(StringTable.GetString91(), String.Format(StringTable.GetString90(), customerName), True)
        CustomerSelector.Text = StringTable.GetString8
        LoadFileList()
    End Sub

    ''' <summary>
    ''' One routine per model key, matched by the layers UpdateComboColumns offers each key.
    ''' Keys with the same layers are told apart by what the routine builds: the wave border is
    ''' GetString288, the grid of pockets in a frame GetString296, the diamond lattice (the
    ''' row/column check of ValidateAll names GetString304) GetString304; the full-length cut
    ''' lines GetString290, the frame lines GetString292.
    ''' </summary>
    Public Sub ProcessJob(ByVal jobName As String)
        Select Case jobName
            Case StringTable.GetString284() : PocketCutter.CutAll()
            Case StringTable.GetString286() : CutPathGenerator.GenerateAll()
            Case StringTable.GetString288() : CamJobBuilder.RunJob()
            Case StringTable.GetString290() : PathRunner.RunPathGeneration()
            Case StringTable.GetString292() : FrameRouter.RunFrameJob()
            Case StringTable.GetString294() : DetailedPathRunner.RunPathGeneration()
            Case StringTable.GetString296() : PanelRouter.RouteGridPaths()
            Case StringTable.GetString298() : Global.AlphaCam.Nesting.PocketCutter.RunPocketing()
            Case StringTable.GetString300() : PocketGenerator.GeneratePockets()
            Case StringTable.GetString302() : ToolpathGenerator.GenerateToolpaths()
            Case StringTable.GetString304() : PocketingModule.RunPocketing()
            Case StringTable.GetString306() : ToolpathBuilder2.GenerateAllToolpaths()
        End Select
    End Sub

    Private Function BeginProgress() As IDisposable
        Return New ProgressScope(Me)
    End Function

    ''' <summary>
    ''' The start action of ProgressScope; scopes nest, and only the outermost one changes the
    ''' cursor.
    ''' </summary>
    Private Sub StartProgress()
        _progressDepth += 1
        If _progressDepth = 1 Then UseWaitCursor = True
    End Sub

    Private Sub EndProgress()
        If _progressDepth > 0 Then _progressDepth -= 1
        If _progressDepth = 0 Then UseWaitCursor = False
    End Sub

    Private Function IsBusy() As Boolean
        Return _progressDepth > 0 OrElse AppState.IsRunning
    End Function

    ''' <summary>
    ''' Lists the file names of the import folder; GetSelectedFilePath joins them back to it.
    ''' </summary>
    Private Sub LoadCsvFileList()
        CsvFilesComboBox.Items.Clear()
        ' A name left in the box would be picked again when the list opens, and imported.
        CsvFilesComboBox.Text = StringTable.GetString8()
        If _importOptions Is Nothing OrElse String.IsNullOrWhiteSpace(_importOptions.Folder) OrElse Not IO.Directory.Exists(_importOptions.Folder) Then Return
        For Each filePath In IO.Directory.GetFiles(_importOptions.Folder)
            CsvFilesComboBox.Items.Add(IO.Path.GetFileName(filePath))
        Next
    End Sub

    ''' <summary>
    ''' Read-only rows (the section header and the info row) hold no value to validate.
    ''' </summary>
    Private Function IsRowDisabled(ByVal row As DataGridViewRow) As Boolean
        Return row.ReadOnly OrElse IsInfoRow(row)
    End Function

    Private Function IsInfoRow(ByVal row As DataGridViewRow) As Boolean
        Return row IsNot Nothing AndAlso StringTable.GetString826().Equals(row.Tag)
    End Function

    ' The hidden boxes of the selected model (AddFieldControls), with the same defaults.
    Public Property SourceFilePath As String
        Get
            Return GetFieldValue(StringTable.GetString892(), StringTable.GetString8())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString892(), value, StringTable.GetString8())
        End Set
    End Property

    Public Property ScaleFlag As String
        Get
            Return GetFieldValue(StringTable.GetString893(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString893(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property ScaleOffset As String
        Get
            Return GetFieldValue(StringTable.GetString894(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString894(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property XAxisFlag As String
        Get
            Return GetFieldValue(StringTable.GetString895(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString895(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property YAxisFlag As String
        Get
            Return GetFieldValue(StringTable.GetString896(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString896(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property AngleValue As String
        Get
            Return GetFieldValue(StringTable.GetString897(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString897(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property PositionX As String
        Get
            Return GetFieldValue(StringTable.GetString898(), StringTable.GetString54())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString898(), value, StringTable.GetString54())
        End Set
    End Property

    Public Property PositionY As String
        Get
            Return GetFieldValue(StringTable.GetString899(), StringTable.GetString57())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString899(), value, StringTable.GetString57())
        End Set
    End Property

    Public Property XOffset As String
        Get
            Return GetFieldValue(StringTable.GetString900(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString900(), value, StringTable.GetString47())
        End Set
    End Property

    Public Property YOffset As String
        Get
            Return GetFieldValue(StringTable.GetString901(), StringTable.GetString47())
        End Get
        Set(ByVal value As String)
            SetFieldValue(StringTable.GetString901(), value, StringTable.GetString47())
        End Set
    End Property

End Class
End Namespace
