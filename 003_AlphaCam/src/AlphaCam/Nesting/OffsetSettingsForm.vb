' Shows a dialog of offset settings and exposes each control as a string property, so callers can
' fill it before showing it and read it back afterwards. The flag properties turn checkbox state
' into one of two string-table values and back. The numeric properties return trimmed text, and
' the position properties accept only items already in their combo lists. OK checks all four
' numeric boxes before it closes with an OK result.
Imports App.Strings

Namespace AlphaCam.Nesting
Public Class OffsetSettingsForm

    ''' <summary>
    ''' Scale flag değeri - okuma/yazma
    ''' </summary>
    Public Property ScaleFlag As String
        Get
            ' The getter and setter work differently: the getter returns a fixed string-table
            ' string, while the setter checks the box only when the value parses to exactly 1.
            Return If(ScaleCheckBox.Checked = True, StringTable.GetString68(), StringTable.GetString47())
        End Get
        Set(value As String)
            ' A null value, text that won't parse, or a number such as 2 leaves the box unchecked.
            ' The X and Y axis flags follow the same rule.
            ScaleCheckBox.Checked = IsOne(value)
        End Set
    End Property

    ''' <summary>
    ''' Scale ofset değeri - okuma/yazma (Ölçek ofset değerini tutar)
    ''' </summary>
    Public Property ScaleOffset As String
        Get
            Return ScaleOffsetTextBox.Text.Trim
        End Get
        Set(value As String)
            ' Nothing is replaced by the string-table default, so the text box never gets a null.
            ' The getter trims, so spaces around the text are dropped when it is read.
            ScaleOffsetTextBox.Text = If(value, StringTable.GetString47())
        End Set
    End Property

    ''' <summary>
    ''' Flip X flag değeri - okuma/yazma
    ''' </summary>
    Public Property XAxisFlag As String
        Get
            Return If(XAxisCheckBox.Checked = True, StringTable.GetString68(), StringTable.GetString47())
        End Get
        Set(value As String)
            XAxisCheckBox.Checked = IsOne(value)
        End Set
    End Property

    ''' <summary>
    ''' Flip Y flag değeri - okuma/yazma
    ''' </summary>
    Public Property YAxisFlag As String
        Get
            Return If(YAxisCheckBox.Checked = True, StringTable.GetString68(), StringTable.GetString47())
        End Get
        Set(value As String)
            YAxisCheckBox.Checked = IsOne(value)
        End Set
    End Property

    ''' <summary>
    ''' Aci okuma/yazma (Aci değerini tutar)
    ''' </summary>
    Public Property AngleValue As String
        Get
            Return AngleTextBox.Text.Trim
        End Get
        Set(value As String)
            AngleTextBox.Text = If(value, StringTable.GetString47())
        End Set
    End Property

    ''' <summary>
    ''' KonumX okuma/yazma (Konum x değerini tutar)
    ''' </summary>
    Public Property PositionX As String
        Get
            Return PositionXComboBox.Text
        End Get
        Set(value As String)
            Dim aa As String = If(value, StringTable.GetString54())
            ' A null value becomes the default item, and a value missing from the list also falls
            ' back to that default.
            PositionXComboBox.SelectedItem = If(PositionXComboBox.Items.Contains(aa), aa, StringTable.GetString54())
        End Set
    End Property

    ''' <summary>
    ''' KonumY okuma/yazma (Konum y değerini tutar)
    ''' </summary>
    Public Property PositionY As String
        Get
            Return PositionYComboBox.Text
        End Get
        Set(value As String)
            Dim aa As String = If(value, StringTable.GetString57())
            ' Uses the same fallback as PositionX, with this combo's own default.
            PositionYComboBox.SelectedItem = If(PositionYComboBox.Items.Contains(aa), aa, StringTable.GetString57())
        End Set
    End Property

    ''' <summary>
    ''' XOffsetTextBox okuma/yazma (Konum x offset değerini tutar)
    ''' </summary>
    Public Property XOffset As String
        Get
            Return XOffsetTextBox.Text.Trim
        End Get
        Set(value As String)
            XOffsetTextBox.Text = If(value, StringTable.GetString47())
        End Set
    End Property

    ''' <summary>
    ''' YOffsetTextBox okuma/yazma (Konum y offset değerini tutar)
    ''' </summary>
    Public Property YOffset As String
        Get
            Return YOffsetTextBox.Text.Trim
        End Get
        Set(value As String)
            YOffsetTextBox.Text = If(value, StringTable.GetString47())
        End Set
    End Property

    Private Sub OffsetSettingsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults are filled in only when nothing is selected, so values set before showing the
        ' form are kept.
        If PositionXComboBox.SelectedIndex < 0 Then PositionXComboBox.SelectedItem = StringTable.GetString54()
        If PositionYComboBox.SelectedIndex < 0 Then PositionYComboBox.SelectedItem = StringTable.GetString57()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Checks run in field order and stop at the first box that doesn't parse. The form stays
        ' open until all four boxes parse.
        If Not kontrolEt(AngleTextBox.Text, StringTable.GetString51()) Then Exit Sub
        If Not kontrolEt(ScaleOffsetTextBox.Text, StringTable.GetString69()) Then Exit Sub
        If Not kontrolEt(XOffsetTextBox.Text, StringTable.GetString70()) Then Exit Sub
        If Not kontrolEt(YOffsetTextBox.Text, StringTable.GetString71()) Then Exit Sub
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Function IsOne(ByVal aa As String) As Boolean
        Dim ab As Double
        ' A parse failure returns False, as does any number other than 1.
        If NumericText.TryParseNumber(If(aa, StringTable.GetString8()).Trim, ab) Then Return ab = 1 Else Return False
    End Function

    Private Function kontrolEt(ByVal aa As String, ByVal ab As String) As Boolean
        Dim ac As Double
        ' The warning joins the field's caption string to a shared suffix. The text is only
        ' validated here, not converted.
        If NumericText.TryParseNumber(If(aa, StringTable.GetString8()).Trim, ac) Then Return True Else MessageBox.Show(ab & StringTable.GetString72(), Messages.Text15, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Return False
    End Function
End Class
End Namespace
