' Builds the two setup grids of the main form, drives their editing behaviour, and watches the
' router application connection. LoadFileLists scans the licomdat folder and fills the code combo
' column of both grids and several named combo boxes, keeping a name-to-path map in
' AppState.Aliases. BuildMainGrid and BuildSecondaryGrid lay out matching columns, and the grid
' handlers keep every cell after the first checkbox read-only, greyed and closed until that
' checkbox is ticked; TeamSettingsGrid also gets row dragging, custom sorting and Tab navigation.
' StartAlphaCam attaches to or creates the application object shared through AppState.RouterApp
' and _alphaCamApp, and StartMonitorTimer with OnMonitorTick polls it every five seconds,
' reconnects, and after repeated failures offers to close everything.
Imports System.IO
Imports AlphaCam.Nesting
Imports App.Strings

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Rebuilds the selectable code list from disk. It must run after BuildMainGrid and
    ''' BuildSecondaryGrid, because it finds the code column in each grid by name and skips a grid
    ''' whose column is not found.
    ''' </summary>
    Private Sub LoadFileLists()
        Try
            ' The scanned folder is a fixed subfolder of the application's LicomdatPath, so the
            ' list follows whatever installation the current _alphaCamApp points at.
            Dim licomdatPath As String = IO.Path.Combine(_alphaCamApp.LicomdatPath, StringTable.GetString1146())

            ' licomDat klasörü var mı kontrol et
            If Not Directory.Exists(licomdatPath) Then
                ' A missing folder ends the method before Aliases is cleared, so the earlier
                ' aliases and combo items stay as they were.
                MsgBox(Messages.Format(Messages.Text29, licomdatPath))
                Exit Sub
            End If

            ' One flat list serves every target: the grid columns and the named combo boxes all
            ' receive the same entries in the same order.
            Dim list As New List(Of String)()

            ' Dosyaları bul
            AppState.Aliases.Clear() ' Önceki kayıtları temizle

            ' Root-level files come first, matched by the GetString1147 pattern and not recursed,
            ' so they appear above every subfolder section.
            For Each sDosya As String In Directory.GetFiles(licomdatPath, StringTable.GetString1147())
                Dim name As String = IO.Path.GetFileNameWithoutExtension(sDosya)
                list.Add(name)
                ' When two files share a name without extension, the first path found is the one
                ' kept in Aliases, yet the name is still added to the list twice; root files
                ' therefore win over files in subfolders.
                If Not AppState.Aliases.ContainsKey(name) Then
                    AppState.Aliases.Add(name, sDosya) ' Dosya yolunu sakla
                End If
            Next
            ' Alt klasörlerde de ara
            For Each sAltKlasor As String In Directory.GetDirectories(licomdatPath)
                ' Only the top-level subfolder name is used for the header, even for files found
                ' deeper inside it.
                Dim sAltKlasorAdi As String = IO.Path.GetFileName(sAltKlasor)
                ' Adds a header entry built from the upper-cased subfolder name between two
                ' StringTable pieces, so the section title sits just before that folder's files in
                ' the list.
                list.Add(StringTable.GetString1148() & sAltKlasorAdi.ToUpper() & StringTable.GetString1149()) ' Klasör adını ekle

                ' AllDirectories pulls in files at any depth, and they are all listed under their
                ' top-level subfolder's header.
                For Each sDosya As String In Directory.GetFiles(sAltKlasor, StringTable.GetString1147(), SearchOption.AllDirectories)
                    Dim name As String = IO.Path.GetFileNameWithoutExtension(sDosya)
                    list.Add(name)
                    If Not AppState.Aliases.ContainsKey(name) Then
                        AppState.Aliases.Add(name, sDosya) ' Dosya yolunu sakla
                    End If
                Next
            Next
            ' Her iki grid için licomDat
            ' kodlarını ekle
            Dim cmbSourceColumn1 As DataGridViewComboBoxColumn = TryCast(TeamSettingsGrid.Columns(StringTable.GetString997()), DataGridViewComboBoxColumn)
            ' Both grids name their code column with GetString997, which lets one lookup string
            ' serve both; TryCast yields Nothing if the column is not a combo column.
            Dim cmbSourceColumn2 As DataGridViewComboBoxColumn = TryCast(SizingGrid.Columns(StringTable.GetString997()), DataGridViewComboBoxColumn)

            ' Önce mevcut öğeleri temizle
            If cmbSourceColumn1 IsNot Nothing Then cmbSourceColumn1.Items.Clear()
            ' Clearing happens even when the new list is empty, so an empty folder leaves both
            ' columns with no choices; existing cell values that no longer match any item then
            ' raise DataError, which the grids' handlers suppress.
            If cmbSourceColumn2 IsNot Nothing Then cmbSourceColumn2.Items.Clear()

            ' Sonra yeni öğeleri ekle
            If list.Count > 0 Then
                ' Each AddRange gets its own ToArray copy, so the two columns hold separate item
                ' arrays built from the same list.
                If cmbSourceColumn1 IsNot Nothing Then cmbSourceColumn1.Items.AddRange(list.ToArray())
                If cmbSourceColumn2 IsNot Nothing Then cmbSourceColumn2.Items.AddRange(list.ToArray())
            End If

            ' Diğer combobox'ları doldur
            Dim comboNames As String() = {
            StringTable.GetString1150(),
            StringTable.GetString1151(),
            StringTable.GetString1152(),
            StringTable.GetString1153(),
            StringTable.GetString1154()
            }
            For Each comboName As String In comboNames
                ' Controls.Find with True searches nested containers too; only the first match per
                ' name is used, and a control that is not a ComboBox is skipped.
                Dim combo As ComboBox = TryCast(Controls.Find(comboName, True).FirstOrDefault(), ComboBox)
                If combo IsNot Nothing Then
                    combo.Items.Clear()
                    combo.Items.AddRange(list.ToArray())
                End If
            Next
        Catch ex As Exception
            ' Any file-system or control failure above is reported in a message box instead of
            ' being thrown to the caller.
            MsgBox(Messages.Format(Messages.Text74, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Recreates TeamSettingsGrid from scratch, dropping all columns and rows, then adds ten
    ''' columns whose order matters: the handlers use index 0 as the row's enable checkbox and look
    ''' up the other columns by their StringTable names.
    ''' </summary>
    Public Sub BuildMainGrid()
        Dim grid As DataGridView = TeamSettingsGrid
        grid.Columns.Clear()
        grid.AutoGenerateColumns = False
        grid.RowHeadersVisible = False
        ' EditOnEnter opens the editor as soon as a cell gets focus, which works together with
        ' OpenComboOnClick to drop combo lists open in one click.
        grid.EditMode = DataGridViewEditMode.EditOnEnter
        grid.ReadOnly = False
        grid.ColumnHeadersDefaultCellStyle.Font = New Font(TeamSettingsGrid.Font, FontStyle.Bold)
        ' Etkin checkbox sütunu
        grid.Columns.Add(New DataGridViewCheckBoxColumn() With {
            .HeaderText = StringTable.GetString1155(),
            .Name = StringTable.GetString324(),
            .Width = 40
            })
        ' Combobox sütunu
        Dim cmbNesneAdi As New DataGridViewComboBoxColumn() With {
            .HeaderText = StringTable.GetString1156(),
            .Name = StringTable.GetString326(),
            .Width = 90
            }

        ' The name column gets no items here; its choices come from elsewhere, so rows hold the
        ' GetString8 value until set.
        grid.Columns.Add(cmbNesneAdi)
        ' licomDat Kodu combobox sütunu
        Dim cmbLicomDat As New DataGridViewComboBoxColumn() With {
            .HeaderText = StringTable.CachedString490(),
            .Name = StringTable.GetString997(),
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
            }
        ' This column's items are supplied later by LoadFileLists, and Fill makes it take all
        ' width the fixed-width columns leave.
        grid.Columns.Add(cmbLicomDat)

        ' Combobox sütunu
        grid.Columns.Add(New DataGridViewComboBoxColumn() With {
            .HeaderText = StringTable.GetString1157(),
            .Name = StringTable.GetString1001(),
            .Width = 75
            })
        ' This combo column, and the next one, get a fixed set of three choices, repeated
        ' identically in BuildSecondaryGrid so both grids accept the same values.
        DirectCast(grid.Columns(StringTable.GetString1001()), DataGridViewComboBoxColumn).Items.AddRange(StringTable.GetString1158(), StringTable.GetString1159(), StringTable.GetString1160())

        ' Combobox sütunu
        grid.Columns.Add(New DataGridViewComboBoxColumn() With {
            .HeaderText = StringTable.GetString1161(),
            .Name = StringTable.GetString1000(),
            .Width = 80
            })
        DirectCast(grid.Columns(StringTable.GetString1000()), DataGridViewComboBoxColumn).Items.AddRange(StringTable.GetString1162(), StringTable.GetString1163(), StringTable.GetString1164())

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .HeaderText = StringTable.GetString1165(),
            .Name = StringTable.GetString327(),
            .Width = 50
            })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
        .HeaderText = StringTable.CachedString492(),
        .Name = StringTable.GetString998(),
        .Width = 35
         })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .HeaderText = StringTable.GetString1166(),
            .Name = StringTable.GetString328(),
            .Width = 55
            })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .HeaderText = StringTable.GetString820(),
            .Name = StringTable.GetString999(),
            .Width = 50
            })

        ' Son checkbox sütunu
        grid.Columns.Add(New DataGridViewCheckBoxColumn() With {
            .HeaderText = StringTable.GetString1167(),
            .Name = StringTable.GetString325(),
            .Width = 40
            })

        ' Varsayılan satırları ekle (19 satır)
        grid.Rows.Clear()
        grid.AllowDrop = True
        ' Only the code column sorts on a header click; its order is decided by CompareSortValues.
        grid.Columns(StringTable.GetString997()).SortMode = DataGridViewColumnSortMode.Automatic
        ' Adds 19 starting rows. The first value is False, so every row starts disabled and
        ' greyed; the nine values fill the first nine columns in order and the last checkbox
        ' column keeps its default.
        For i As Integer = 1 To 19
            grid.Rows.Add(False, StringTable.GetString8(), StringTable.GetString8(), StringTable.GetString8(), StringTable.GetString8(), StringTable.GetString47(), StringTable.GetString47(), StringTable.GetString47(), StringTable.GetString68())
        Next
    End Sub
    ' DataGridViewComboBoxCell değer hatasını önlemek için
    Private Sub HandleGridDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        ' Combo cells whose value is not among their items raise DataError, for example a code
        ' cell after LoadFileLists changes the list; not throwing keeps the grid usable and the
        ' stored value untouched.
        e.ThrowException = False
    End Sub

    ' İlk checkbox değiştirildiğinde hücreleri etkinleştir/devre dışı bırak
    Private Sub HandleCheckboxCellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Reacts only to the enable checkbox in column 0 and ignores header clicks, where RowIndex
        ' is -1.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim row As DataGridViewRow = TeamSettingsGrid.Rows(e.RowIndex)
            ' Convert.ToBoolean turns an unset cell (Nothing) into False, so an untouched row
            ' counts as disabled.
            Dim isRfidChecked As Boolean = Convert.ToBoolean(row.Cells(0).Value)
            For i As Integer = 1 To TeamSettingsGrid.ColumnCount - 1
                ' Locks or unlocks every cell after column 0 according to the checkbox, which
                ' CancelEditOfDisabledRow also enforces when editing starts.
                row.Cells(i).ReadOnly = Not isRfidChecked
            Next
            ' Forces a repaint so PaintDisabledCells switches the row between grey and normal
            ' straight away.
            TeamSettingsGrid.InvalidateRow(e.RowIndex)
            If e.RowIndex <> 0 Then
                ' Önceki satırdaki değerleri bu satıra kopyala (sadece önceki satırın checkbox'ı işaretliyse)
                If isRfidChecked AndAlso e.RowIndex > 0 Then
                    Dim prevRow As DataGridViewRow = TeamSettingsGrid.Rows(e.RowIndex - 1)
                    Dim targetRow As DataGridViewRow = TeamSettingsGrid.Rows(e.RowIndex)

                    ' Önceki satırın checkbox değerini al (varsayılan false)
                    Dim prevRfidChecked As Boolean = False
                    If prevRow.Cells(StringTable.GetString324()).Value IsNot Nothing Then
                        prevRfidChecked = Convert.ToBoolean(prevRow.Cells(StringTable.GetString324()).Value)
                    End If

                    ' Sadece önceki satırın checkbox'ı işaretliyse değerleri kopyala
                    If prevRfidChecked Then
                        ' Copies every column except the two checkbox columns, overwriting what
                        ' the row already holds. Example: ticking row 3 while row 2 is ticked
                        ' copies row 2's name, code, both combo choices and the four inputs into
                        ' row 3; unticking never copies.
                        For col As Integer = 0 To TeamSettingsGrid.Columns.Count - 1
                            ' Checkbox sütununu hariç tut
                            If TeamSettingsGrid.Columns(col).Name <> StringTable.GetString324() AndAlso TeamSettingsGrid.Columns(col).Name <> StringTable.GetString325() Then
                                targetRow.Cells(col).Value = prevRow.Cells(col).Value
                            End If
                        Next
                    End If

                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Custom-paints cells that must look disabled in TeamSettingsGrid; header cells (RowIndex -1)
    ''' always keep default painting.
    ''' </summary>
    Private Sub PaintDisabledCells(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex >= 0 Then
            ' Son checkbox sütununu gri yap
            If TeamSettingsGrid.Columns(e.ColumnIndex).Name = StringTable.GetString325() Then
                ' The last checkbox column also depends on the BottomSurface checkbox outside the
                ' grid, so it greys out when either that box or the row's own enable box is
                ' unchecked.
                Dim isChecked As Boolean = BottomSurface.Checked
                Dim rfidChecked As Boolean = Convert.ToBoolean(TeamSettingsGrid.Rows(e.RowIndex).Cells(0).Value)
                If Not isChecked OrElse Not rfidChecked Then
                    Using brush As New SolidBrush(Color.FromArgb(235, 235, 235))
                        e.Graphics.FillRectangle(brush, e.CellBounds)
                    End Using

                    ' The border is drawn one pixel up and left so it lands on the grid line
                    ' shared with the neighbouring cells instead of leaving a doubled line inside
                    ' the cell.
                    Using pen As New Pen(TeamSettingsGrid.GridColor)
                        ' Hücre sınırının 1 piksel soluna taşı
                        e.Graphics.DrawRectangle(pen, e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height)
                    End Using
                    ' Handled stops the grid's own painting, so the grey cell hides its checkbox
                    ' or value; the Return keeps the general block below from painting the same
                    ' cell again.
                    e.Handled = True
                    Return
                End If
            End If

            ' Every column except the enable checkbox turns grey while the row is disabled; column
            ' 0 is always painted normally so it can still be ticked.
            If e.ColumnIndex <> 0 Then
                Dim rfidChecked As Boolean = Convert.ToBoolean(TeamSettingsGrid.Rows(e.RowIndex).Cells(0).Value)
                If Not rfidChecked Then
                    Using brush As New SolidBrush(Color.FromArgb(235, 235, 235))
                        e.Graphics.FillRectangle(brush, e.CellBounds)
                    End Using

                    Using pen As New Pen(TeamSettingsGrid.GridColor)
                        ' Hücre sınırının 1 piksel soluna taşı
                        e.Graphics.DrawRectangle(pen, e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height)
                    End Using
                    e.Handled = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Pushes a pending edit into the cell value at once, so a checkbox tick or combo pick is
    ''' visible through Cells(...).Value to the other handlers before the cell loses focus.
    ''' </summary>
    Private Sub CommitGridEdit(sender As Object, e As EventArgs)
        If TeamSettingsGrid.IsCurrentCellDirty Then
            TeamSettingsGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ' Hücreler sadece ilk checkbox checkli ise düzenlenebilir
    Private Sub CancelEditOfDisabledRow(sender As Object, e As DataGridViewCellCancelEventArgs)
        ' Refuses editing of any cell after column 0 while the row's enable checkbox is not
        ' ticked, backing up the ReadOnly flags set on the checkbox click.
        If e.ColumnIndex > 0 AndAlso Not Convert.ToBoolean(TeamSettingsGrid.Rows(e.RowIndex).Cells(0).Value) Then
            e.Cancel = True
        End If
    End Sub
    ' ComboBox editörünü açmayı sağla
    Private Sub OpenComboOnClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Opens the editor and drops its list in one click, but only on a combo column of a data
        ' row whose enable checkbox is ticked.
        If TypeOf TeamSettingsGrid.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn AndAlso e.RowIndex >= 0 AndAlso Convert.ToBoolean(TeamSettingsGrid.Rows(e.RowIndex).Cells(0).Value) Then
            TeamSettingsGrid.BeginEdit(True)
            ' The editing control exists only after BeginEdit, which is why the drop-down is set
            ' after it.
            CType(TeamSettingsGrid.EditingControl, ComboBox).DroppedDown = True
        End If
    End Sub
    ' DataGridViewComboBoxCell değer hatasını önlemek için
    Private Sub HandleSecondaryGridDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        ' Same suppression as HandleGridDataError, for invalid combo values.
        e.ThrowException = False
    End Sub
    ''' <summary>
    ''' Makes the last checkbox column behave like a single choice: a click on it in an enabled row
    ''' sets that column to False in every other row.
    ''' </summary>
    Private Sub UncheckOtherRows(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 AndAlso TeamSettingsGrid.Columns(e.ColumnIndex).Name = StringTable.GetString325() Then
            ' Checkbox tıklaması - sadece bir satır seçili olsun
            If Convert.ToBoolean(TeamSettingsGrid.Rows(e.RowIndex).Cells(0).Value) = True Then
                ' Diğer tüm checkbox'ları kapat
                For Each row As DataGridViewRow In TeamSettingsGrid.Rows
                    If row.Index <> e.RowIndex Then
                        row.Cells(StringTable.GetString325()).Value = False
                    End If
                Next
                ' EndEdit commits the clicked cell so the values just changed and the clicked one
                ' are consistent when the grid repaints.
                TeamSettingsGrid.EndEdit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Remembers which row the mouse was pressed on and a small box around the press point.
    ''' Example: with a 4×4 drag size and a press at (100, 50), the box spans (98, 48) to (102, 52);
    ''' a press outside any row clears it.
    ''' </summary>
    Private Sub RecordDragStart(sender As Object, e As MouseEventArgs)
        Dim hti As DataGridView.HitTestInfo = TeamSettingsGrid.HitTest(e.X, e.Y)
        _dragRowIndex = hti.RowIndex

        If _dragRowIndex <> -1 Then
            Dim dragSize As Size = SystemInformation.DragSize
            _dragBox = New Rectangle(New Point(CInt(e.X - dragSize.Width / 2), CInt(e.Y - dragSize.Height / 2)), dragSize)
        Else
            _dragBox = Rectangle.Empty
        End If
    End Sub
    Private Sub StartRowDrag(sender As Object, e As MouseEventArgs)
        ' A drag starts only while the left button is held and the pointer has left the box, so
        ' small movements during an ordinary click do not start one.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left AndAlso _dragBox <> Rectangle.Empty AndAlso Not _dragBox.Contains(e.X, e.Y) Then
            ' The row object itself is the drag data, read back in DropRow; the box is cleared so
            ' one press starts at most one drag.
            TeamSettingsGrid.DoDragDrop(TeamSettingsGrid.Rows(_dragRowIndex), DragDropEffects.Move)
            _dragBox = Rectangle.Empty
        End If
    End Sub
    Private Sub AllowRowDragMove(sender As Object, e As DragEventArgs)
        ' Every drag over the grid is accepted as a move without checking the data type.
        e.Effect = DragDropEffects.Move
    End Sub
    Private Sub DropRow(sender As Object, e As DragEventArgs)
        ' Drag events give screen coordinates, so they are converted to grid client coordinates
        ' before hit-testing.
        Dim p As Point = TeamSettingsGrid.PointToClient(New Point(e.X, e.Y))
        Dim targetRowIndex As Integer = TeamSettingsGrid.HitTest(p.X, p.Y).RowIndex

        ' Dropping outside any row or back on the source row changes nothing.
        If targetRowIndex <> -1 AndAlso targetRowIndex <> _dragRowIndex Then
            Dim draggedRow As DataGridViewRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)

            ' Satırı taşı
            TeamSettingsGrid.Rows.RemoveAt(_dragRowIndex)
            ' The row is removed before it is inserted. Example: dragging row 2 onto row 5 removes
            ' index 2, rows 3 to 5 shift up, and the row is inserted at index 5, ending below the
            ' row it was dropped on.
            TeamSettingsGrid.Rows.Insert(targetRowIndex, draggedRow)
            TeamSettingsGrid.ClearSelection()
            TeamSettingsGrid.Rows(targetRowIndex).Selected = True

            ' Each move is logged with its source and target indexes.
            LogQueue.WriteLogEntry(StringTable.GetString1168(), String.Format(StringTable.GetString1169(), _dragRowIndex, targetRowIndex), True)
        End If
    End Sub
    ''' <summary>
    ''' Custom comparison used only for the code column; other columns keep the grid's default
    ''' comparison.
    ''' </summary>
    Private Sub CompareSortValues(sender As Object, e As DataGridViewSortCompareEventArgs)
        If e.Column.Name = StringTable.GetString997() Then
            Dim val1 As String = If(e.CellValue1 Is Nothing OrElse IsDBNull(e.CellValue1), StringTable.GetString8(), e.CellValue1.ToString().Trim())
            Dim val2 As String = If(e.CellValue2 Is Nothing OrElse IsDBNull(e.CellValue2), StringTable.GetString8(), e.CellValue2.ToString().Trim())
            ' DataGridView reverses a custom SortResult in descending order, so multiplying by
            ' this direction cancels that reversal for the blank cases below.
            Dim direction As Integer = If(TeamSettingsGrid.SortOrder = SortOrder.Descending, -1, 1)

            ' Boş değerler en alta gelsin
            If val1 = StringTable.GetString8() AndAlso val2 <> StringTable.GetString8() Then
                ' A row holding the GetString8 value, or Nothing or DBNull, which are mapped to
                ' it, sorts after a filled row in both directions, so blank codes always stay at
                ' the bottom.
                e.SortResult = 1 * direction
                e.Handled = True
            ElseIf val1 <> StringTable.GetString8() AndAlso val2 = StringTable.GetString8() Then
                e.SortResult = -1 * direction
                e.Handled = True
            ElseIf val1 = StringTable.GetString8() AndAlso val2 = StringTable.GetString8() Then
                e.SortResult = 0
                e.Handled = True
            Else
                ' Filled values compare trimmed through String.Compare, which is culture-sensitive
                ' and case-sensitive; this result is not multiplied, so the grid's reversal gives
                ' the descending order.
                e.SortResult = String.Compare(val1, val2)
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tab jumps to the name cell of the next row whose enable checkbox is ticked, and Shift+Tab to
    ''' the previous one, skipping disabled rows.
    ''' </summary>
    Private Sub MoveToNextCheckedRow(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Tab Then
            Dim forward As Boolean = Not e.Shift
            Dim currentRow As Integer = TeamSettingsGrid.CurrentCell.RowIndex
            Dim row As DataGridViewRow
            Dim rfid As Boolean

            Do
                If forward Then
                    currentRow += 1
                    ' If no ticked row exists in that direction the handler exits without setting
                    ' Handled, so the grid's normal Tab behaviour applies.
                    If currentRow >= TeamSettingsGrid.Rows.Count Then Exit Sub
                Else
                    currentRow -= 1
                    If currentRow < 0 Then Exit Sub
                End If

                row = TeamSettingsGrid.Rows(currentRow)
                ' İlk checkbox kontrolü
                rfid = False
                If row.Cells(StringTable.GetString324()).Value IsNot Nothing Then
                    rfid = Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value)
                End If
            Loop Until rfid

            ' The loop ends only on a ticked row, so row here is always an enabled row; focus
            ' lands on its name column.
            TeamSettingsGrid.CurrentCell = row.Cells(StringTable.GetString326())
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Builds SizingGrid as a single fixed row with no headers, scroll bars or new-row line, using
    ''' the same column names and order as TeamSettingsGrid minus the final checkbox column, so
    ''' handlers and code that read by column name work on both grids.
    ''' </summary>
    Public Sub BuildSecondaryGrid()
        Dim grid As DataGridView = SizingGrid
        grid.Columns.Clear()
        grid.AutoGenerateColumns = False
        ' Başlıkları ve header alanlarını gizle
        grid.RowHeadersVisible = False
        grid.ColumnHeadersVisible = False
        grid.EditMode = DataGridViewEditMode.EditOnEnter
        grid.AllowUserToAddRows = False ' Yeni satır ekleme satırını kaldır
        grid.ScrollBars = ScrollBars.None ' Kaydırma çubuklarını kaldır
        ' 26 pixels fits exactly one row plus the border, which is why scroll bars and the new-row
        ' line are switched off.
        grid.Height = 26 ' Tek satır yüksekliği + border

        ' İlk Checkbox sütunu (satır aktif/pasif)
        grid.Columns.Add(New DataGridViewCheckBoxColumn() With {
            .Name = StringTable.GetString324(),
            .Width = 40
            })
        ' Combobox sütunu
        Dim cmbNesneAdi2 As New DataGridViewComboBoxColumn() With {
            .Name = StringTable.GetString326(),
            .Width = 90
            }
        ' The name column holds only this one item, matching the name put into the default row
        ' below so the cell value is valid.
        cmbNesneAdi2.Items.Add(StringTable.GetString256())
        grid.Columns.Add(cmbNesneAdi2)

        ' licomDat Kodu combobox sütunu
        Dim cmbLicomDat2 As New DataGridViewComboBoxColumn() With {
            .Name = StringTable.GetString997(),
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
            }
        grid.Columns.Add(cmbLicomDat2)

        ' Combobox sütunu
        grid.Columns.Add(New DataGridViewComboBoxColumn() With {
            .Name = StringTable.GetString1001(),
            .Width = 75
            })
        DirectCast(grid.Columns(StringTable.GetString1001()), DataGridViewComboBoxColumn).Items.AddRange(StringTable.GetString1158(), StringTable.GetString1159(), StringTable.GetString1160())
        ' Combobox sütunu
        grid.Columns.Add(New DataGridViewComboBoxColumn() With {
            .Name = StringTable.GetString1000(),
            .Width = 80
            })
        DirectCast(grid.Columns(StringTable.GetString1000()), DataGridViewComboBoxColumn).Items.AddRange(StringTable.GetString1162(), StringTable.GetString1163(), StringTable.GetString1164())

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = StringTable.GetString327(),
            .Width = 50
            })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = StringTable.GetString998(),
            .Width = 35
            })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = StringTable.GetString328(),
            .Width = 55
            })

        ' Giriş sütunu
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = StringTable.GetString999(),
            .Width = 50
            })

        ' Varsayılan satırı ekle
        grid.Rows.Clear()
        ' The single row starts ticked, so it is editable at once; the values fill the nine
        ' columns in order, with the two fixed combo columns set to the second and first of their
        ' three items.
        grid.Rows.Add(True, StringTable.GetString256(), StringTable.GetString8(), StringTable.GetString1159(), StringTable.GetString1162(), StringTable.GetString47(), StringTable.GetString1170(), StringTable.GetString1171(), StringTable.GetString68())
    End Sub

    ''' <summary>
    ''' Commits pending edits in both grids, so whichever grid the user was editing has its value
    ''' stored when this event fires.
    ''' </summary>
    Private Sub CommitSecondaryGridEdit(sender As Object, e As EventArgs)
        If SizingGrid.IsCurrentCellDirty Then
            SizingGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
        If TeamSettingsGrid.IsCurrentCellDirty Then
            TeamSettingsGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ''' <summary>
    ''' SizingGrid counterpart of the read-only toggle: the enable checkbox in column 0 locks or
    ''' unlocks the rest of the row, without the row copying done in TeamSettingsGrid.
    ''' </summary>
    Private Sub ToggleRowReadOnly(sender As Object, e As DataGridViewCellEventArgs)
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim isRfidChecked As Boolean = Convert.ToBoolean(SizingGrid.Rows(e.RowIndex).Cells(0).Value)
            For i As Integer = 1 To SizingGrid.ColumnCount - 1
                SizingGrid.Rows(e.RowIndex).Cells(i).ReadOnly = Not isRfidChecked
            Next
            SizingGrid.InvalidateRow(e.RowIndex)
        End If
    End Sub
    Private Sub PaintDisabledCell(sender As Object, e As DataGridViewCellPaintingEventArgs)
        ' Greys every cell after column 0 while the row's enable checkbox is unchecked, with the
        ' same shifted border and suppressed default painting as PaintDisabledCells.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex <> 0 AndAlso Not Convert.ToBoolean(SizingGrid.Rows(e.RowIndex).Cells(0).Value) Then
            Using brush As New SolidBrush(Color.FromArgb(235, 235, 235))
                e.Graphics.FillRectangle(brush, e.CellBounds)

                Using pen As New Pen(SizingGrid.GridColor)
                    ' Hücre sınırının 1 piksel soluna taşı
                    e.Graphics.DrawRectangle(pen, e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height)
                End Using
                e.Handled = True
            End Using

        End If
    End Sub
    ' ComboBox editörünü açmayı sağla
    Private Sub OpenComboDropDown(sender As Object, e As DataGridViewCellEventArgs)
        ' Same one-click drop-down as OpenComboOnClick, for SizingGrid; the TryCast skips opening
        ' when the editor is not a ComboBox.
        If TypeOf SizingGrid.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn AndAlso e.RowIndex >= 0 AndAlso Convert.ToBoolean(SizingGrid.Rows(e.RowIndex).Cells(0).Value) Then
            SizingGrid.BeginEdit(True)
            Dim combo As ComboBox = TryCast(SizingGrid.EditingControl, ComboBox)
            If combo IsNot Nothing Then
                combo.DroppedDown = True
            End If
        End If
    End Sub
    ' DataGridViewComboBoxCell değer hatasını önlemek için
    Private Sub SuppressGridDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        ' Same DataError suppression, for SizingGrid.
        e.ThrowException = False
    End Sub


    ''' <summary>
    ''' Restores the backup named by JobStore.BackupName first, so LoadFileList then reads the
    ''' restored state.
    ''' </summary>
    Private Sub OnLaunchClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        BackupManager.RestoreBackup(JobStore.BackupName)

        LoadFileList()

    End Sub
    ''' <summary>
    ''' The log window is modal; Using disposes it as soon as the dialog closes.
    ''' </summary>
    Private Sub ShowLogWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        Using logWindow As LogForm = New LogForm()
            logWindow.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Exposes the _importOptions field directly; reads and writes go straight through with no
    ''' checks.
    ''' </summary>
    Public Property Document As RowReader.CutOptimizer
        Get
            Return _importOptions
        End Get
        Set(ByVal value As RowReader.CutOptimizer)
            _importOptions = value
        End Set
    End Property

    ''' <summary>
    ''' Attaches the form to the shared router application object, creating and showing a new one
    ''' only when AppState holds none; both AppState.RouterApp and _alphaCamApp always end up
    ''' pointing at the same object or at Nothing.
    ''' </summary>
    Public Sub StartAlphaCam()
        Try

            ' An existing shared instance is reused without checking that it still responds; the
            ' monitor timer handles that.
            If Not AppState.RouterApp Is Nothing Then
                _alphaCamApp = AppState.RouterApp

            Else

                Dim newApp As AlphaCAMRouter.App = New AlphaCAMRouter.AppClass()
                AppState.RouterApp = newApp
                _alphaCamApp = newApp
                If Not _alphaCamApp Is Nothing Then
                    _alphaCamApp.Visible = True
                End If

            End If
        Catch ex As Exception
            ' The message is shown and logged twice, once with each flag value, and both
            ' references are cleared so later checks see no application.
            Dim mesaj As String = Messages.Format(Messages.Text67, ex.Message)
            MessageBox.Show(mesaj)
            LogQueue.WriteLogEntry(StringTable.GetString1047(), mesaj, True)
            LogQueue.WriteLogEntry(StringTable.GetString1047(), mesaj, False)
            AppState.RouterApp = Nothing
            _alphaCamApp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Restarts polling from a clean state: every five seconds, with no exit prompt possible during
    ''' the first 45 seconds after this call.
    ''' </summary>
    Private Sub StartMonitorTimer()
        RefreshTimer.Stop()
        RefreshTimer.Interval = 5000 ' 5 saniye
        ResetMonitorState()
        ' _lastSaveTime is the earliest moment an exit prompt may appear; here it gives the
        ' application 45 seconds to start up.
        _lastSaveTime = DateTime.Now.AddSeconds(45)
        RefreshTimer.Start()
    End Sub
    ''' <summary>
    ''' Each tick checks the connection unless IsBusy reports work in progress, in which case the
    ''' tick does nothing and no failure is counted.
    ''' </summary>
    Private Sub OnMonitorTick(sender As Object, e As EventArgs)
        If Not IsBusy() Then
            Dim hataMesaji As String = StringTable.GetString8()

            ' OrElse means a reconnect is attempted only after the responsiveness check fails;
            ' success of either clears all failure tracking.
            If CheckAppResponding(hataMesaji) OrElse RestartAlphaCam(hataMesaji) Then
                ' Bağlantı başarılı
                ResetMonitorState()
                Return
            End If

            ' Bağlantı başarısız olduysa, deneme sayısını artır
            If Not _firstAttemptTime.HasValue Then
                _firstAttemptTime = DateTime.Now
            End If

            ' _dragStartY is used here as the consecutive failure counter, reset by
            ' ResetMonitorState; the log line shows it against a fixed 3.
            _dragStartY += 1

            ' Deneme sayısını logla
            LogQueue.WriteLogEntry(StringTable.GetString1047(), StringTable.GetString1172() & _dragStartY.ToString() & StringTable.CachedString397() & 3.ToString() & StringTable.GetString1173() & hataMesaji, False)

            ' Belirlenen tarihe ulaşıldıktan sonra 3 deneme kontrolü yap
            If DateTime.Now >= _lastSaveTime Then
                ' Eğer 3 deneme yapıldıysa ve ilk denemeden 60 saniye geçmişse
                If (DateTime.Now - _firstAttemptTime.Value).TotalSeconds >= 60 AndAlso _dragStartY >= 3 AndAlso Not _exitPrompted Then
                    ' The prompt needs the grace time passed, 60 seconds since the first failure,
                    ' at least 3 failures, and no prompt already shown. Example: started at 0 s
                    ' with failures on every tick from 5 s, the prompt appears at 65 s with the
                    ' counter at 13.
                    _exitPrompted = True

                    ' Timer'ı durdur ve kullanıcıya sor
                    RefreshTimer.Stop()

                    ' Connection başarısız: Kullanıcıya sordur
                    Dim sonuc As DialogResult = MessageBox.Show(Messages.Text16, Messages.Text17, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    ' Stopping the timer beforehand keeps ticks from running again while this
                    ' modal dialog waits for an answer.
                    If sonuc = DialogResult.Yes Then
                        LogQueue.WriteLogEntry(StringTable.GetString242(), StringTable.GetString1174(), True)
                        LogQueue.WriteLogEntry(StringTable.GetString242(), StringTable.GetString1174(), False)
                        AppState.RouterApp = Nothing
                        _alphaCamApp = Nothing
                        ' On Yes the references are dropped, the application processes are closed
                        ' and this program exits.
                        UpdateManager.CloseAlphaCamProcesses()
                        Application.Exit()
                    Else
                        ' On No the counters are cleared and the next prompt is held back at least
                        ' 60 seconds; a new 60-second window also starts from the next failure.
                        ResetMonitorState()
                        _lastSaveTime = DateTime.Now.AddSeconds(60) ' Kullanıcı "No" derse, bir sonraki kontrol zamanını 1 dakika sonrasına atarak timer'ı yeniden başlat
                        RefreshTimer.Start()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests the shared instance by running a command and comparing its text result with an
    ''' expected value; any other result, no instance, or an exception returns False with the reason
    ''' in errorMessage.
    ''' </summary>
    Private Function CheckAppResponding(ByRef errorMessage As String) As Boolean
        Try
            ' Mevcut instance'ı kullanmayı dene
            If Not AppState.RouterApp Is Nothing Then
                ' The call goes through the IAlphaCamApp interface, and a failure of the remote
                ' object surfaces as an exception handled below.
                Dim runResult As Object = CType(AppState.RouterApp, AlphaCAMRouter.IAlphaCamApp).Run(StringTable.GetString1176())
                If runResult IsNot Nothing AndAlso runResult.ToString() = StringTable.GetString1177() Then
                    Return True
                Else
                    errorMessage = StringTable.GetString1178()
                    Return False
                End If
            Else
                errorMessage = StringTable.GetString1175()
                Return False
            End If

        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reconnects only when the application process is still running; if it is gone, both
    ''' references are cleared and no new process is started here.
    ''' </summary>
    Private Function RestartAlphaCam(ByRef errorMessage As String) As Boolean
        If Not IsAlphaCamRunning() Then
            ' Process çalışmıyor, bağlantıyı temizle
            AppState.RouterApp = Nothing
            _alphaCamApp = Nothing
            errorMessage = StringTable.GetString1179()
            Return False
        Else
            ' Process çalışıyor, yeni instance oluştur
            Try
                ' A fresh object is created, shown and stored in both references before the check,
                ' so even when the check fails the next tick tests this new object.
                Dim instance As AlphaCAMRouter.App = New AlphaCAMRouter.AppClass()
                instance.Visible = True
                AppState.RouterApp = instance
                _alphaCamApp = instance
                ' Şimdi bağlantıyı dene
                Return CheckAppResponding(errorMessage)
            Catch ex As Exception
                AppState.RouterApp = Nothing
                _alphaCamApp = Nothing
                errorMessage = ex.Message
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Any process with the given name counts, whether or not it belongs to this session; errors
    ''' while listing processes count as not running.
    ''' </summary>
    Private Shared Function IsAlphaCamRunning() As Boolean
        Try
            Dim prc() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName(StringTable.GetString1180())
            Return prc.Any()
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Clears the prompt flag, failure counter and first-failure time, but leaves _lastSaveTime, so
    ''' a pending delay before the next prompt stays in force.
    ''' </summary>
    Private Sub ResetMonitorState()
        _exitPrompted = False
        _dragStartY = 0
        _firstAttemptTime = Nothing
    End Sub

End Class
End Namespace
