Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' The Optimize tab: the stock plates of the plates file, each with a pick box and a count, and a
''' button that opens the plate editor. PublishParts hands the picked plates to the nesting as
''' AppState.Sheets.
''' </summary>
Public Class CutPlanPanel
    Inherits UserControl

    Private ReadOnly _plateGrid As New DataGridView()
    Private ReadOnly _editButton As New Button()
    Private ReadOnly _pickColumn As New DataGridViewCheckBoxColumn()
    Private ReadOnly _countColumn As New DataGridViewTextBoxColumn()

    ''' <summary>
    ''' The user's choices by plate name, kept across reloads. A plate seen for the first time is
    ''' picked with count 0, which the nesting reads as "as many as needed".
    ''' </summary>
    Private ReadOnly _unpicked As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
    Private ReadOnly _counts As New Dictionary(Of String, Integer)(StringComparer.CurrentCultureIgnoreCase)
    Private _loaded As Boolean

    Public Sub New()
        _pickColumn.HeaderText = StringTable.GetString1155()
        _pickColumn.Width = 40
        _countColumn.HeaderText = StringTable.CachedString488()
        _countColumn.Width = 60

        Dim nameColumn As New DataGridViewTextBoxColumn() With {.HeaderText = StringTable.GetString208(), .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill}
        Dim widthColumn As New DataGridViewTextBoxColumn() With {.HeaderText = StringTable.GetString211(), .ReadOnly = True, .Width = 70}
        Dim heightColumn As New DataGridViewTextBoxColumn() With {.HeaderText = StringTable.GetString214(), .ReadOnly = True, .Width = 70}

        _plateGrid.Dock = DockStyle.Fill
        _plateGrid.AllowUserToAddRows = False
        _plateGrid.AllowUserToDeleteRows = False
        _plateGrid.RowHeadersVisible = False
        _plateGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _plateGrid.Columns.AddRange(New DataGridViewColumn() {_pickColumn, nameColumn, widthColumn, heightColumn, _countColumn})

        _editButton.Text = StringTable.GetString238()
        _editButton.Dock = DockStyle.Bottom
        _editButton.Height = 30
        AddHandler _editButton.Click, AddressOf EditPlates

        Controls.Add(_plateGrid)
        Controls.Add(_editButton)
    End Sub

    ''' <summary>
    ''' Reads the plates file again and rebuilds the list, keeping each plate's pick and count. A
    ''' file that cannot be read is reported and leaves the list empty.
    ''' </summary>
    Public Sub ReloadAll()
        RememberChoices()
        _loaded = True
        _plateGrid.Rows.Clear()

        Dim boards As List(Of Board)
        Try
            boards = BoardRepository.LoadBoards()
        Catch ex As Exception
            MessageBox.Show(ex.Message, StringTable.GetString239(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        For Each board As Board In boards
            Dim count As Integer = 0
            _counts.TryGetValue(board.Name, count)

            Dim index As Integer = _plateGrid.Rows.Add(Not _unpicked.Contains(board.Name), board.Name, NumericText.FormatNumber(board.Width), NumericText.FormatNumber(board.Height), count.ToString())
            _plateGrid.Rows(index).Tag = board
        Next
    End Sub

    ''' <summary>
    ''' Replaces AppState.Sheets with one sheet per picked plate, built by Board.ToPiece with the
    ''' plate's count (a count that is not a number, or below 0, counts as 0). Returns False when
    ''' plates are listed but none is picked; the message then appears only while the panel is on
    ''' screen. With no plate at all the nesting uses the form's plate size.
    ''' </summary>
    Public Function PublishParts() As Boolean
        If Not _loaded Then ReloadAll()
        _plateGrid.EndEdit()

        Dim sheets As New List(Of Sheet)
        For Each row As DataGridViewRow In _plateGrid.Rows
            Dim board As Board = TryCast(row.Tag, Board)
            If board Is Nothing OrElse Not Convert.ToBoolean(row.Cells(_pickColumn.Index).Value) Then Continue For

            sheets.Add(board.ToPiece(CountOf(row)))
        Next

        AppState.Sheets.Clear()
        AppState.Sheets.AddRange(sheets)

        If sheets.Count = 0 AndAlso _plateGrid.Rows.Count > 0 Then
            Dim host As Form = FindForm()
            If host IsNot Nothing AndAlso host.Visible Then MessageBox.Show(Messages.Text32, Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens the plate editor and reloads the list after it closes, so saved plates appear.
    ''' </summary>
    Private Sub EditPlates(sender As Object, e As EventArgs)
        Using editor As New PlateLayoutForm()
            editor.ShowDialog(FindForm())
        End Using
        ReloadAll()
    End Sub

    Private Sub RememberChoices()
        _plateGrid.EndEdit()
        For Each row As DataGridViewRow In _plateGrid.Rows
            Dim board As Board = TryCast(row.Tag, Board)
            If board Is Nothing Then Continue For

            If Convert.ToBoolean(row.Cells(_pickColumn.Index).Value) Then
                _unpicked.Remove(board.Name)
            Else
                _unpicked.Add(board.Name)
            End If
            _counts(board.Name) = CountOf(row)
        Next
    End Sub

    Private Function CountOf(row As DataGridViewRow) As Integer
        Dim count As Double = NumericText.ParseObject(row.Cells(_countColumn.Index).Value)
        If Double.IsNaN(count) OrElse count < 0 Then Return 0
        Return CInt(Math.Min(count, Integer.MaxValue))
    End Function
End Class
End Namespace
