' Lays out and maintains the main form's parameter grid. It loads the rows for the selected model,
' keeps an info row at the end of the grid, places a text box and three buttons over that row, and
' holds per-model settings in hidden text boxes. The ModelSelector value, passed through
' TitleNormalizer.ExpandShortCode and checked against GetKnownKeys, drives nearly every step: an
' unknown value hides the overlay and leaves the combo lists untouched. CreateButtons must run
' before the overlay methods do anything, because they return early while the controls are
' Nothing. A file chosen through either browse path flows into UpdateComboColumns, which rebuilds
' the choice lists of TeamSettingsGrid from fixed options plus the file's page names.
Imports System.IO
Imports AlphaCam.Nesting
Imports App.Strings

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Adds or removes the button column named by GetString1130, then re-applies the column
    ''' settings whatever happened. The first column is made read-only and both value columns fill
    ''' the leftover width. Each is found by name when present, otherwise by position 0 or 1, so
    ''' grids built without those names still get the layout. The position fallbacks check
    ''' Columns.Count first, so an empty grid is left alone.
    ''' </summary>
    Private Sub ToggleButtonColumn(ByVal showButton As Boolean)
        Dim hasColumn As Boolean = ParameterGrid.Columns.Contains(StringTable.GetString1130())
        If showButton AndAlso Not hasColumn Then
            ' UseColumnTextForButtonValue is False, so each button shows its own cell value rather
            ' than the column Text.
            Dim buttonColumn As DataGridViewButtonColumn = New DataGridViewButtonColumn() With {.Name = StringTable.GetString1130(), .HeaderText = StringTable.GetString8(), .Text = StringTable.GetString8(), .Width = 45, .UseColumnTextForButtonValue = False}
            ParameterGrid.Columns.Add(CType(buttonColumn, DataGridViewColumn))
        ElseIf Not showButton AndAlso hasColumn Then
            ParameterGrid.Columns.Remove(StringTable.GetString1130())
        End If
        If ParameterGrid.Columns.Contains(StringTable.GetString1131()) Then
            ParameterGrid.Columns(StringTable.GetString1131()).ReadOnly = True
            ParameterGrid.Columns(StringTable.GetString1131()).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf ParameterGrid.Columns.Count > 0 Then
            ParameterGrid.Columns(0).ReadOnly = True
            ParameterGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        If ParameterGrid.Columns.Contains(StringTable.GetString1132()) Then
            ParameterGrid.Columns(StringTable.GetString1132()).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf ParameterGrid.Columns.Count > 1 Then
            ParameterGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    ''' <summary>
    ''' Builds the overlay controls and the hidden field boxes exactly once. All four overlay fields
    ''' are set together, so a non-Nothing _browseButton is the guard that every later overlay
    ''' method relies on.
    ''' </summary>
    Private Sub CreateButtons()
        If _browseButton IsNot Nothing Then
            Return
        End If
        ' The hidden field boxes go on the grid's parent, not the grid. FindTextBox still reaches
        ' them because Controls.Find searches all children of the form.
        Dim parentControl As Control = ParameterGrid.Parent
        ' These widths match the ones PositionOverlayControls uses. The sizes set here only hold
        ' until the first placement, which sets bounds again.
        Dim cancelWidth As Integer = 44
        Dim browseWidth As Integer = 28
        Dim applyWidth As Integer = 28
        _browseButton = New Button() With {.Name = StringTable.GetString1133(), .Text = StringTable.GetString8(), .Image = CreateFolderIcon(), .ImageAlign = ContentAlignment.MiddleCenter, .Size = New Size(browseWidth, 23), .Visible = False}
        _cancelButton = New Button() With {.Name = StringTable.GetString1134(), .Text = StringTable.GetString1135(), .Size = New Size(cancelWidth, 23), .Visible = False}
        _applyButton = New Button() With {.Name = StringTable.GetString1136(), .Text = StringTable.GetString1137(), .Size = New Size(applyWidth, 23), .Visible = False}
        _pathTextBox = New TextBox() With {.Name = StringTable.GetString1138(), .ReadOnly = True, .Text = StringTable.GetString1139(), .Visible = False}
        ' The browse button opens a file dialog, _cancelButton opens ShowEditDialog through
        ' OnEditClick, and _applyButton resets every value through OnResetClick.
        AddHandler _browseButton.Click, AddressOf OnBrowseClick
        AddHandler _cancelButton.Click, AddressOf OnEditClick
        AddHandler _applyButton.Click, AddressOf OnResetClick
        AddFieldControls(parentControl)
        ' The overlay is added to the grid's own Controls, so the rectangles from
        ' GetCellDisplayRectangle, which are in grid client coordinates, can be used as bounds
        ' directly. BringToFront keeps the controls above the painted cells.
        ParameterGrid.Controls.Add(_pathTextBox)
        ParameterGrid.Controls.Add(_browseButton)
        ParameterGrid.Controls.Add(_cancelButton)
        ParameterGrid.Controls.Add(_applyButton)
        _pathTextBox.BringToFront()
        _browseButton.BringToFront()
        _cancelButton.BringToFront()
        _applyButton.BringToFront()
    End Sub

    ''' <summary>
    ''' Appends the row the overlay sits on and records its index in _infoRowIndex. It always goes
    ''' at the current end, so callers that clear the grid must call this after loading their rows.
    ''' </summary>
    Private Sub AddInfoRow()
        _infoRowIndex = ParameterGrid.Rows.Add(StringTable.GetString8(), StringTable.GetString8())
        Dim infoRow As DataGridViewRow = ParameterGrid.Rows(_infoRowIndex)
        infoRow.Tag = StringTable.GetString826()
        ' With a height of 27 and padding of 2, PositionOverlayControls gives the overlay controls
        ' a height of 23, which is the height CreateButtons uses.
        infoRow.Height = 27
        infoRow.ReadOnly = True
        infoRow.DefaultCellStyle.BackColor = ParameterGrid.DefaultCellStyle.BackColor
        infoRow.DefaultCellStyle.ForeColor = ParameterGrid.DefaultCellStyle.ForeColor
        ' The selection colours match the normal colours, so selecting the row shows no highlight
        ' behind the overlay.
        infoRow.DefaultCellStyle.SelectionBackColor = ParameterGrid.DefaultCellStyle.BackColor
        infoRow.DefaultCellStyle.SelectionForeColor = ParameterGrid.DefaultCellStyle.ForeColor
    End Sub

    ''' <summary>
    ''' Makes sure an info row sits at the end of the grid and that _infoRowIndex points to it. If
    ''' the last row already qualifies, only the index is refreshed; earlier info rows are then left
    ''' in place.
    ''' </summary>
    Private Sub SyncInfoRow()
        Dim lastIndex As Integer = ParameterGrid.Rows.Count - 1
        If lastIndex >= 0 AndAlso IsInfoRow(ParameterGrid.Rows(lastIndex)) Then
            _infoRowIndex = lastIndex
            PositionOverlayControls()
            Return
        End If
        ' Scans from the bottom so that RemoveAt does not shift rows that have not been visited
        ' yet. Afterwards one fresh info row is appended, which leaves exactly one, at the end.
        For rowIndex As Integer = ParameterGrid.Rows.Count - 1 To 0 Step -1
            If IsInfoRow(ParameterGrid.Rows(rowIndex)) Then
                ParameterGrid.Rows.RemoveAt(rowIndex)
            End If
        Next
        AddInfoRow()
        PositionOverlayControls()
    End Sub

    ''' <summary>
    ''' Places the path box and three buttons side by side across the first two cells of the info
    ''' row, or hides all four. It hides them when the model is unknown, when _infoRowIndex is out
    ''' of range (for example after rows were cleared), or when the row is scrolled out of view.
    ''' </summary>
    Private Sub PositionOverlayControls()
        If _browseButton Is Nothing OrElse _cancelButton Is Nothing OrElse _applyButton Is Nothing OrElse _pathTextBox Is Nothing Then
            Return
        End If
        If Not IsKnownKey(TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text))) OrElse _infoRowIndex < 0 OrElse _infoRowIndex >= ParameterGrid.Rows.Count OrElse Not ParameterGrid.Rows(_infoRowIndex).Displayed Then
            _pathTextBox.Visible = False
            _browseButton.Visible = False
            _cancelButton.Visible = False
            _applyButton.Visible = False
            Return
        End If
        ' With cutOverflow True, a cell that is not on screen gives an empty rectangle, so partial
        ' display is caught by the next check.
        Dim firstCell As Rectangle = ParameterGrid.GetCellDisplayRectangle(0, _infoRowIndex, True)
        Dim secondCell As Rectangle = ParameterGrid.GetCellDisplayRectangle(1, _infoRowIndex, True)
        If firstCell.IsEmpty OrElse secondCell.IsEmpty Then
            _pathTextBox.Visible = False
            _browseButton.Visible = False
            _cancelButton.Visible = False
            _applyButton.Visible = False
            Return
        End If
        Dim gap As Integer = 3
        Dim padding As Integer = 2
        Dim leftPos As Integer = firstCell.Left + padding
        Dim topPos As Integer = firstCell.Top + padding
        ' Worked example: firstCell.Left 0, Top 100, Height 27, and secondCell.Right 400 give
        ' leftPos 2, topPos 102, totalWidth 396 and controlHeight 23. Then textWidth is 396 - 28 -
        ' 44 - 28 - 9 = 287. The controls span 2–289, 292–320, 323–367 and 370–398, ending exactly
        ' padding short of the cell edge.
        Dim totalWidth As Integer = Math.Max(1, secondCell.Right - firstCell.Left - padding * 2)
        ' The floor of 20 stops the controls from shrinking below usable height on short rows.
        ' Likewise textWidth never drops under 35, so on a narrow grid the buttons run past the
        ' second cell.
        Dim controlHeight As Integer = Math.Max(20, firstCell.Height - padding * 2)
        Dim browseWidth As Integer = 28
        Dim cancelWidth As Integer = 44
        Dim applyWidth As Integer = 28
        Dim textWidth As Integer = Math.Max(35, totalWidth - browseWidth - cancelWidth - applyWidth - gap * 3)
        _pathTextBox.SetBounds(leftPos, topPos, textWidth, controlHeight)
        _browseButton.SetBounds(_pathTextBox.Right + gap, topPos, browseWidth, controlHeight)
        _cancelButton.SetBounds(_browseButton.Right + gap, topPos, cancelWidth, controlHeight)
        _applyButton.SetBounds(_cancelButton.Right + gap, topPos, applyWidth, controlHeight)
        _pathTextBox.Visible = True
        _browseButton.Visible = True
        _cancelButton.Visible = True
        _applyButton.Visible = True
        _pathTextBox.BringToFront()
        _browseButton.BringToFront()
        _cancelButton.BringToFront()
        _applyButton.BringToFront()
    End Sub

    ''' <summary>
    ''' Draws a 16×14 folder glyph for the browse button. DrawRectangle outlines width+1 by height+1
    ''' pixels, so the body outline covers x 1–15 and y 5–13, which is the full bitmap edge. The
    ''' returned bitmap belongs to the caller.
    ''' </summary>
    Private Function CreateFolderIcon() As Bitmap
        Dim icon As Bitmap = New Bitmap(16, 14)
        Using graphics As Graphics = Graphics.FromImage(icon)
            graphics.Clear(Color.Transparent)
            Using folderBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 214, 86))
                Using tabBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 230, 128))
                    Using outlinePen As Pen = New Pen(Color.FromArgb(166, 118, 22))
                        graphics.FillRectangle(tabBrush, 1, 2, 6, 3)
                        graphics.FillRectangle(folderBrush, 1, 5, 14, 8)
                        graphics.DrawRectangle(outlinePen, 1, 5, 14, 8)
                        graphics.DrawRectangle(outlinePen, 1, 2, 6, 3)
                    End Using
                End Using
            End Using
        End Using
        Return icon
    End Function

    ''' <summary>
    ''' Creates ten hidden text boxes for each of the twelve known keys, 120 in all, so every model
    ''' keeps its own copy of each setting. Each box is named key + separator + field and starts
    ''' with its default value.
    ''' </summary>
    Private Sub AddFieldControls(ByVal container As Control)
        Dim tagValue As String = StringTable.GetString1140()
        Dim fieldControls As List(Of Control) = New List(Of Control)()
        Dim keys() As String = GetKnownKeys()
        For Each key As String In keys
            ' The defaults here, in this order, are the same ones OnResetClick writes back through
            ' the properties.
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString892(), key), StringTable.GetString8(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString893(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString894(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString895(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString896(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString897(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString898(), key), StringTable.GetString54(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString899(), key), StringTable.GetString57(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString900(), key), StringTable.GetString47(), tagValue))
            fieldControls.Add(CreateHiddenTextBox(BuildControlName(StringTable.GetString901(), key), StringTable.GetString47(), tagValue))
        Next
        container.Controls.AddRange(fieldControls.ToArray())
    End Sub

    ''' <summary>
    ''' These boxes only store values: they are invisible, skipped by Tab, 1×1 pixels and placed
    ''' off-screen at -1000, -1000.
    ''' </summary>
    Private Function CreateHiddenTextBox(ByVal controlName As String, ByVal value As String, ByVal tagValue As String) As TextBox
        Return New TextBox() With {.Name = controlName, .Text = value, .Tag = tagValue, .Visible = False, .TabStop = False, .Size = New Size(1, 1), .Location = New Point(-1000, -1000)}
    End Function

    ''' <summary>
    ''' A new array is built on each call. Lookups against it are exact and case-sensitive, so the
    ''' selector text must match after ExpandShortCode.
    ''' </summary>
    Private Function GetKnownKeys() As String()
        Return New String() {StringTable.GetString284(), StringTable.GetString286(), StringTable.GetString288(), StringTable.GetString290(), StringTable.GetString292(), StringTable.GetString294(), StringTable.GetString296(), StringTable.GetString298(), StringTable.GetString300(), StringTable.GetString302(), StringTable.GetString304(), StringTable.GetString306()}
    End Function

    ''' <summary>
    ''' Uses SelectedItem when there is one, and the typed Text otherwise. A value that is not a
    ''' known key is replaced by GetString8.
    ''' </summary>
    Private Function GetSelectedKey() As String
        Dim key As String = TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text))
        If IsKnownKey(key) Then
            Return key
        End If
        Return StringTable.GetString8()
    End Function

    ''' <summary>
    ''' Without an explicit key, the name is built from the selected model, so the same field name
    ''' maps to a different box per model. A blank prefix gives GetString825 + field with no
    ''' separator, a name AddFieldControls never creates.
    ''' </summary>
    Private Function BuildControlName(ByVal fieldName As String, Optional ByVal key As String = Nothing) As String
        Dim prefix As String = If(String.IsNullOrWhiteSpace(key), GetSelectedKey(), key)
        If String.IsNullOrWhiteSpace(prefix) Then
            Return StringTable.GetString825() & fieldName
        End If
        Return prefix & StringTable.GetString824() & fieldName
    End Function

    ''' <summary>
    ''' Searches the form's whole control tree and takes the first TextBox with the exact name. It
    ''' returns Nothing when the current model has no boxes.
    ''' </summary>
    Private Function FindTextBox(ByVal fieldName As String) As TextBox
        Return Me.Controls.Find(BuildControlName(fieldName), True).OfType(Of TextBox)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' The default is used only when no box is found. An existing box returns its Text even when
    ''' that is empty.
    ''' </summary>
    Private Function GetFieldValue(ByVal fieldName As String, ByVal defaultValue As String) As String
        Dim field As TextBox = FindTextBox(fieldName)
        Return If(field?.Text, defaultValue)
    End Function

    ''' <summary>
    ''' Writes to the selected model's box. A null value is stored as defaultValue, and a missing
    ''' box is silently ignored.
    ''' </summary>
    Private Sub SetFieldValue(ByVal fieldName As String, ByVal value As String, ByVal defaultValue As String)
        Dim field As TextBox = FindTextBox(fieldName)
        If field IsNot Nothing Then
            field.Text = If(value, defaultValue)
        End If
    End Sub

    ''' <summary>
    ''' Enabling refreshes the file-name text first and then asks PositionOverlayControls, which can
    ''' still keep the overlay hidden. Disabling hides all four controls directly.
    ''' </summary>
    Private Sub SetEditingState(ByVal enabled As Boolean)
        If _browseButton Is Nothing Then
            Return
        End If
        If enabled Then
            UpdateFileNameText()
            PositionOverlayControls()
        Else
            _browseButton.Visible = False
            _cancelButton.Visible = False
            _applyButton.Visible = False
            _pathTextBox.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows only the file name, without the folder. A blank SourceFilePath shows the placeholder
    ''' text that CreateButtons also uses.
    ''' </summary>
    Private Sub UpdateFileNameText()
        If _pathTextBox Is Nothing Then
            Return
        End If
        If String.IsNullOrWhiteSpace(SourceFilePath) Then
            _pathTextBox.Text = StringTable.GetString1139()
        Else
            _pathTextBox.Text = IO.Path.GetFileName(SourceFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Scrolling moves the info row, so the overlay is re-placed or hidden to follow it.
    ''' </summary>
    Private Sub OnGridScrolled(ByVal sender As Object, ByVal e As ScrollEventArgs)
        PositionOverlayControls()
    End Sub

    Private Sub OnLayoutChanged(ByVal sender As Object, ByVal e As EventArgs)
        PositionOverlayControls()
    End Sub

    Private Sub OnGridPainted(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' A new info row counts as displayed only once the grid has painted it, so an overlay
        ' hidden for it is placed after the paint. A shown one is left alone: placing it reorders
        ' the controls, which paints the grid again.
        If _browseButton IsNot Nothing AndAlso Not _browseButton.Visible Then PositionOverlayControls()
    End Sub

    ''' <summary>
    ''' Adding or removing rows can shift the info row or invalidate _infoRowIndex. Re-placing lets
    ''' the range checks hide the overlay when the index is stale.
    ''' </summary>
    Private Sub OnRowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs)
        PositionOverlayControls()
    End Sub

    Private Sub OnRowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs)
        PositionOverlayControls()
    End Sub

    ''' <summary>
    ''' Called after the model selection changes. An unknown model hides the overlay and stops. A
    ''' known one restores the info row, refreshes the file text and the combo lists for
    ''' SourceFilePath, and then shows the overlay.
    ''' </summary>
    Public Sub RefreshForSelection()
        If _browseButton Is Nothing Then
            Return
        End If
        If Not IsKnownKey(TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text))) Then
            SetEditingState(False)
            Return
        End If
        SyncInfoRow()
        UpdateFileNameText()
        UpdateComboColumns(SourceFilePath)
        SetEditingState(True)
    End Sub

    ''' <summary>
    ''' Starts the dialog in the current file's folder only when that file still exists. Cancelling
    ''' changes nothing. On OK the new path becomes SourceFilePath and the combo lists are rebuilt
    ''' from it.
    ''' </summary>
    Private Sub OnBrowseClick(ByVal sender As Object, ByVal e As EventArgs)
        Using dialog As OpenFileDialog = New OpenFileDialog()
            dialog.Title = StringTable.GetString1141()
            dialog.Filter = StringTable.GetString1142()
            dialog.CheckFileExists = True
            dialog.Multiselect = False
            If Not String.IsNullOrWhiteSpace(SourceFilePath) AndAlso File.Exists(SourceFilePath) Then
                dialog.InitialDirectory = IO.Path.GetDirectoryName(SourceFilePath)
                dialog.FileName = IO.Path.GetFileName(SourceFilePath)
            End If
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                SourceFilePath = dialog.FileName
                UpdateFileNameText()
                UpdateComboColumns(dialog.FileName)
            End If
        End Using
    End Sub

    Private Sub OnEditClick(ByVal sender As Object, ByVal e As EventArgs)
        ShowEditDialog()
    End Sub

    ''' <summary>
    ''' Clears the source path and writes the fixed defaults back to all nine values, then refreshes
    ''' the text box and the combo lists. When the path passed to UpdateComboColumns is blank, it
    ''' falls back to the SourceFilePath just reset.
    ''' </summary>
    Private Sub OnResetClick(ByVal sender As Object, ByVal e As EventArgs)
        SourceFilePath = StringTable.GetString8()
        ScaleFlag = StringTable.GetString47()
        ScaleOffset = StringTable.GetString47()
        XAxisFlag = StringTable.GetString47()
        YAxisFlag = StringTable.GetString47()
        AngleValue = StringTable.GetString47()
        PositionX = StringTable.GetString54()
        PositionY = StringTable.GetString57()
        XOffset = StringTable.GetString47()
        YOffset = StringTable.GetString47()
        UpdateFileNameText()
        UpdateComboColumns(StringTable.GetString8())
    End Sub

    Private Function IsKnownKey(ByVal key As String) As Boolean
        Return GetKnownKeys().Contains(key)
    End Function

    ''' <summary>
    ''' Copies the nine current values into the dialog and copies them back only on OK. Any other
    ''' result leaves every value as it was. The dialog is disposed when the Using block ends.
    ''' </summary>
    Private Sub ShowEditDialog()
        Using dialog As OffsetSettingsForm = New OffsetSettingsForm()
            dialog.ScaleFlag = ScaleFlag
            dialog.ScaleOffset = ScaleOffset
            dialog.XAxisFlag = XAxisFlag
            dialog.YAxisFlag = YAxisFlag
            dialog.AngleValue = AngleValue
            dialog.PositionX = PositionX
            dialog.PositionY = PositionY
            dialog.XOffset = XOffset
            dialog.YOffset = YOffset
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            Else
                ScaleFlag = dialog.ScaleFlag
                ScaleOffset = dialog.ScaleOffset
                XAxisFlag = dialog.XAxisFlag
                YAxisFlag = dialog.YAxisFlag
                AngleValue = dialog.AngleValue
                PositionX = dialog.PositionX
                PositionY = dialog.PositionY
                XOffset = dialog.XOffset
                YOffset = dialog.YOffset
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the choice lists in the column named by GetString326 for the selected model. A
    ''' model that is not known leaves both grids untouched. A blank filePath falls back to
    ''' SourceFilePath, so the page names come from the current file.
    ''' </summary>
    Public Sub UpdateComboColumns(Optional ByVal filePath As String = Nothing)
        Dim key As String = TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text))
        If IsKnownKey(key) Then
            If String.IsNullOrWhiteSpace(filePath) Then
                filePath = SourceFilePath
            End If
            Dim options() As String
            ' Each model has its own fixed starting options; the 290 and 292 keys share the same
            ' set. Every set ends with GetString256, which BuildOptionList would add anyway.
            Select Case key
                Case StringTable.GetString284()
                    options = New String() {StringTable.GetString985(), StringTable.GetString345(), StringTable.GetString256()}
                Case StringTable.GetString286()
                    options = New String() {StringTable.GetString1018(), StringTable.GetString1019(), StringTable.GetString345(), StringTable.GetString256()}
                Case StringTable.GetString288()
                    options = New String() {StringTable.GetString317(), StringTable.GetString345(), StringTable.GetString256()}
                Case StringTable.GetString290()
                    options = New String() {StringTable.GetString317(), StringTable.GetString985(), StringTable.GetString256()}
                Case StringTable.GetString292()
                    options = New String() {StringTable.GetString317(), StringTable.GetString985(), StringTable.GetString256()}
                Case StringTable.GetString294()
                    options = New String() {StringTable.GetString345(), StringTable.GetString317(), StringTable.GetString985(), StringTable.GetString256()}
                Case StringTable.GetString296()
                    options = New String() {StringTable.GetString317(), StringTable.GetString345(), StringTable.GetString256()}
                Case StringTable.GetString298()
                    options = New String() {StringTable.GetString317(), StringTable.GetString801(), StringTable.GetString256()}
                Case StringTable.GetString300()
                    options = New String() {StringTable.GetString317(), StringTable.GetString318(), StringTable.GetString321(), StringTable.GetString320(), StringTable.GetString323(), StringTable.GetString256()}
                Case StringTable.GetString302()
                    options = New String() {StringTable.GetString317(), StringTable.GetString318(), StringTable.GetString321(), StringTable.GetString319(), StringTable.GetString322(), StringTable.GetString320(), StringTable.GetString323(), StringTable.GetString256()}
                Case StringTable.GetString304()
                    options = New String() {StringTable.GetString317(), StringTable.GetString345(), StringTable.GetString256()}
                Case StringTable.GetString306()
                    options = New String() {StringTable.GetString353(), StringTable.GetString354(), StringTable.GetString256()}
                Case Else
                    options = New String() {}
            End Select
            Dim optionList As List(Of String) = BuildOptionList(options, filePath)
            Dim teamColumn As DataGridViewComboBoxColumn = TryCast(TeamSettingsGrid.Columns(StringTable.GetString326()), DataGridViewComboBoxColumn)
            Dim sizingColumn As DataGridViewComboBoxColumn = TryCast(SizingGrid().Columns(StringTable.GetString326()), DataGridViewComboBoxColumn)
            If teamColumn IsNot Nothing Then
                teamColumn.Items.Clear()
                teamColumn.Items.AddRange(optionList.ToArray())
            End If
            ' The sizing column only ever offers the single GetString256 entry, whatever the model
            ' or file.
            If sizingColumn IsNot Nothing Then
                sizingColumn.Items.Clear()
                sizingColumn.Items.Add(StringTable.GetString256())
            End If

            ' Team cells whose value is no longer in the new list (compared case-insensitively)
            ' are reset, so a grid never keeps a choice it cannot show. Blank cells are left
            ' alone.
            For Each row As DataGridViewRow In TeamSettingsGrid.Rows
                Dim value As String = Convert.ToString(row.Cells(StringTable.GetString326()).Value)
                If Not String.IsNullOrWhiteSpace(value) AndAlso Not optionList.Any(Function(item As String) item.Equals(value, StringComparison.OrdinalIgnoreCase)) Then
                    row.Cells(StringTable.GetString326()).Value = StringTable.GetString8()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Merges the fixed options with the page names of the file, skipping names already present
    ''' case-insensitively, and guarantees GetString256 is in the list. Example: base {A, B, Z},
    ''' with Z equal to GetString256, and pages {b, P1} give {A, B, Z, P1}. With no entry starting
    ''' with "...", GetString364 is then put in front, giving {GetString364, A, B, Z, P1}.
    ''' </summary>
    Private Function BuildOptionList(ByVal baseItems As IEnumerable(Of String), ByVal filePath As String) As List(Of String)
        Dim items As New List(Of String)()
        If baseItems IsNot Nothing Then
            items.AddRange(baseItems)
        End If
        Dim pageNames() As String = DrawingImporter.GetPageNames(filePath)
        Dim fileExists As Boolean = Not String.IsNullOrWhiteSpace(filePath) AndAlso File.Exists(filePath)
        For Each pageName As String In pageNames
            If Not items.Any(Function(item As String) item.Equals(pageName, StringComparison.OrdinalIgnoreCase)) Then
                items.Add(pageName)
            End If
        Next
        If Not items.Any(Function(item As String) item.StartsWith("...", StringComparison.Ordinal)) Then
            ' The leading entry is added when the file gave pages, or when there is no file and no
            ' items at all. An existing file with no pages and a non-empty base list gets none.
            If pageNames.Length > 0 OrElse (Not fileExists AndAlso items.Count = 0) Then
                items.Insert(0, StringTable.GetString364())
            End If
        End If
        ' Added only when missing, so it is last unless page names were appended after it.
        If Not items.Any(Function(item As String) item.Equals(StringTable.GetString256(), StringComparison.OrdinalIgnoreCase)) Then
            items.Add(StringTable.GetString256())
        End If
        Return items
    End Function

    ''' <summary>
    ''' Ignores header clicks (index -1), clicks outside the button column, and rows whose first
    ''' cell is not GetString1094. Convert.ToString turns an empty cell into an empty string, so the
    ''' comparison cannot fail on Nothing.
    ''' </summary>
    Private Sub OnCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If
        If Not ParameterGrid.Columns.Contains(StringTable.GetString1130()) Then
            Return
        End If
        If ParameterGrid.Columns(e.ColumnIndex).Name <> StringTable.GetString1130() Then
            Return
        End If
        Dim rowKey As String = Convert.ToString(ParameterGrid.Rows(e.RowIndex).Cells(0).Value)
        If Not rowKey.Equals(StringTable.GetString1094(), StringComparison.OrdinalIgnoreCase) Then
            Return
        End If
        Using dialog As OpenFileDialog = New OpenFileDialog()
            dialog.Title = StringTable.GetString1141()
            dialog.Filter = StringTable.GetString1142()
            dialog.CheckFileExists = True
            dialog.Multiselect = False
            ' Unlike OnBrowseClick, this path reads and writes the row's own second cell, not
            ' SourceFilePath. The combo lists are then rebuilt from the chosen file.
            Dim currentPath As String = Convert.ToString(ParameterGrid.Rows(e.RowIndex).Cells(1).Value)
            If Not String.IsNullOrWhiteSpace(currentPath) AndAlso File.Exists(currentPath) Then
                dialog.InitialDirectory = IO.Path.GetDirectoryName(currentPath)
                dialog.FileName = IO.Path.GetFileName(currentPath)
            End If
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                ParameterGrid.Rows(e.RowIndex).Cells(1).Value = dialog.FileName
                UpdateComboColumns(dialog.FileName)
            End If
        End Using
    End Sub

    Private Sub OnSourceChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Reloads only while the GetString286 model is selected. Here the selector text is trimmed
        ' before it is expanded.
        If TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text).Trim()) <> StringTable.GetString286() Then
            Return
        End If
        ReloadGridRows()
    End Sub

    Private Sub ReloadGridRows()
        ' Both loaders clear the grid, which also removes the info row, so SyncInfoRow must run
        ' afterwards to re-add it. Only the wave model chooses between them; every other model
        ' has its own set.
        Dim key As String = TitleNormalizer.ExpandShortCode(If(ModelSelector.SelectedItem?.ToString(), ModelSelector.Text))
        If key <> StringTable.GetString286() Then
            LoadModelRows(key)
        ElseIf WaveCheck().Checked Then
            LoadExtendedRows()
        Else
            LoadBasicRows()
        End If
        ' The section rows are added even when LoadModelRows returned early for an unknown key, so
        ' the grid is never left with no rows.
        AddSectionRows()
        If IsKnownKey(key) Then
            SyncInfoRow()
        End If
    End Sub

    ''' <summary>
    ''' Adds a read-only navy header row and two value rows, but only when none of the four section
    ''' keys is present yet, so calling it twice adds nothing. The check includes GetString1144, a
    ''' key this method never adds itself.
    ''' </summary>
    Private Sub AddSectionRows()
        If Not (HasRowWithKey(StringTable.GetString1143()) OrElse HasRowWithKey(StringTable.GetString1144()) OrElse HasRowWithKey(StringTable.GetString993()) OrElse HasRowWithKey(StringTable.GetString994())) Then
            Dim headerIndex As Integer = ParameterGrid.Rows.Add(StringTable.GetString1143(), StringTable.GetString8())
            ParameterGrid.Rows(headerIndex).DefaultCellStyle.BackColor = Color.Navy
            ParameterGrid.Rows(headerIndex).DefaultCellStyle.ForeColor = Color.White
            ParameterGrid.Rows(headerIndex).ReadOnly = True
            ParameterGrid.Rows.Add(StringTable.GetString993(), StringTable.GetString47())
            ParameterGrid.Rows.Add(StringTable.GetString994(), StringTable.GetString47())
        End If
        ParameterGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Compares the first cell case-insensitively and skips the new-row placeholder, whose empty
    ''' cells would never match anyway.
    ''' </summary>
    Private Function HasRowWithKey(ByVal key As String) As Boolean
        For Each row As DataGridViewRow In ParameterGrid.Rows
            If Not row.IsNewRow Then
                Dim cellText As String = Convert.ToString(row.Cells(0).Value)
                If cellText.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ten rows in a fixed order, starting from a cleared grid. The overlay stays hidden until
    ''' ReloadGridRows re-adds the info row.
    ''' </summary>
    Private Sub LoadBasicRows()
        ParameterGrid.Rows.Clear()
        ParameterGrid.Rows.Add(StringTable.GetString280(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString881(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString975(), StringTable.GetString68())
        ParameterGrid.Rows.Add(StringTable.GetString339(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString341(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString872(), StringTable.GetString1145())
        ParameterGrid.Rows.Add(StringTable.GetString875(), StringTable.GetString361())
        ParameterGrid.Rows.Add(StringTable.GetString877(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString879(), StringTable.GetString361())
    End Sub

    ''' <summary>
    ''' Sixteen rows: the basic set without the GetString344 row, plus the rows from GetString964 to
    ''' GetString970.
    ''' </summary>
    Private Sub LoadExtendedRows()
        ParameterGrid.Rows.Clear()
        ParameterGrid.Rows.Add(StringTable.GetString280(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString881(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString975(), StringTable.GetString68())
        ParameterGrid.Rows.Add(StringTable.GetString339(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString341(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString964(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString965(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString872(), StringTable.GetString1145())
        ParameterGrid.Rows.Add(StringTable.GetString875(), StringTable.GetString361())
        ParameterGrid.Rows.Add(StringTable.GetString877(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString879(), StringTable.GetString361())
        ParameterGrid.Rows.Add(StringTable.GetString966(), StringTable.GetString47())
        ParameterGrid.Rows.Add(StringTable.GetString967(), StringTable.GetString312())
        ParameterGrid.Rows.Add(StringTable.GetString968(), StringTable.GetString312())
        ParameterGrid.Rows.Add(StringTable.GetString969(), StringTable.GetString312())
        ParameterGrid.Rows.Add(StringTable.GetString970(), StringTable.GetString312())
    End Sub

    Private Sub LoadModelRows(ByVal key As String)
        ParameterGrid.Rows.Clear()
        ' One row per key that the model's routine reads from the grid, holding the default the
        ' routine passes, or for a row that ValidateAll bounds, a value inside its bound. Every routine draws the part rectangle, which reads GetString280. The
        ' row and column keys of GetString288 are read for that model by
        ' CamUtilities.ValidateSettings. A key that is not a model gets none of these rows.
        If Not IsKnownKey(key) Then
            Return
        End If
        ' Every known model starts with this row. GetString286 has no Case below because
        ' ReloadGridRows sends it to the other loaders, so called with that key this method adds
        ' only this row.
        ParameterGrid.Rows.Add(StringTable.GetString280(), StringTable.GetString47())
        Select Case key
            Case StringTable.GetString284()
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString881(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString870(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString874(), StringTable.GetString47())
            Case StringTable.GetString288()
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString876(), StringTable.GetString869())
                ParameterGrid.Rows.Add(StringTable.GetString348(), StringTable.GetString361())
                ParameterGrid.Rows.Add(StringTable.GetString351(), StringTable.GetString350())
                ParameterGrid.Rows.Add(StringTable.GetString349(), StringTable.GetString352())
            ' The two keys share one row set, matching their shared option list in
            ' UpdateComboColumns.
            Case StringTable.GetString290(), StringTable.GetString292()
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString870(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString874(), StringTable.GetString47())
            Case StringTable.GetString294()
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString986(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString873(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString870(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString874(), StringTable.GetString47())
            Case StringTable.GetString296()
                ParameterGrid.Rows.Add(StringTable.GetString880(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString871(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString881(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString882(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString878(), StringTable.GetString361())
                ParameterGrid.Rows.Add(StringTable.GetString351(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString349(), StringTable.GetString47())
            Case StringTable.GetString298()
                ParameterGrid.Rows.Add(StringTable.GetString339(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString341(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString802(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString803(), StringTable.GetString361())
                ParameterGrid.Rows.Add(StringTable.GetString805(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString806(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
            Case StringTable.GetString300()
                ParameterGrid.Rows.Add(StringTable.CachedString700(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString336(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString338(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString339(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString341(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString340(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString337(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.CachedString701(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.CachedString702(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
            Case StringTable.GetString302()
                ParameterGrid.Rows.Add(StringTable.GetString334(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString335(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString336(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString337(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString338(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString339(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString341(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString340(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
            Case StringTable.GetString304()
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString348(), StringTable.GetString361())
                ParameterGrid.Rows.Add(StringTable.GetString349(), StringTable.GetString350())
                ParameterGrid.Rows.Add(StringTable.GetString351(), StringTable.GetString352())
            Case StringTable.GetString306()
                ParameterGrid.Rows.Add(StringTable.GetString346(), StringTable.GetString47())
                ParameterGrid.Rows.Add(StringTable.GetString356(), StringTable.GetString357())
                ParameterGrid.Rows.Add(StringTable.GetString358(), StringTable.GetString359())
                ParameterGrid.Rows.Add(StringTable.GetString360(), StringTable.GetString361())
                ParameterGrid.Rows.Add(StringTable.GetString362(), StringTable.GetString363())
                ParameterGrid.Rows.Add(StringTable.GetString344(), StringTable.GetString47())
        End Select
    End Sub

End Class
End Namespace
