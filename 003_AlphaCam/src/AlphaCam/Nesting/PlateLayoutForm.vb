' Edits the stored list of plates, each with a size and an optional inner region, and keeps a
' LayoutPreview drawing in step with the numeric fields. Choosing a list entry fills the fields,
' and field edits clamp the region inside the plate before redrawing. The preview reports X/Y
' positions back into the offset fields. The shared suppressEvents flag marks code-driven value
' changes so the ValueChanged handlers do not run again in a chain. Save and delete change the
' in-memory list, write the whole list through BoardRepository, then reload it.
Imports App.Strings

Namespace AlphaCam.Nesting
Public Class PlateLayoutForm
    ''' <summary>
    ''' Bound to _lstPlakalar as its DataSource and replaced on each LoadPlates. Save and delete
    ''' change it in place, then persist all of it.
    ''' </summary>
    Private plates As New List(Of Board)()
    Private suppressEvents As Boolean          ' değerlerin programatik atanmasını temsil eder; bu sırada ValueChanged olayları susar (kendi içlerinde zincirlenmesin diye)
    Private loaded As Boolean         ' BİR KEZ OLUŞTUR - açılışta çift yükleme olmasın diye
    Private ReadOnly preview As LayoutPreview

    Public Sub New()

        InitializeComponent()

        preview = New LayoutPreview With {.Dock = DockStyle.Fill}
        _onizleme.Controls.Add(preview) ' _onizleme paneline ekle
        ' Must run after preview is created, because it subscribes to preview.DimensionsChanged.
        WireEvents()

    End Sub

    Private Sub WireEvents()
        AddHandler _lstPlakalar.SelectedIndexChanged, AddressOf PlateList_SelectedIndexChanged
        AddHandler _btnSil.Click, AddressOf DeleteButton_Click
        AddHandler _chkKucukParca.CheckedChanged, AddressOf Region_ValueChanged
        AddHandler _numEn.ValueChanged, AddressOf PlateSize_ValueChanged
        AddHandler _numBoy.ValueChanged, AddressOf PlateSize_ValueChanged
        AddHandler _numBolgeEn.ValueChanged, AddressOf Region_ValueChanged
        AddHandler _numBolgeBoy.ValueChanged, AddressOf Region_ValueChanged
        AddHandler _numBolgeX.ValueChanged, AddressOf Region_ValueChanged
        AddHandler _numBolgeY.ValueChanged, AddressOf Region_ValueChanged
        AddHandler preview.DimensionsChanged, AddressOf Preview_DimensionsChanged
        AddHandler _btnYeni.Click, Sub() ResetFields()
        AddHandler _btnKaydet.Click, AddressOf SaveButton_Click
        AddHandler _btnKapat.Click, Sub() Close()

    End Sub
    Private Sub PlateLayoutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If loaded Then Return

        loaded = True
        LoadPlates()
        ' Runs after binding so the form opens with the default values and no selected list entry.
        ResetFields()

    End Sub
    Private Sub LoadPlates(Optional ByVal selectName As String = Nothing)

        Try

            plates = BoardRepository.LoadBoards()
            _btnKaydet.Enabled = True

            ' Setting the DataSource to Nothing first makes the ListBox rebind, even when the same
            ' list reference is assigned again.
            _lstPlakalar.DataSource = Nothing
            _lstPlakalar.DataSource = plates

            ' Picks the first name that matches, ignoring case in the current culture. If nothing
            ' matches, the selection is left as the binding set it.
            If Not String.IsNullOrWhiteSpace(selectName) Then
                For index As Integer = 0 To plates.Count - 1
                    If String.Equals(plates(index).Name, selectName, StringComparison.CurrentCultureIgnoreCase) Then
                        _lstPlakalar.SelectedIndex = index
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' If loading fails, plates keeps its previous contents and saving stays disabled until
            ' a later load succeeds.
            _btnKaydet.Enabled = False
            MessageBox.Show(ex.Message, StringTable.GetString239(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub ResetFields()

        _lstPlakalar.ClearSelected()
        ' The flag stops PlateSize_ValueChanged from clamping against half-assigned values. The
        ' defaults centre a region at 70% of each side: (2100 - 1470) / 2 = 315 and (2800 - 1960)
        ' / 2 = 420.
        suppressEvents = True
        _txtAd.Clear()
        _numEn.Value = 2100
        _numBoy.Value = 2800
        _chkKucukParca.Checked = False
        _numBolgeEn.Value = 1470
        _numBolgeBoy.Value = 1960
        _numBolgeX.Value = 315
        _numBolgeY.Value = 420
        suppressEvents = False
        UpdatePreview()
        _txtAd.Focus()

    End Sub
    Private Sub PlateList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim selected As Board = TryCast(_lstPlakalar.SelectedItem, Board)
        ' This is Nothing when the selection is cleared, and the fields then keep their values.
        If selected Is Nothing Then Return

        suppressEvents = True
        _txtAd.Text = selected.Name
        ' NumericUpDown throws if a value falls outside its Minimum/Maximum, so stored plates must
        ' fit the control ranges. No clamping happens here until UpdatePreview.
        _numEn.Value = CDec(selected.Width)
        _numBoy.Value = CDec(selected.Height)
        _chkKucukParca.Checked = selected.IsPlaced
        _numBolgeEn.Value = CDec(selected.ItemWidth)
        _numBolgeBoy.Value = CDec(selected.ItemHeight)
        _numBolgeX.Value = CDec(selected.X)
        _numBolgeY.Value = CDec(selected.Y)
        suppressEvents = False
        UpdatePreview()

    End Sub
    ''' <summary>
    ''' Shrinks the region to fit the new plate size, then pulls its offset back so it stays inside.
    ''' Example: width drops to 1200 with region 1470 at X 315, so the region becomes 1200 and X
    ''' becomes min(315, max(0, 0)) = 0.
    ''' </summary>
    Private Sub PlateSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If suppressEvents Then Return

        suppressEvents = True

        ' Sizes are clamped before offsets because the offset limit uses the already-reduced
        ' region size.
        _numBolgeEn.Value = Math.Min(_numBolgeEn.Value, _numEn.Value)
        _numBolgeBoy.Value = Math.Min(_numBolgeBoy.Value, _numBoy.Value)
        _numBolgeX.Value = Math.Min(_numBolgeX.Value, Math.Max(0D, _numEn.Value - _numBolgeEn.Value))
        _numBolgeY.Value = Math.Min(_numBolgeY.Value, Math.Max(0D, _numBoy.Value - _numBolgeBoy.Value))
        suppressEvents = False
        UpdatePreview()

    End Sub
    Private Sub Region_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Region edits only redraw, because UpdatePreview applies the same clamping itself.
        If suppressEvents Then Return
        UpdatePreview()

    End Sub
    Private Sub UpdatePreview()

        Dim regionEnabled As Boolean = _chkKucukParca.Checked


        ' The region inputs are editable only when the checkbox is ticked. They are still clamped
        ' and sent to the preview when it is not.
        _numBolgeEn.Enabled = regionEnabled
        _numBolgeBoy.Enabled = regionEnabled
        _numBolgeX.Enabled = regionEnabled
        _numBolgeY.Enabled = regionEnabled

        suppressEvents = True


        ' Repeats the plate-size clamping so every path leaves the region within the plate before
        ' drawing.
        _numBolgeEn.Value = Math.Min(_numBolgeEn.Value, _numEn.Value)
        _numBolgeBoy.Value = Math.Min(_numBolgeBoy.Value, _numBoy.Value)
        _numBolgeX.Value = Math.Min(_numBolgeX.Value, Math.Max(0D, _numEn.Value - _numBolgeEn.Value))
        _numBolgeY.Value = Math.Min(_numBolgeY.Value, Math.Max(0D, _numBoy.Value - _numBolgeBoy.Value))
        suppressEvents = False


        preview.SetLayout(
            CDbl(_numEn.Value),
            CDbl(_numBoy.Value),
            regionEnabled,
            CDbl(_numBolgeX.Value),
            CDbl(_numBolgeY.Value),
            CDbl(_numBolgeEn.Value),
            CDbl(_numBolgeBoy.Value)
        )

    End Sub

    ''' <summary>
    ''' Positions from the preview only move the offsets. Each is limited so the region's right and
    ''' bottom edges stay inside the plate. No redraw is started, and Finally clears the flag even
    ''' if an assignment throws.
    ''' </summary>
    Private Sub Preview_DimensionsChanged(ByVal x As Double, ByVal y As Double)


        suppressEvents = True

        Try
            SetClampedValue(_numBolgeX, x, _numEn.Value - _numBolgeEn.Value)
            SetClampedValue(_numBolgeY, y, _numBoy.Value - _numBolgeBoy.Value)
        Finally
            suppressEvents = False
        End Try

    End Sub
    Private Shared Sub SetClampedValue(ByVal input As NumericUpDown, ByVal value As Double, ByVal upperLimit As Decimal)

        Dim clamped As Decimal = ClampValue(input, value, upperLimit)
        ' The assignment is skipped when the value is unchanged, so no ValueChanged event fires.
        If input.Value <> clamped Then input.Value = clamped

    End Sub
    Private Shared Function ClampValue(ByVal input As NumericUpDown, ByVal value As Double, ByVal upperLimit As Decimal) As Decimal

        ' NaN / sonsuz değerler: geçerli minimuma düş
        If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return input.Minimum

        ' Forces upperLimit into the control's range, so a region wider than the plate (a negative
        ' limit) yields Minimum. Example with DecimalPlaces 0, plate 2100 and region 1470: value
        ' 700.4 rounds to 700, then limit 630 gives 630.
        Dim limit As Decimal = Math.Min(input.Maximum, Math.Max(input.Minimum, upperLimit))
        Dim rounded As Decimal = Decimal.Round(CDec(value), input.DecimalPlaces, MidpointRounding.AwayFromZero)

        Return Math.Max(input.Minimum, Math.Min(rounded, limit))

    End Function

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim board As Board = ReadBoardFromFields()

        ' An invalid board shows a warning and leaves both the list and the storage unchanged.
        If Not board.IsValid() Then
            MessageBox.Show(StringTable.GetString240(), StringTable.GetString241(), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' An entry with the same name, ignoring case, is replaced. The new board is appended, so
        ' an edited plate moves to the end of the list.
        Dim existing As Board = plates.FirstOrDefault(Function(item) String.Equals(item.Name, board.Name, StringComparison.CurrentCultureIgnoreCase))

        If existing IsNot Nothing Then
            plates.Remove(existing)
        End If

        plates.Add(board)

        Try
            BoardRepository.SaveBoards(plates)
            ' Reloads from storage and selects the saved plate by name, which refills the fields
            ' from the stored data.
            LoadPlates(board.Name)
            LogQueue.WriteLogEntry(StringTable.GetString242(), StringTable.GetString243() & board.Name, False)
            MessageBox.Show(StringTable.GetString244() & board.Name & StringTable.GetString245(), StringTable.GetString238(), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LogQueue.WriteLogEntry(StringTable.GetString88(), StringTable.GetString246() & ex.Message, False)
            MessageBox.Show(ex.Message, StringTable.GetString239(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim selected As Board = TryCast(_lstPlakalar.SelectedItem, Board)
        If selected Is Nothing Then Return

        If MessageBox.Show(StringTable.GetString244() & selected.Name & StringTable.GetString247(), StringTable.GetString238(), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If

        ' Removal is by reference, because SelectedItem is one of the objects in plates.
        plates.Remove(selected)

        Try
            BoardRepository.SaveBoards(plates)
            LoadPlates()
            ' Resetting after the reload clears whatever selection the rebinding produced.
            ResetFields()
        Catch ex As Exception
            MessageBox.Show(ex.Message, StringTable.GetString239(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a new Board from the current fields with a trimmed name. The region values are copied
    ''' even when the region checkbox is unticked.
    ''' </summary>
    Private Function ReadBoardFromFields() As Board

        Dim board As New Board()
        board.Name = _txtAd.Text.Trim()
        board.Width = CDbl(_numEn.Value)
        board.Height = CDbl(_numBoy.Value)
        board.IsPlaced = _chkKucukParca.Checked
        board.X = CDbl(_numBolgeX.Value)
        board.Y = CDbl(_numBolgeY.Value)
        board.ItemWidth = CDbl(_numBolgeEn.Value)
        board.ItemHeight = CDbl(_numBolgeBoy.Value)

        Return board

    End Function
End Class
End Namespace
