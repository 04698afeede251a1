Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings

''' <summary>
''' The tool lists of the CAM application, the tool grids, the model parameter grid, and a
''' model's source drawing with its placement dialog.
''' </summary>
Public Class SettingsTabTests
    ''' <summary>
    ''' Reading ProgramHost.Form starts the program if no earlier test did, so every test here works
    ''' on the one running form.
    ''' </summary>
    Private Shared ReadOnly Form As MainForm = ProgramHost.Form
    ''' <summary>
    ''' Column names used with Cell; Tool also names the tool combo column of SizingGrid.
    ''' </summary>
    Private Shared ReadOnly Enable As String = StringTable.GetString324()
    Private Shared ReadOnly Tool As String = StringTable.GetString997()

    ''' <summary>
    ''' Touches the grid directly, so it must only be called on the UI thread, inside OnUi.
    ''' </summary>
    Private Shared Function Cell(row As Integer, column As String) As DataGridViewCell
        Return Form.TeamSettingsGrid.Rows(row).Cells(column)
    End Function

    ''' <summary>Runs a test on the tool grid, then puts the grid's rows back as they were.</summary>
    Private Shared Function OnToolGrid(Of T)(test As Func(Of T)) As T
        Dim grid = Form.TeamSettingsGrid
        ' Copies every cell value on the UI thread before the test runs, so the grid can be put
        ' back afterwards.
        Dim rows = ProgramHost.OnUi(Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray()).ToArray())
        Try
            Return test()
        Finally
            ' The restore runs in Finally, so a failing assertion still leaves the grid as the
            ' next test expects. Values are written back by position, and each cell is made
            ' writable again because enabling rows can make tool cells read-only.
            ProgramHost.OnUi(Sub()
                                 For r = 0 To rows.Length - 1
                                     For c = 0 To rows(r).Length - 1
                                         grid.Rows(r).Cells(c).Value = rows(r)(c)
                                         grid.Rows(r).Cells(c).ReadOnly = False
                                     Next
                                 Next
                             End Sub)
        End Try
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' Lists the controls depth first, each control followed by all of its descendants.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Answers the next dialog that isIt recognises, from a timer of the UI thread.</summary>
    Private Shared Sub WhenShown(isIt As Func(Of Form, Boolean), answer As Action(Of Form))
        ' The timer is made on the UI thread, so its Tick still runs while a modal dialog pumps
        ' messages there. OnUi returns once the timer starts, so the caller can then open the
        ' dialog.
        ProgramHost.OnUi(Sub()
                             Dim timer As New Timer With {.Interval = 50}
                             AddHandler timer.Tick, Sub()
                                                        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(isIt)
                                                        ' Polls every 50 ms until a matching form is open.
                                                        If dialog Is Nothing Then Return
                                                        ' Disposing before answering stops the timer, so the
                                                        ' same dialog is never answered twice.
                                                        timer.Dispose()
                                                        answer(dialog)
                                                    End Sub
                             timer.Start()
                         End Sub)
    End Sub

    <Fact>
    Public Sub ToolFilesOfLicomdatFillBothGridsTheFiveCombosAndTheAliases()
        Dim folder = Path.Combine(AppState.RouterApp.LicomdatPath, StringTable.GetString1146())
        ' LoadFileLists is private and is reached by reflection through CallForm.
        ProgramHost.CallForm("LoadFileLists")
        Dim files = Directory.GetFiles(folder, StringTable.GetString1147(), SearchOption.AllDirectories)
        ' Each tool file found recursively must be an alias value, and nothing else may be: the
        ' sorted sequences must match exactly.
        Assert.Equal(files.OrderBy(Function(f) f), AppState.Aliases.Values.OrderBy(Function(f) f))
        ' Each alias key is its file's name without the extension.
        Assert.All(files, Sub(f) Assert.Equal(f, AppState.Aliases(Path.GetFileNameWithoutExtension(f))))
        Dim lists = ProgramHost.OnUi(Function()
                                         Dim columns = {Form.TeamSettingsGrid, Form.SizingGrid}.Select(Function(g) DirectCast(g.Columns(Tool), DataGridViewComboBoxColumn).Items.Cast(Of String)().ToList())
                                         Dim combos = {StringTable.GetString1150(), StringTable.GetString1151(), StringTable.GetString1152(), StringTable.GetString1153(), StringTable.GetString1154()}.Select(Function(n) DirectCast(Form.Controls.Find(n, True).Single(), ComboBox).Items.Cast(Of String)().ToList())
                                         Return columns.Concat(combos).ToList()
                                     End Function)
        ' Each subfolder gives a heading made of its upper-cased name between two fixed strings,
        ' so the lists mix tool names with folder headings.
        Dim headings = Directory.GetDirectories(folder).Select(Function(d) StringTable.GetString1148() & Path.GetFileName(d).ToUpper() & StringTable.GetString1149())
        ' Only the first list is checked against aliases plus headings; the last assertion
        ' requires the other six lists to equal it item by item, order included.
        Assert.Equal(AppState.Aliases.Keys.Concat(headings).OrderBy(Function(i) i), lists(0).OrderBy(Function(i) i))
        ' Two grid columns plus five combos give seven lists.
        Assert.Equal(7, lists.Count)
        Assert.All(lists, Sub(items) Assert.Equal(lists(0), items))
    End Sub

    <Fact>
    Public Sub AToolComboPassesValidationOnlyWithAToolOfTheAliases()
        ' Any item that is not an alias key is a heading; First throws if the combo holds only
        ' tool names.
        Dim heading = ProgramHost.OnUi(Function() Form.BottomCleaning.Items.Cast(Of String)().First(Function(i) Not AppState.Aliases.ContainsKey(i)))
        ProgramHost.OnUi(Sub() Form.BottomCleaning.Text = heading)
        ' A heading is expected to fail validation and show exactly one message, formatted with
        ' the field name passed in.
        Assert.False(CBool(ProgramHost.CallForm("ValidateComboSelection", Form.BottomCleaning, StringTable.GetString1093())))
        Assert.Equal(Messages.Format(Messages.Text66, StringTable.GetString1093()), ProgramHost.Messages.Single())
        ProgramHost.OnUi(Sub() Form.BottomCleaning.Text = AppState.Aliases.Keys.First())
        Assert.True(CBool(ProgramHost.CallForm("ValidateComboSelection", Form.BottomCleaning, StringTable.GetString1093())))
        ' Clearing the selection leaves the combo empty for later tests.
        ProgramHost.OnUi(Sub() Form.BottomCleaning.SelectedIndex = -1)
    End Sub

    <Fact>
    Public Sub EnablingAToolRowCopiesTheRowAboveOnlyWhenThatRowIsEnabled()
        Dim toolName = AppState.Aliases.Keys.First()
        ' Trace: row 0 gets a tool and is enabled. Enabling row 1 copies row 0's tool and keeps
        ' the cell writable. Row 2 is disabled first, so enabling row 3 copies nothing and its
        ' tool stays GetString8. Disabling row 1 then makes its tool read-only.
        Dim result = OnToolGrid(Function() ProgramHost.OnUi(Function()
                                                                Cell(0, Tool).Value = toolName
                                                                Cell(2, Enable).Value = False
                                                                Cell(0, Enable).Value = True
                                                                Cell(1, Enable).Value = True
                                                                Cell(3, Enable).Value = True
                                                                Dim copied = {Cell(1, Tool).Value, Cell(1, Tool).ReadOnly, Cell(3, Tool).Value}
                                                                Cell(1, Enable).Value = False
                                                                Return copied.Concat({Cell(1, Tool).ReadOnly}).ToArray()
                                                            End Function))
        Assert.Equal(New Object() {toolName, False, StringTable.GetString8(), True}, result)
    End Sub

    <Fact>
    Public Sub OnlyOneEnabledRowKeepsTheBottomMark()
        Dim bottom = StringTable.GetString325()
        ' The handler takes DataGridViewCellEventArgs, which carry a column index rather than a
        ' name.
        Dim column = ProgramHost.OnUi(Function() Form.TeamSettingsGrid.Columns(bottom).Index)
        Dim marks = OnToolGrid(Function()
                                   ProgramHost.OnUi(Sub()
                                                        For row = 0 To 2
                                                            ' Rows 0 and 1 are enabled and row 2 is not; all
                                                            ' three get the mark.
                                                            Cell(row, Enable).Value = row < 2
                                                            Cell(row, bottom).Value = True
                                                        Next
                                                    End Sub)
                                   Dim read = Function() ProgramHost.OnUi(Function() {0, 1, 2}.Select(Function(r) Cell(r, bottom).Value).ToArray())
                                   ' The call for row 2, which is disabled, is expected to change
                                   ' nothing: all three marks stay.
                                   ProgramHost.CallForm("UncheckOtherRows", Form.TeamSettingsGrid, New DataGridViewCellEventArgs(column, 2))
                                   Dim afterDisabled = read()
                                   ' For enabled row 1, the other rows' marks are expected to
                                   ' clear, leaving only row 1 marked.
                                   ProgramHost.CallForm("UncheckOtherRows", Form.TeamSettingsGrid, New DataGridViewCellEventArgs(column, 1))
                                   Return {afterDisabled, read()}
                               End Function)
        Assert.Equal(New Object() {True, True, True}, marks(0))
        Assert.Equal(New Object() {False, True, False}, marks(1))
    End Sub

    <Fact>
    Public Sub ADraggedToolRowIsDroppedOnTheRowUnderThePointer()
        Dim grid = Form.TeamSettingsGrid
        Dim rows = OnToolGrid(Function()
                                  Dim points = ProgramHost.OnUi(Function()
                                                                    ' The home tab is selected so the grid is displayed;
                                                                    ' GetCellDisplayRectangle returns an empty rectangle
                                                                    ' for cells that are not shown.
                                                                    Form.MainTabs.SelectedTab = Form.HomeTab
                                                                    grid.CurrentCell = grid.Rows(0).Cells(0)
                                                                    Dim from = grid.GetCellDisplayRectangle(1, 0, False)
                                                                    Dim target = grid.GetCellDisplayRectangle(1, 3, False)
                                                                    ' The start point stays in grid client coordinates,
                                                                    ' as in MouseEventArgs; the drop point is converted
                                                                    ' to screen coordinates, as DragEventArgs carry
                                                                    ' them.
                                                                    Return {New Drawing.Point(from.X + 2, from.Y + 2), grid.PointToScreen(New Drawing.Point(target.X + 2, target.Y + 2))}
                                                                End Function)
                                  Dim dragged = ProgramHost.OnUi(Function() grid.Rows(0))
                                  ProgramHost.CallForm("RecordDragStart", grid, New MouseEventArgs(MouseButtons.Left, 1, points(0).X, points(0).Y, 0))
                                  ProgramHost.CallForm("DropRow", grid, New DragEventArgs(New DataObject(dragged), 0, points(1).X, points(1).Y, DragDropEffects.Move, DragDropEffects.Move))
                                  Return {dragged, ProgramHost.OnUi(Function() grid.Rows(3))}
                              End Function)
        ' The same row object is expected at index 3, so the row is moved, not copied.
        Assert.Same(rows(0), rows(1))
    End Sub

    <Fact>
    Public Sub SortingByToolPutsBlankToolsLastBothWays()
        Dim grid = Form.TeamSettingsGrid
        Dim blank = StringTable.GetString8()
        Dim name = AppState.Aliases.Keys.First()
        Dim compare = Function(a As Object, b As Object)
                          Dim e = New DataGridViewSortCompareEventArgs(grid.Columns(Tool), a, b, 0, 1)
                          ProgramHost.CallForm("CompareSortValues", grid, e)
                          ' Only the sign of SortResult is compared, since the handler may return
                          ' any magnitude.
                          Return Math.Sign(e.SortResult)
                      End Function
        ' Expected ascending signs: a blank after a name (1), a name before Nothing (-1), a blank
        ' equal to Nothing (0), and a name before the name doubled (-1).
        Dim ascending = {compare(blank, name), compare(name, Nothing), compare(blank, Nothing), compare(name, name & name)}
        ' The grid inverts the result when it sorts descending.
        Dim descending = OnToolGrid(Function()
                                        ProgramHost.OnUi(Sub() grid.Sort(grid.Columns(Tool), ComponentModel.ListSortDirection.Descending))
                                        ' After a descending sort, the handler is expected to flip
                                        ' its own result (blank against name gives -1), so the
                                        ' grid's inversion still puts blanks last.
                                        Return {compare(blank, name), compare(name, blank)}
                                    End Function)
        Assert.Equal({1, -1, 0, -1}, ascending)
        Assert.Equal({-1, 1}, descending)
    End Sub

    <Fact>
    Public Sub TabMovesToTheNextEnabledToolRowAndShiftTabBack()
        Dim grid = Form.TeamSettingsGrid
        ' Two Tab presses, then Shift+Tab.
        Dim presses = {New KeyEventArgs(Keys.Tab), New KeyEventArgs(Keys.Tab), New KeyEventArgs(Keys.Tab Or Keys.Shift)}
        Dim current = ProgramHost.OnUi(Function() grid.CurrentCell)
        Dim visited = OnToolGrid(Function()
                                     ProgramHost.OnUi(Sub()
                                                          Form.MainTabs.SelectedTab = Form.HomeTab
                                                          grid.CurrentCell = Cell(0, StringTable.GetString327())
                                                          For Each row As DataGridViewRow In grid.Rows
                                                              ' Only rows 0 and 3 are enabled.
                                                              row.Cells(Enable).Value = row.Index = 0 OrElse row.Index = 3
                                                          Next
                                                      End Sub)
                                     Return presses.Select(Function(key)
                                                               ' Trace: from row 0, Tab jumps to row 3 and is
                                                               ' handled. A second Tab finds no later enabled row,
                                                               ' so the cell stays and the key is not handled.
                                                               ' Shift+Tab goes back to row 0. Each time, the
                                                               ' current cell lands in the GetString326 column.
                                                               ProgramHost.CallForm("MoveToNextCheckedRow", grid, key)
                                                               Return ProgramHost.OnUi(Function() grid.CurrentCell.RowIndex & grid.CurrentCell.OwningColumn.Name)
                                                           End Function).ToList()
                                 End Function)
        ' The current cell is restored here, because OnToolGrid only puts cell values back.
        ProgramHost.OnUi(Sub() grid.CurrentCell = current)
        Dim layer = StringTable.GetString326()
        Assert.Equal({3 & layer, 3 & layer, 0 & layer}, visited)
        Assert.Equal({True, False, True}, presses.Select(Function(k) k.Handled))
    End Sub

    <Fact>
    Public Sub TheWaveModelShowsItsRowsItsWaveRowsTheirTooltipsAndTheSourceOverlay()
        Dim grid = Form.ParameterGrid
        ' Gives the first-column text of every parameter row, read on the UI thread.
        Dim rowKeys = Function() ProgramHost.OnUi(Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(0).Value)).ToList())
        ProgramHost.OnUi(Sub()
                             Form.MainTabs.SelectedTab = Form.HomeTab
                             Form.WaveCheck.Checked = False
                             ' The selection is cleared first, so setting Text picks the model
                             ' from the text.
                             Form.ModelSelector.SelectedIndex = -1
                             Form.ModelSelector.Text = StringTable.GetString286()
                         End Sub)
        Dim basic = rowKeys()
        ProgramHost.OnUi(Sub() Form.WaveCheck.Checked = True)
        Dim wave = rowKeys()
        Dim tip = ProgramHost.OnUi(Function()
                                       ' The value is read only so the grid formats the cell; the
                                       ' tooltip is checked after that formatting has run.
                                       Dim unused = grid.Rows(0).Cells(1).FormattedValue
                                       Return grid.Rows(0).Cells(1).ToolTipText
                                   End Function)
        ' Once the grid has painted its info row, the overlay is placed on it.
        Dim height = ProgramHost.OnUi(Function() grid.Height)
        ' The height is set to all rows' heights plus 10, so the last, info row is displayed when
        ' Refresh paints.
        ProgramHost.OnUi(Sub() grid.Height = grid.Rows.Cast(Of DataGridViewRow)().Sum(Function(r) r.Height) + 10)
        ProgramHost.OnUi(Sub() grid.Refresh())
        ' Reads the last row's Tag and whether the overlay button, found by name among the grid's
        ' direct children, is visible.
        Dim overlay = ProgramHost.OnUi(Function() {grid.Rows(grid.RowCount - 1).Tag, grid.Controls.Find(StringTable.GetString1133(), False).Single().Visible})
        ProgramHost.OnUi(Sub()
                             grid.Height = height
                             Form.WaveCheck.Checked = False
                         End Sub)
        Assert.Equal(StringTable.GetString280(), basic(0))
        Assert.Contains(StringTable.GetString344(), basic)
        Assert.DoesNotContain(StringTable.GetString964(), basic)
        Assert.DoesNotContain(StringTable.GetString344(), wave)
        Assert.Contains(StringTable.GetString964(), wave)
        ' In both modes the three rows before the last hold the same fixed keys, so the wave
        ' switch changes only the rows above them.
        Assert.All({basic, wave}, Sub(keys) Assert.Equal({StringTable.GetString1143(), StringTable.GetString993(), StringTable.GetString994()}, keys.Skip(keys.Count - 4).Take(3)))
        Assert.Equal(StringTable.GetString1128(), tip)
        Assert.Equal(New Object() {StringTable.GetString826(), True}, overlay)
    End Sub

    <Fact>
    Public Sub ADrawingChosenAsAModelsSourceOffersItsContoursAsLayersOfThatModelOnly()
        Dim dxf = Path.Combine(ProgramHost.NewFolder(), Path.GetRandomFileName() & StringTable.GetString366())
        ' Each contour is a closed LWPOLYLINE (group 70 set to 1) on layer 0 with four vertices: a
        ' 50 by 40 rectangle starting at x.
        Dim contour = Function(x As Integer) String.Join(vbLf, {"0", "LWPOLYLINE", "8", "0", "70", "1", "10", x, "20", "0", "10", x + 50, "20", "0", "10", x + 50, "20", "40", "10", x, "20", "40"})
        ' Two rectangles, at x 0 and at x 100, in one ENTITIES section.
        File.WriteAllText(dxf, String.Join(vbLf, {"0", "SECTION", "2", "ENTITIES", contour(0), contour(100), "0", "ENDSEC", "0", "EOF"}))
        Dim grid = Form.ParameterGrid
        Dim height = ProgramHost.OnUi(Function() grid.Height)
        ' Düz Kapak, then Oval Kapak, from the list; the grid is made tall enough to show its info row.
        ProgramHost.OnUi(Sub()
                             Form.MainTabs.SelectedTab = Form.HomeTab
                             Form.ModelSelector.SelectedIndex = -1
                             Form.ModelSelector.Text = StringTable.GetString285()
                             Form.ModelSelector.Text = StringTable.GetString297()
                             grid.Height = grid.Rows.Cast(Of DataGridViewRow)().Sum(Function(r) r.Height) + 10
                         End Sub)
        ProgramHost.OnUi(Sub() grid.Refresh())
        ' This is set up before the click, because the dialog is modal and PerformClick does not
        ' return until it is answered.
        WhenShown(Function(f) f.Text = StringTable.GetString1141(),
                  Sub(f)
                      ' The path goes into the only editable drop-down combo, and the accept
                      ' button closes the dialog.
                      AllControls(f).OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = dxf
                      DirectCast(f.AcceptButton, Button).PerformClick()
                  End Sub)
        ProgramHost.OnUi(Sub() DirectCast(grid.Controls.Find(StringTable.GetString1133(), False).Single(), Button).PerformClick())
        Dim chosen = ProgramHost.OnUi(Function() Form.SourceFilePath)
        ' Reads the layer choices that the tool grid's layer column now offers.
        Dim layers = ProgramHost.OnUi(Function() DirectCast(Form.TeamSettingsGrid.Columns(StringTable.GetString326()), DataGridViewComboBoxColumn).Items.Cast(Of String)().ToList())
        Dim otherModel = ProgramHost.OnUi(Function()
                                              grid.Height = height
                                              ' The other model is expected to have no source
                                              ' path, so the drawing belongs to the earlier model
                                              ' only.
                                              Form.ModelSelector.Text = StringTable.GetString287()
                                              Return Form.SourceFilePath
                                          End Function)
        ProgramHost.OnUi(Sub() Form.ModelSelector.Text = StringTable.GetString297())
        ' Going back to the model and resetting is expected to clear its source path.
        ProgramHost.CallForm("OnResetClick", Nothing, EventArgs.Empty)
        Assert.Equal(dxf, chosen)
        ' One layer per contour, each named with a fixed prefix and a number from 1, added at the
        ' end of the list.
        Assert.Equal({StringTable.GetString365() & 1, StringTable.GetString365() & 2}, layers.Skip(layers.Count - 2))
        Assert.Equal(StringTable.GetString8(), otherModel)
        Assert.Equal(StringTable.GetString8(), ProgramHost.OnUi(Function() Form.SourceFilePath))
    End Sub

    <Fact>
    Public Sub ThePlacementDialogTakesTheModelsValuesRefusesANonNumericAngleAndWritesThemBack()
        Dim angle = "30"
        ProgramHost.OnUi(Sub()
                             Form.ModelSelector.Text = StringTable.GetString284()
                             ' PositionX is seeded so that the dialog's copy of the form's values
                             ' can be checked.
                             Form.PositionX = StringTable.GetString55()
                         End Sub)
        ' These are set inside the dialog's answer on the UI thread and read after OnEditClick
        ' returns.
        Dim copiedIn As String = Nothing, stayedOpen As Boolean
        WhenShown(Function(f) TypeOf f Is OffsetSettingsForm,
                  Sub(f)
                      Dim dialog = DirectCast(f, OffsetSettingsForm)
                      Dim ok = DirectCast(dialog.Controls.Find(StringTable.GetString62(), True).Single(), Button)
                      copiedIn = dialog.PositionX
                      dialog.AngleValue = "abc"
                      ' A non-numeric angle is expected to show one message and leave the dialog
                      ' open.
                      ok.PerformClick()
                      stayedOpen = dialog.Visible
                      dialog.AngleValue = angle
                      dialog.XAxisFlag = StringTable.GetString68()
                      ok.PerformClick()
                  End Sub)
        ' OnEditClick shows the dialog modally and returns after the second OK closes it; CallForm
        ' goes through OnUi, which clears the messages first, so only the refusal is captured.
        ProgramHost.CallForm("OnEditClick", Nothing, EventArgs.Empty)
        Dim refused = ProgramHost.Messages.ToList()
        ' Expected written back: the new angle, the new axis flag, and X unchanged from the seeded
        ' value.
        Dim written = ProgramHost.OnUi(Function() {Form.AngleValue, Form.XAxisFlag, Form.PositionX})
        ProgramHost.CallForm("OnResetClick", Nothing, EventArgs.Empty)
        Assert.Equal(StringTable.GetString55(), copiedIn)
        Assert.True(stayedOpen)
        Assert.Equal({StringTable.GetString51() & StringTable.GetString72()}, refused)
        Assert.Equal({angle, StringTable.GetString68(), StringTable.GetString55()}, written)
    End Sub
End Class
