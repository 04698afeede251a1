' Checks the main form's inputs before a run and returns False at the first check that fails,
' after showing a message and moving focus or the grid's current cell to the offending field.
' ValidateAll checks, in order: the required text boxes, the handle settings and the bottom
' settings (each only when its checkbox is ticked), each row of the parameter grid, and finally
' the enabled rows of the two tool-path grids. It uses ValidateComboSelection for combo boxes and
' IsMatchingCategory for two text-valued grid rows. SetCellToolTip runs separately as a
' cell-formatting handler and gives each parameter-grid row a tooltip based on its parameter name.
Imports AlphaCam.Nesting
Imports App.Strings

Namespace AlphaCamRouter.Forms
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Returns True only when every check passes. Each check that fails shows its own message and
    ''' returns at once, so the user only ever sees the first problem found.
    ''' </summary>
    Public Function ValidateAll() As Boolean
        ' The log entry is written on every call, before any check runs, whether validation later
        ' passes or fails.
        LogQueue.WriteLogEntry(StringTable.GetString1078(), StringTable.GetString1079(), False)

        ' One Try covers every check. An exception, such as a column name that row.Cells does not
        ' know or an enable cell that Convert.ToBoolean cannot convert, is reported in the Catch
        ' and counts as a failure.
        Try
            ' These are control names. Each is looked up on the form at run time and doubles as
            ' the fallback label in the warning.
            Dim zorunluKontrolListesi As String() = {
                StringTable.GetString182(), StringTable.GetString181(), StringTable.GetString1080(), StringTable.GetString1081(),
                StringTable.GetString1082(), StringTable.GetString1083()
            }

            For Each anahtar As String In zorunluKontrolListesi
                ' A text box that is not found or is hidden is skipped, so hidden fields never
                ' block validation.
                Dim txtKontrol = ControlFinder.FindControl(Of TextBox)(Me, anahtar)
                If txtKontrol IsNot Nothing AndAlso txtKontrol.Visible Then
                    Dim deger As Double
                    ' Blank text and text that NumericText cannot parse both count as missing. The
                    ' parsed value is not kept.
                    If String.IsNullOrWhiteSpace(txtKontrol.Text) OrElse Not NumericText.TryParseNumber(txtKontrol.Text, deger) Then
                        ' The label starts as the control name, and the chain below swaps in a
                        ' display label for each known key.
                        Dim alanAdi As String = anahtar
                        If anahtar = StringTable.GetString182() Then
                            alanAdi = StringTable.GetString1084()
                        ElseIf anahtar = StringTable.GetString181() Then
                            alanAdi = StringTable.GetString1085()
                        ElseIf anahtar = StringTable.GetString1080() Then
                            alanAdi = StringTable.GetString1086()
                        ElseIf anahtar = StringTable.GetString1081() Then
                            alanAdi = StringTable.GetString1039()
                        ElseIf anahtar = StringTable.GetString1082() Then
                            alanAdi = StringTable.GetString1087()
                        ElseIf anahtar = StringTable.GetString1083() Then
                            alanAdi = StringTable.GetString1088()
                        End If
                        MessageBox.Show(Messages.Format(Messages.Text48, alanAdi), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtKontrol.Focus()
                        ' The focused text is selected so the user can type over it straight away.
                        txtKontrol.SelectAll()
                        Return False
                    End If
                End If
            Next

            ' The handle settings are only checked while HandleEnabled is ticked. When it is
            ' unticked, those controls may hold anything.
            If HandleEnabled.Checked Then
                ' Each combo must name an entry in AppState.Aliases, as checked by
                ' ValidateComboSelection.
                If Not ValidateComboSelection(HandleMilling, StringTable.GetString1089()) Then Return False
                If Not ValidateComboSelection(HandleEntry, StringTable.GetString1090()) Then Return False
                ' The numeric fields below are only tested for whether they parse. Their values
                ' are not range-checked here.
                Dim yenilme, uzamaYuzdesi, maksimumUzama As Double
                If Not NumericText.TryParseNumber(HandleMillingSpeed.Text, yenilme) Then
                    MessageBox.Show(Messages.Text49, Messages.Text14)
                    ' The settings tab is selected before Focus so that the control being focused
                    ' is on the visible page.
                    MainTabs.SelectedTab = SettingsTab
                    HandleMillingSpeed.Focus()
                    Return False
                End If
                If Not NumericText.TryParseNumber(HandleEntrySpeed.Text, uzamaYuzdesi) Then
                    MessageBox.Show(Messages.Text50, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    HandleEntrySpeed.Focus()
                    Return False
                End If
                Dim uskalamaAralik As Integer
                ' HandleEntryCut is parsed into an Integer, unlike the Double targets of the other
                ' handle fields.
                If Not NumericText.TryParseNumber(HandleEntryCut.Text, uskalamaAralik) Then
                    MessageBox.Show(Messages.Text51, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    HandleEntryCut.Focus()
                    Return False
                End If
                If Not NumericText.TryParseNumber(HandleDrill.Text, maksimumUzama) Then
                    MessageBox.Show(Messages.Text52, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    HandleDrill.Focus()
                    Return False
                End If
                If Not NumericText.TryParseNumber(HandleClearance.Text, maksimumUzama) Then
                    MessageBox.Show(Messages.Text53, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    HandleClearance.Focus()
                    Return False
                End If
            End If

            ' The bottom settings follow the same pattern as the handle block and only apply while
            ' BottomSurface is ticked.
            If BottomSurface.Checked Then
                If Not ValidateComboSelection(BottomMilling, StringTable.GetString1091()) Then Return False
                If Not ValidateComboSelection(BottomHinge, StringTable.GetString1092()) Then Return False
                If Not ValidateComboSelection(BottomCleaning, StringTable.GetString1093()) Then Return False
                Dim toplamDaralma, maksimumDaralma As Double
                If Not NumericText.TryParseNumber(BottomMillingSpeed.Text, toplamDaralma) Then
                    MessageBox.Show(Messages.Text54, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    BottomMillingSpeed.Focus()
                    Return False
                End If
                If Not NumericText.TryParseNumber(BottomHingeDrill.Text, maksimumDaralma) Then
                    MessageBox.Show(Messages.Text55, Messages.Text14)
                    MainTabs.SelectedTab = SettingsTab
                    BottomHingeDrill.Focus()
                    Return False
                End If
            End If

            ' The parameter grid is found by name. If it is not found, all of the row checks are
            ' skipped.
            Dim Dgv As DataGridView = ControlFinder.FindControl(Of DataGridView)(Me, StringTable.GetString867())
            If Dgv IsNot Nothing Then
                For Each satir As DataGridViewRow In Dgv.Rows
                    ' The placeholder new row is skipped, and so is any row whose name cell is
                    ' empty. Names are trimmed before they are compared.
                    If Not satir.IsNewRow AndAlso satir.Cells(0).Value IsNot Nothing Then
                        Dim param As String = satir.Cells(0).Value.ToString().Trim()

                        ' Disabled rows are skipped before any check, so their values may be
                        ' invalid.
                        If IsRowDisabled(satir) Then
                            Continue For
                        End If

                        ' Rows whose name starts with this prefix are also exempt from every
                        ' check.
                        If param.StartsWith(StringTable.GetString868()) Then
                            Continue For
                        End If

                        Dim deger = satir.Cells(1).Value
                        ' The three text-valued rows are matched ignoring case. A null value falls
                        ' back to the StringTable default before Trim, so Trim is never called on
                        ' Nothing.
                        If param.Equals(StringTable.GetString1094(), StringComparison.OrdinalIgnoreCase) Then
                            Dim zillenDosya As String = (If(deger?.ToString(), StringTable.GetString8())).Trim()
                            ' This row passes only with a non-blank path to a file that exists on
                            ' disk.
                            If Not String.IsNullOrWhiteSpace(zillenDosya) AndAlso System.IO.File.Exists(zillenDosya) Then
                                Continue For
                            Else
                                MessageBox.Show(StringTable.GetString1095(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' The value cell is made current so that the grid scrolls to the
                                ' row that failed.
                                Dgv.CurrentCell = satir.Cells(1)
                                Return False
                            End If
                        ElseIf param.Equals(StringTable.GetString42(), StringComparison.OrdinalIgnoreCase) Then
                            Dim girinti As String = (If(deger?.ToString(), StringTable.GetString8())).Trim()
                            ' IsMatchingCategory is called with True for this row and False for
                            ' the next one, which chooses between its two sets of accepted words.
                            If IsMatchingCategory(girinti, True) Then
                                Continue For
                            Else
                                MessageBox.Show(StringTable.GetString1096(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Dgv.CurrentCell = satir.Cells(1)
                                Return False
                            End If
                        ElseIf param.Equals(StringTable.GetString44(), StringComparison.OrdinalIgnoreCase) Then
                            Dim etiket As String = (If(deger?.ToString(), StringTable.GetString8())).Trim()
                            If IsMatchingCategory(etiket, False) Then
                                Continue For
                            Else
                                MessageBox.Show(StringTable.GetString1097(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Dgv.CurrentCell = satir.Cells(1)
                                Return False
                            End If
                        Else
                            Dim def As Double
                            ' Every other row must hold a value that parses as a number. A null
                            ' cell fails here too.
                            If deger Is Nothing OrElse Not NumericText.TryParseNumber(deger.ToString(), def) Then
                                MessageBox.Show(Messages.Format(Messages.Text48, param), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Dgv.CurrentCell = satir.Cells(1)
                                ' Only this branch also opens the cell editor, with its text
                                ' selected, so the user can retype the value.
                                Dgv.BeginEdit(True)
                                Return False
                            End If
                            ' Range rules by parameter name. A name not listed here passes once it
                            ' parses.
                            Select Case param
                                Case StringTable.GetString876()
                                    ' The range is 1 to 4 inclusive. For example, 4 passes, while
                                    ' 0.5 and 4.5 fail.
                                    If def < 1 OrElse def > 4 Then
                                        MessageBox.Show(Messages.Text56, Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString348(), StringTable.GetString878()
                                    ' The value must be strictly positive, so 0 fails and 0.01
                                    ' passes.
                                    If def <= 0 Then
                                        MessageBox.Show(Messages.Format(Messages.Text57, param), Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString1098(), StringTable.GetString1099()
                                    If def <= 0 Then
                                        MessageBox.Show(Messages.Format(Messages.Text57, param), Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString875(), StringTable.GetString879(), StringTable.GetString803(), StringTable.GetString1100(), StringTable.GetString964()
                                    ' Only exactly zero is rejected here, so negative values pass.
                                    If def = 0 Then
                                        MessageBox.Show(Messages.Format(Messages.Text58, param), Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString344()
                                    ' Zero passes and any negative value fails.
                                    If def < 0 Then
                                        MessageBox.Show(Messages.Text59, Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString975()
                                    ' Only 0 or 1 is accepted. A fractional value such as 0.5
                                    ' fails.
                                    If def <> 0 AndAlso def <> 1 Then
                                        MessageBox.Show(StringTable.GetString1101(), Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString36(), StringTable.GetString38(), StringTable.GetString40()
                                    If def <> 0 AndAlso def <> 1 Then
                                        ' The shared message is built by putting the parameter
                                        ' name in front of a fixed suffix.
                                        MessageBox.Show(param & StringTable.GetString1102(), Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString280()
                                    If def < 0 Then
                                        MessageBox.Show(Messages.Text60, Messages.Text15)
                                        Dgv.CurrentCell = satir.Cells(1)
                                        Return False
                                    End If
                                Case StringTable.GetString351(), StringTable.GetString349()
                                    ' The paired check below applies only when the ModelSelector
                                    ' text contains any of three substrings, matched ignoring
                                    ' case. For other models these two rows need only be numeric.
                                    Dim solUcDeger As String = ModelSelector.Text
                                    If solUcDeger.IndexOf(StringTable.GetString995(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse solUcDeger.IndexOf(StringTable.GetString304(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse solUcDeger.IndexOf(StringTable.GetString996(), StringComparison.OrdinalIgnoreCase) >= 0 Then
                                        ' Both values are read through
                                        ' CamUtilities.LookupGridValue rather than from the
                                        ' current row, so reaching either row checks the pair.
                                        Dim panelGenislik As Integer = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString351(), StringTable.GetString350()))
                                        Dim panelUzunluk As Integer = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString349(), StringTable.GetString352()))
                                        ' Exactly one of the two being zero while the other is
                                        ' positive fails. For example, 0 and 600 fails, while 0
                                        ' and 0 or 600 and 900 pass.
                                        If (panelGenislik = 0 AndAlso panelUzunluk > 0) OrElse (panelUzunluk = 0 AndAlso panelGenislik > 0) Then
                                            MessageBox.Show(Messages.Text61, Messages.Text15)
                                            Dgv.CurrentCell = satir.Cells(1)
                                            Return False
                                        End If
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If

            ' Read once from PlateThickness, this is the upper bound for every paso value in both
            ' tool-path grids.
            Dim maksimumAralikBoyutu As Double = NumericText.ParseNumber(PlateThickness.Text)
            ' TeamSettingsGrid is checked first, then SizingGrid.
            For Each dgvToolPath As DataGridView In New DataGridView() {TeamSettingsGrid, SizingGrid}
                ' The label used in messages is chosen by checking which grid instance is being
                ' scanned.
                Dim toolPathAdi As String = If(dgvToolPath Is TeamSettingsGrid, StringTable.CachedString490(), If(dgvToolPath Is SizingGrid, StringTable.GetString256(), StringTable.GetString1103()))
                For rowIndex As Integer = 0 To dgvToolPath.Rows.Count - 1
                    Dim row As DataGridViewRow = dgvToolPath.Rows(rowIndex)
                    ' Only rows whose enable cell converts to True are checked. A null enable cell
                    ' converts to False, so that row is skipped.
                    If Not row.IsNewRow AndAlso Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) Then
                        Dim hizCell As DataGridViewCell = row.Cells(StringTable.GetString998())
                        Dim pasoCell As DataGridViewCell = row.Cells(StringTable.GetString328())

                        Dim hizDeger As Double
                        If hizCell.Value Is Nothing OrElse Not NumericText.TryParseNumber(hizCell.Value.ToString(), hizDeger) Then
                            ' The row number in the message is one-based. For example, index 0 is
                            ' shown as row 1.
                            MessageBox.Show(Messages.Format(Messages.Text62, toolPathAdi, rowIndex + 1), Messages.Text15)
                            dgvToolPath.CurrentCell = hizCell
                            Return False
                        End If

                        Dim pasoDeger As Double
                        If pasoCell.Value Is Nothing OrElse Not NumericText.TryParseNumber(pasoCell.Value.ToString(), pasoDeger) Then
                            MessageBox.Show(Messages.Format(Messages.Text63, toolPathAdi, rowIndex + 1), Messages.Text15)
                            dgvToolPath.CurrentCell = pasoCell
                            Return False
                        End If

                        ' A paso equal to the thickness passes and only a larger one fails. For
                        ' example, with thickness 18, a paso of 18 passes and 18.5 fails.
                        If pasoDeger > maksimumAralikBoyutu Then
                            MessageBox.Show(Messages.Format(Messages.Text64, toolPathAdi, rowIndex + 1), Messages.Text15)
                            dgvToolPath.CurrentCell = pasoCell
                            Return False
                        End If
                    End If
                Next
            Next

            ' Reached only after every section above has passed.
            Return True
        Catch ex As Exception
            ' The exception text is shown to the user, and False tells the caller not to go on.
            MessageBox.Show(Messages.Format(Messages.Text65, ex.Message), Messages.Text01)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the trimmed combo text is non-blank and is a key in AppState.Aliases. Whether
    ''' key case matters depends on that dictionary's comparer. On failure it selects the settings
    ''' tab and focuses the combo so the user can pick a valid entry.
    ''' </summary>
    Private Function ValidateComboSelection(kontrolEdilecekCombo As ComboBox, kutuAdi As String) As Boolean
        Dim secilenMalzeme As String = kontrolEdilecekCombo.Text.Trim()
        If String.IsNullOrWhiteSpace(secilenMalzeme) OrElse Not AppState.Aliases.ContainsKey(secilenMalzeme) Then
            MessageBox.Show(Messages.Format(Messages.Text66, kutuAdi), Messages.Text14)
            MainTabs.SelectedTab = SettingsTab
            kontrolEdilecekCombo.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Normalizes the text by trimming it, lowercasing it with a fixed culture and applying four
    ''' substring replacements. The result must then equal one of four accepted strings. The flag
    ''' picks which set of four is used, and one string appears in both sets.
    ''' </summary>
    Private Function IsMatchingCategory(metin As String, yonIleri As Boolean) As Boolean
        ' Lowercasing with a named culture instead of the current one makes the result the same
        ' whatever the machine's regional settings are.
        Dim normalizeEdilmisDeger As String = (If(metin, StringTable.GetString8())).Trim().ToLower(New System.Globalization.CultureInfo(StringTable.CachedString385()))
        ' The replacements run after lowercasing, so they only need to cover lowercase forms. They
        ' are applied in this order, so a later one sees the output of the earlier ones.
        normalizeEdilmisDeger = normalizeEdilmisDeger.Replace(StringTable.GetString264(), StringTable.GetString263()).
                                Replace(StringTable.GetString273(), StringTable.GetString272()).
                                Replace(StringTable.GetString261(), StringTable.GetString260()).
                                Replace(StringTable.GetString270(), StringTable.GetString269())
        If yonIleri Then
            Return normalizeEdilmisDeger = StringTable.CachedString381() OrElse normalizeEdilmisDeger = StringTable.GetString1006() OrElse normalizeEdilmisDeger = StringTable.CachedString382() OrElse normalizeEdilmisDeger = StringTable.GetString991()
        Else
            Return normalizeEdilmisDeger = StringTable.CachedString383() OrElse normalizeEdilmisDeger = StringTable.GetString1006() OrElse normalizeEdilmisDeger = StringTable.CachedString384() OrElse normalizeEdilmisDeger = StringTable.GetString1104()
        End If
    End Function

    ''' <summary>
    ''' Handles grid cell formatting, so it runs again each time a cell is formatted for display. It
    ''' sets the parameter column to read-only on each call, which keeps parameter names from being
    ''' edited.
    ''' </summary>
    Private Sub SetCellToolTip(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ParameterGrid.Columns(0).ReadOnly = True
        ' Header cells have a negative row or column index and get no tooltip.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim cariHucre As DataGridViewCell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' The tooltip depends only on the row's parameter name, so every cell in a row gets
            ' the same text. The null-conditional call avoids an error when the name cell is
            ' empty.
            Dim parametreAdi As String = dgv.Rows(e.RowIndex).Cells(0).Value?.ToString()
            ' A name that matches no Case keeps this default text, which overwrites any tooltip
            ' the cell had before.
            Dim aciklamaMetni As String = StringTable.GetString8()
            Select Case parametreAdi
                Case StringTable.GetString876()
                    aciklamaMetni = StringTable.GetString1105()
                Case StringTable.GetString348()
                    aciklamaMetni = StringTable.GetString1106()
                Case StringTable.GetString346()
                    aciklamaMetni = StringTable.GetString1107()
                Case StringTable.GetString870()
                    aciklamaMetni = StringTable.GetString1108()
                Case StringTable.GetString874()
                    aciklamaMetni = StringTable.GetString1109()
                Case StringTable.GetString881()
                    aciklamaMetni = StringTable.GetString1110()
                Case StringTable.GetString871()
                    aciklamaMetni = StringTable.GetString1111()
                Case StringTable.GetString351()
                    aciklamaMetni = StringTable.GetString1112()
                Case StringTable.GetString349()
                    aciklamaMetni = StringTable.GetString1113()
                Case StringTable.GetString878()
                    aciklamaMetni = StringTable.GetString1114()
                ' Two different parameter names share one tooltip text.
                Case StringTable.GetString880(), StringTable.GetString337()
                    aciklamaMetni = StringTable.GetString1115()
                Case StringTable.GetString882()
                    aciklamaMetni = StringTable.GetString1116()
                Case StringTable.GetString872()
                    aciklamaMetni = StringTable.GetString1117()
                Case StringTable.GetString875()
                    aciklamaMetni = StringTable.GetString1118()
                Case StringTable.GetString877()
                    aciklamaMetni = StringTable.GetString1119()
                Case StringTable.GetString879()
                    aciklamaMetni = StringTable.GetString1120()
                Case StringTable.CachedString700()
                    aciklamaMetni = StringTable.GetString1121()
                Case StringTable.GetString336()
                    aciklamaMetni = StringTable.GetString1122()
                Case StringTable.GetString338()
                    aciklamaMetni = StringTable.GetString1123()
                Case StringTable.GetString340()
                    aciklamaMetni = StringTable.GetString1124()
                Case StringTable.GetString975()
                    aciklamaMetni = StringTable.GetString1125()
                Case StringTable.GetString339()
                    aciklamaMetni = StringTable.GetString1126()
                Case StringTable.GetString341()
                    aciklamaMetni = StringTable.GetString1127()
                Case StringTable.GetString280()
                    aciklamaMetni = StringTable.GetString1128()
                Case StringTable.GetString344()
                    aciklamaMetni = StringTable.GetString1129()
            End Select
            ' The tooltip is assigned to the cell being formatted, not to the whole row.
            cariHucre.ToolTipText = aciklamaMetni
        End If
    End Sub

End Class
End Namespace
