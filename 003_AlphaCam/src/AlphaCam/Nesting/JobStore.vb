Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' The job queue file, the customer record files and the import settings. A job is a dictionary
''' keyed by control Name. On disk each job is one key-separator-value line per entry (separator
''' GetString772), closed by one GetString28 line, the layout MainForm.SaveJobFile writes too.
''' </summary>
Public Class JobStore

    ''' <summary>
    ''' The folder of the customer record files, which MainForm.LoadFileList lists. A backup
    ''' restore deletes and re-extracts this folder.
    ''' </summary>
    Public Shared ReadOnly BackupName As String = IO.Path.Combine(AppState.DataFolder, StringTable.GetString807())

    ''' <summary>
    ''' Reads every job of the file in file order. A missing file gives an empty list, never
    ''' Nothing. Lines without the separator are skipped; the value keeps its spaces.
    ''' </summary>
    Public Shared Function LoadJobs(path As String) As List(Of Dictionary(Of String, String))
        Dim jobs As New List(Of Dictionary(Of String, String))
        ' One job per section, so list index i and ReadLogSections index i name the same job.
        For Each section As List(Of String) In LogReader.ReadSections(path)
            jobs.Add(ParsePairs(section))
        Next
        Return jobs
    End Function

    Public Shared Sub AppendJob(path As String, form As MainForm, values As Dictionary(Of String, String))
        If values Is Nothing Then Return
        RateJob(form, values)
        EnsureFolder(path)
        IO.File.AppendAllLines(path, JobLines(values))
    End Sub

    ''' <summary>
    ''' Replaces job index with values and rewrites the file. An index outside the file leaves it
    ''' unchanged.
    ''' </summary>
    Public Shared Sub UpdateJob(path As String, index As Integer, form As MainForm, values As Dictionary(Of String, String))
        If values Is Nothing Then Return
        Dim jobs As List(Of Dictionary(Of String, String)) = LoadJobs(path)
        If index < 0 OrElse index >= jobs.Count Then Return

        RateJob(form, values)
        jobs.Item(index) = values
        WriteJobs(path, jobs)
    End Sub

    Public Shared Sub RemoveJob(path As String, index As Integer)
        Dim jobs As List(Of Dictionary(Of String, String)) = LoadJobs(path)
        If index < 0 OrElse index >= jobs.Count Then Return

        jobs.RemoveAt(index)
        WriteJobs(path, jobs)
    End Sub

    Public Shared Sub ClearJobs(path As String)
        WriteJobs(path, New List(Of Dictionary(Of String, String)))
    End Sub

    ''' <summary>
    ''' Snapshot of the job inputs: every control tagged GetString1140, GetString1201, GetString1337
    ''' or GetString1181, by Name. Check boxes and radio buttons give True or False, other controls
    ''' their text, and the grids one entry per cell (see ReadGrid). GetString93 gets the model's
    ''' display name, the title the list, the drawing files and the export use.
    ''' </summary>
    Public Shared Function ReadFormValues(form As MainForm) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        If form Is Nothing Then Return values

        For Each control As Control In JobControls(form)
            If TypeOf control Is DataGridView Then
                ReadGrid(DirectCast(control, DataGridView), values)
            Else
                values(control.Name) = ReadControl(control)
            End If
        Next

        values(StringTable.GetString93()) = TitleNormalizer.ResolveName(form.ModelSelector.Text)
        Return values
    End Function

    ''' <summary>
    ''' Sets each job control whose Name is a key of job; keys without a control are ignored. The
    ''' model goes first, because changing it rebuilds the model's grid rows, and the grids go
    ''' last so their stored values land in the rebuilt rows.
    ''' </summary>
    Public Shared Sub ApplyJobToForm(form As MainForm, job As Dictionary(Of String, String))
        If form Is Nothing OrElse job Is Nothing Then Return

        Dim value As String = Nothing
        If job.TryGetValue(form.ModelSelector.Name, value) Then WriteControl(form.ModelSelector, value)

        Dim grids As New List(Of DataGridView)
        For Each control As Control In JobControls(form)
            If control Is form.ModelSelector Then Continue For

            If TypeOf control Is DataGridView Then
                grids.Add(DirectCast(control, DataGridView))
            ElseIf job.TryGetValue(control.Name, value) Then
                WriteControl(control, value)
            End If
        Next

        For Each grid As DataGridView In grids
            ApplyGrid(grid, job)
        Next
    End Sub

    ''' <summary>
    ''' Empties the job inputs for a new job. The model, the grids, the radio buttons and the
    ''' hidden per-model boxes (out of the tab order) keep their values.
    ''' </summary>
    Public Shared Sub ClearForm(form As MainForm)
        If form Is Nothing Then Return

        For Each control As Control In JobControls(form)
            If control Is form.ModelSelector OrElse TypeOf control Is DataGridView OrElse TypeOf control Is RadioButton Then Continue For
            If TypeOf control Is TextBox AndAlso Not control.TabStop Then Continue For

            If TypeOf control Is CheckBox Then
                DirectCast(control, CheckBox).Checked = False
            ElseIf TypeOf control Is ComboBox Then
                DirectCast(control, ComboBox).SelectedIndex = -1
                control.Text = StringTable.GetString8()
            ElseIf TypeOf control Is NumericUpDown Then
                Continue For
            Else
                control.Text = StringTable.GetString8()
            End If
        Next
    End Sub

    Public Shared Sub ApplyHandleType(form As MainForm, handleType As String)
        UpdateHandleFields(form, handleType)
    End Sub

    ''' <summary>
    ''' A blank handle type is cut as the GetString113 shape (ToolpathBuilder), so the selector is
    ''' filled with that shape rather than left empty. Any other type is kept as typed.
    ''' </summary>
    Public Shared Sub UpdateHandleFields(form As MainForm, handleType As String)
        If form Is Nothing OrElse Not String.IsNullOrWhiteSpace(handleType) Then Return

        ' Assigning only when different keeps the selector's change event from firing again.
        If form.HandleTypeSelector.Text <> StringTable.GetString113() Then form.HandleTypeSelector.Text = StringTable.GetString113()
    End Sub

    ''' <summary>
    ''' Appends the form's job to the customer's record file, with the save time (GetString96) and,
    ''' when the last run named its drawing, that name for the record's .ngc file (GetString82).
    ''' </summary>
    Public Shared Sub SaveCustomerList(form As MainForm, customerName As String)
        If form Is Nothing OrElse String.IsNullOrWhiteSpace(customerName) Then Return

        Dim record As Dictionary(Of String, String) = ReadFormValues(form)
        record(StringTable.GetString96()) = DateTime.Now.ToString()

        ' The record viewer's delete names the design by this key.
        record("technic_type_name") = record(StringTable.GetString93())
        Dim drawingName As String = TitleNormalizer.ToSafeFileName(AppState.Log.ToString())
        If Not String.IsNullOrWhiteSpace(drawingName) Then record(StringTable.GetString82()) = drawingName

        Dim filePath As String = CustomerFile(customerName)
        EnsureFolder(filePath)
        IO.File.AppendAllLines(filePath, JobLines(record))
    End Sub

    ''' <summary>
    ''' The customer's records in file order, or Nothing when the customer has no record file.
    ''' </summary>
    Public Shared Function LoadCustomerList(customerName As String) As List(Of Dictionary(Of String, String))
        If String.IsNullOrWhiteSpace(customerName) Then Return Nothing

        Dim filePath As String = CustomerFile(customerName)
        If Not IO.File.Exists(filePath) Then Return Nothing

        Return LoadJobs(filePath)
    End Function

    ''' <summary>
    ''' Stores the CSV panel in the settings file (AppState.ConfigFile) by control Name. Other
    ''' entries of the file are kept. The delimiter shown as GetString925 is stored as GetString926,
    ''' and a column box that is not a whole number is stored as 0, no column.
    ''' </summary>
    Public Shared Sub SaveImportSettings(form As MainForm)
        If form Is Nothing Then Return

        Dim settings As Dictionary(Of String, String) = ParsePairs(ReadLines(AppState.ConfigFile))
        Dim delimiter As String = form.CsvDelimiterTextBox.Text

        settings(form.CsvFolderTextBox.Name) = form.CsvFolderTextBox.Text.Trim()
        settings(form.CsvDelimiterTextBox.Name) = If(delimiter = StringTable.GetString925(), StringTable.GetString926(), delimiter)
        settings(form.CsvHeaderCheckBox.Name) = form.CsvHeaderCheckBox.Checked.ToString()
        settings(form.OrderWidthTextBox.Name) = ColumnNumber(form.OrderWidthTextBox.Text).ToString()
        settings(form.OrderLengthTextBox.Name) = ColumnNumber(form.OrderLengthTextBox.Text).ToString()
        settings(form.OrderQuantityTextBox.Name) = ColumnNumber(form.OrderQuantityTextBox.Text).ToString()
        settings(form.OrderModelNameTextBox.Name) = ColumnNumber(form.OrderModelNameTextBox.Text).ToString()

        WriteSettings(settings)
    End Sub

    ''' <summary>
    ''' Stores the Settings tab in the settings file, in the same way as the CSV panel: every
    ''' control tagged GetString1252, GetString1306 or GetString1186, by Name.
    ''' </summary>
    Public Shared Sub SaveSettings(form As MainForm)
        If form Is Nothing Then Return

        Dim settings As Dictionary(Of String, String) = ParsePairs(ReadLines(AppState.ConfigFile))
        For Each control As Control In TaggedControls(form, SettingTags())
            settings(control.Name) = ReadControl(control)
        Next
        WriteSettings(settings)
    End Sub

    ''' <summary>
    ''' Sets the Settings tab from the settings file. Controls without a stored value keep theirs,
    ''' and a list keeps its choice when it no longer offers the stored one.
    ''' </summary>
    Public Shared Sub ApplySettings(form As MainForm)
        If form Is Nothing Then Return

        Dim settings As Dictionary(Of String, String) = ParsePairs(ReadLines(AppState.ConfigFile))
        Dim value As String = Nothing
        For Each control As Control In TaggedControls(form, SettingTags())
            If Not settings.TryGetValue(control.Name, value) Then Continue For
            If TypeOf control Is ComboBox AndAlso DirectCast(control, ComboBox).FindStringExact(value) < 0 Then Continue For
            WriteControl(control, value)
        Next
    End Sub

    ''' <summary>
    ''' Loads the stored CSV settings into form.Document. Entries missing from the file keep the
    ''' current option values, or the defaults of a new CutOptimizer.
    ''' </summary>
    Public Shared Sub ApplyImportSettings(form As MainForm)
        If form Is Nothing Then Return

        Dim options As RowReader.CutOptimizer = If(form.Document, New RowReader.CutOptimizer())
        Dim settings As Dictionary(Of String, String) = ParsePairs(ReadLines(AppState.ConfigFile))
        Dim value As String = Nothing
        Dim flag As Boolean

        If settings.TryGetValue(form.CsvFolderTextBox.Name, value) Then options.Folder = value
        If settings.TryGetValue(form.CsvDelimiterTextBox.Name, value) AndAlso value.Length > 0 Then options.Delimiter = value
        If settings.TryGetValue(form.CsvHeaderCheckBox.Name, value) AndAlso Boolean.TryParse(value, flag) Then options.HasHeader = flag
        If settings.TryGetValue(form.OrderWidthTextBox.Name, value) Then options.WidthColumn = ColumnNumber(value)
        If settings.TryGetValue(form.OrderLengthTextBox.Name, value) Then options.LengthColumn = ColumnNumber(value)
        If settings.TryGetValue(form.OrderQuantityTextBox.Name, value) Then options.QuantityColumn = ColumnNumber(value)
        If settings.TryGetValue(form.OrderModelNameTextBox.Name, value) Then options.ModelColumn = ColumnNumber(value)

        form.Document = options
    End Sub

    ''' <summary>
    ''' The record file of a customer: the name as typed, with only the characters a file name
    ''' cannot hold replaced, and the extension of the GetString955 pattern that
    ''' MainForm.LoadFileList lists, so the list shows the name back as typed.
    ''' </summary>
    Friend Shared Function CustomerFile(customerName As String) As String
        Return IO.Path.Combine(BackupName, String.Join("_", customerName.Trim().Split(IO.Path.GetInvalidFileNameChars())) & IO.Path.GetExtension(StringTable.GetString955()))
    End Function

    ''' <summary>
    ''' Rewrites the whole file in the queue layout; an empty list leaves an empty file.
    ''' </summary>
    Friend Shared Sub WriteJobs(path As String, jobs As IEnumerable(Of Dictionary(Of String, String)))
        Dim lines As New List(Of String)
        For Each job As Dictionary(Of String, String) In jobs
            lines.AddRange(JobLines(job))
        Next

        EnsureFolder(path)
        IO.File.WriteAllLines(path, lines)
    End Sub

    Private Shared Sub WriteSettings(settings As Dictionary(Of String, String))
        EnsureFolder(AppState.ConfigFile)
        IO.File.WriteAllLines(AppState.ConfigFile, settings.Select(Function(pair) pair.Key & StringTable.GetString772() & pair.Value))
    End Sub

    Private Shared Function JobLines(job As Dictionary(Of String, String)) As List(Of String)
        Dim lines As New List(Of String)
        For Each pair As KeyValuePair(Of String, String) In job
            lines.Add(pair.Key & StringTable.GetString772() & pair.Value)
        Next
        lines.Add(StringTable.GetString28())
        Return lines
    End Function

    ''' <summary>
    ''' Splits each line at the first separator only, so values may contain it. Keys are trimmed,
    ''' values keep their spaces, and a later duplicate key overwrites an earlier one.
    ''' </summary>
    Private Shared Function ParsePairs(lines As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim pairs As New Dictionary(Of String, String)
        Dim separator As String = StringTable.GetString772()

        For Each line As String In lines
            Dim at As Integer = line.IndexOf(separator, StringComparison.Ordinal)
            If at <= 0 OrElse separator.Length = 0 Then Continue For
            pairs(line.Substring(0, at).Trim()) = line.Substring(at + separator.Length)
        Next

        Return pairs
    End Function

    Private Shared Function ReadLines(path As String) As String()
        If Not IO.File.Exists(path) Then Return New String() {}
        Return IO.File.ReadAllLines(path)
    End Function

    Private Shared Sub EnsureFolder(path As String)
        Dim folder As String = IO.Path.GetDirectoryName(path)
        If Not String.IsNullOrEmpty(folder) Then IO.Directory.CreateDirectory(folder)
    End Sub

    Private Shared Function ColumnNumber(text As String) As Integer
        Dim number As Integer
        If Integer.TryParse(If(text, StringTable.GetString8()).Trim(), number) Then Return number
        Return 0
    End Function

    ''' <summary>
    ''' Sets GetString916 as SaveJobFile does: GetString68 when the part counts as small on the
    ''' current small-part settings, GetString47 otherwise, with the same argument order.
    ''' </summary>
    Private Shared Sub RateJob(form As MainForm, values As Dictionary(Of String, String))
        If form Is Nothing Then Return

        Dim firstSize As Double = 0.0
        Dim secondSize As Double = 0.0
        Dim value As String = Nothing

        If values.TryGetValue(StringTable.GetString182(), value) Then firstSize = NumericText.ParseNumber(value)
        If values.TryGetValue(StringTable.GetString181(), value) Then secondSize = NumericText.ParseNumber(value)

        values(StringTable.GetString916()) = If(SheetPart.FromForm(form).Fits(secondSize, firstSize), StringTable.GetString68(), StringTable.GetString47())
    End Sub

    ''' <summary>
    ''' Every control under the form whose Tag marks it as a job input.
    ''' </summary>
    Private Shared Function JobControls(form As MainForm) As IEnumerable(Of Control)
        Return TaggedControls(form, {StringTable.GetString1140(), StringTable.GetString1201(), StringTable.GetString1337(), StringTable.GetString1181()})
    End Function

    Private Shared Function SettingTags() As String()
        Return {StringTable.GetString1252(), StringTable.GetString1306(), StringTable.GetString1186()}
    End Function

    ''' <summary>
    ''' Every named control under the form whose Tag is one of tags. Grids are returned but not
    ''' searched, since their children are only editing and overlay controls.
    ''' </summary>
    Private Shared Iterator Function TaggedControls(form As MainForm, tags() As String) As IEnumerable(Of Control)
        Dim pending As New Stack(Of Control)
        pending.Push(form)

        While pending.Count > 0
            For Each child As Control In pending.Pop().Controls
                Dim tag As String = TryCast(child.Tag, String)
                If Not String.IsNullOrEmpty(child.Name) AndAlso Not String.IsNullOrEmpty(tag) AndAlso tags.Contains(tag) Then Yield child
                If Not TypeOf child Is DataGridView Then pending.Push(child)
            Next
        End While
    End Function

    ''' <summary>
    ''' Check boxes and radio buttons give True or False, other controls their value as text.
    ''' </summary>
    Private Shared Function ReadControl(control As Control) As String
        If TypeOf control Is CheckBox Then Return DirectCast(control, CheckBox).Checked.ToString()
        If TypeOf control Is RadioButton Then Return DirectCast(control, RadioButton).Checked.ToString()
        If TypeOf control Is NumericUpDown Then Return DirectCast(control, NumericUpDown).Value.ToString()
        Return control.Text
    End Function

    Private Shared Sub WriteControl(control As Control, value As String)
        Dim flag As Boolean

        If TypeOf control Is CheckBox Then
            If Boolean.TryParse(value, flag) Then DirectCast(control, CheckBox).Checked = flag
        ElseIf TypeOf control Is RadioButton Then
            If Boolean.TryParse(value, flag) Then DirectCast(control, RadioButton).Checked = flag
        ElseIf TypeOf control Is NumericUpDown Then
            Dim number As Decimal
            Dim box As NumericUpDown = DirectCast(control, NumericUpDown)
            ' The value is clamped, because NumericUpDown throws outside Minimum..Maximum.
            If Decimal.TryParse(value, number) Then box.Value = Math.Min(box.Maximum, Math.Max(box.Minimum, number))
        ElseIf TypeOf control Is ComboBox Then
            Dim combo As ComboBox = DirectCast(control, ComboBox)
            Dim index As Integer = combo.FindStringExact(value)
            ' The index is cleared first: a Text that matches no item leaves the old index in place.
            If index >= 0 Then combo.SelectedIndex = index Else combo.SelectedIndex = -1 : combo.Text = value
        Else
            control.Text = value
        End If
    End Sub

    ''' <summary>
    ''' The parameter grid (GetString867) holds a key cell and a value cell per row; it is stored
    ''' as grid Name, GetString824, key → value. The tool grids are stored cell by cell as grid
    ''' Name, GetString824, row index, GetString824, column Name → value. The info row and rows
    ''' without a key are left out.
    ''' </summary>
    Private Shared Sub ReadGrid(grid As DataGridView, values As Dictionary(Of String, String))
        Dim prefix As String = grid.Name & StringTable.GetString824()

        For Each row As DataGridViewRow In grid.Rows
            If row.IsNewRow Then Continue For

            If grid.Name = StringTable.GetString867() Then
                If grid.ColumnCount < 2 Then Return
                Dim key As String = Convert.ToString(row.Cells(0).Value).Trim()
                If Not String.IsNullOrEmpty(key) Then values(prefix & key) = Convert.ToString(row.Cells(1).Value)
            Else
                For Each cell As DataGridViewCell In row.Cells
                    Dim column As DataGridViewColumn = grid.Columns(cell.ColumnIndex)
                    If String.IsNullOrEmpty(column.Name) OrElse TypeOf column Is DataGridViewButtonColumn Then Continue For
                    values(prefix & row.Index & StringTable.GetString824() & column.Name) = Convert.ToString(cell.Value)
                Next
            End If
        Next
    End Sub

    Private Shared Sub ApplyGrid(grid As DataGridView, job As Dictionary(Of String, String))
        Dim prefix As String = grid.Name & StringTable.GetString824()
        Dim separator As String = StringTable.GetString824()
        Dim value As String = Nothing

        If grid.Name = StringTable.GetString867() Then
            If grid.ColumnCount < 2 Then Return
            ' Only rows the current model shows are filled; stored keys without a row are ignored.
            For Each row As DataGridViewRow In grid.Rows
                If row.IsNewRow Then Continue For
                Dim key As String = Convert.ToString(row.Cells(0).Value).Trim()
                If Not String.IsNullOrEmpty(key) AndAlso job.TryGetValue(prefix & key, value) Then row.Cells(1).Value = value
            Next
            Return
        End If

        For Each pair As KeyValuePair(Of String, String) In job
            If Not pair.Key.StartsWith(prefix, StringComparison.Ordinal) Then Continue For

            Dim rest As String = pair.Key.Substring(prefix.Length)
            Dim at As Integer = rest.IndexOf(separator, StringComparison.Ordinal)
            Dim rowIndex As Integer
            If at <= 0 OrElse Not Integer.TryParse(rest.Substring(0, at), rowIndex) Then Continue For

            Dim columnName As String = rest.Substring(at + separator.Length)
            If rowIndex < 0 OrElse rowIndex >= grid.Rows.Count OrElse grid.Rows(rowIndex).IsNewRow OrElse Not grid.Columns.Contains(columnName) Then Continue For

            Dim cell As DataGridViewCell = grid.Rows(rowIndex).Cells(columnName)
            Dim flag As Boolean
            If TypeOf cell Is DataGridViewCheckBoxCell Then
                If Boolean.TryParse(pair.Value, flag) Then cell.Value = flag
            Else
                cell.Value = pair.Value
            End If
        Next
    End Sub
End Class
End Namespace
