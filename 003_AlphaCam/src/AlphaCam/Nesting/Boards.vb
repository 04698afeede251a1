' Loads, validates and saves a list of named boards as a JSON array in a file under
' AppState.DataFolder, and converts a board into a Sheet for nesting. LoadBoards parses the file
' through ToBoard and ReadValue, drops unreadable or invalid entries, sorts them by name and
' returns copies. SaveBoards runs the same validity filter, removes duplicate names, and writes
' the same keys that ToBoard reads, so saved boards load back unchanged. SheetPart is a separate
' immutable value that tests whether a percentage of a value is narrower than its width.
Option Strict On
Option Explicit On

Imports AlphaCamRouter.Forms
Imports App.Strings
Imports Newtonsoft.Json.Linq

Namespace AlphaCam.Nesting
''' <summary>
''' Immutable after construction, because every field is set only in the constructor, already
''' clamped.
''' </summary>
Public NotInheritable Class SheetPart
    Private Const PercentBase As Double = 100.0

    Public Const DefaultRatio As Double = 0.7

    Private widthValue As Double
    Private rotatableValue As Boolean
    Private heightValue As Double
    Private ratioValue As Double

    ''' <summary>
    ''' Negative sizes become 0 and the ratio is forced into 0 to 1. For example, a ratio of 1.4 is
    ''' stored as 1 and -0.2 as 0.
    ''' </summary>
    Public Sub New(partWidth As Double, rotatable As Boolean, partHeight As Double,
                   Optional ratio As Double = DefaultRatio)
        widthValue = Math.Max(0, partWidth)
        rotatableValue = rotatable
        heightValue = Math.Max(0, partHeight)
        ratioValue = Math.Min(1, Math.Max(0, ratio))
    End Sub

    Public ReadOnly Property Width As Double
        Get
            Return widthValue
        End Get
    End Property

    Public ReadOnly Property Rotatable As Boolean
        Get
            Return rotatableValue
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Return heightValue
        End Get
    End Property

    Public ReadOnly Property Ratio As Double
        Get
            Return ratioValue
        End Get
    End Property

    ''' <summary>
    ''' Only width and ratio are checked, so a part with zero height still counts as having area.
    ''' </summary>
    Public ReadOnly Property HasArea As Boolean
        Get
            Return Me.Width > 0 AndAlso Me.Ratio > 0
        End Get
    End Property

    ''' <summary>
    ''' With no form, returns an empty part whose zero width makes Fits always false. Otherwise
    ''' width comes from MiniCount, rotatable from SmallPartCheckBox, and height from the parsed
    ''' SmallSpacingTextBox text.
    ''' </summary>
    Public Shared Function FromForm(form As MainForm) As SheetPart
        If form Is Nothing Then Return New SheetPart(0, False, 0)
        Return New SheetPart(Convert.ToDouble(form.MiniCount.Value), form.SmallPartCheckBox.Checked, NumericText.ParseNumber(form.SmallSpacingTextBox.Text), SheetPart.DefaultRatio)
    End Function

    ''' <summary>
    ''' Rejects zero or negative inputs first, then needs the percentage strictly below the width.
    ''' For example, value 200 and factor 30 give 60, which fits a width of 61 but not a width of
    ''' 60.
    ''' </summary>
    Public Function Fits(value As Double, factor As Double) As Boolean
        If Me.Width <= 0 OrElse value <= 0 OrElse factor <= 0 Then Return False

        Return SheetPart.Percent(value, factor) < Me.Width
    End Function

    ''' <summary>
    ''' A missing key leaves its text as Nothing, which is still passed to ParseNumber. Any result
    ''' that is not positive makes Fits return false.
    ''' </summary>
    Public Function FitsFromDictionary(values As IDictionary(Of String, String)) As Boolean
        If values Is Nothing Then Return False

        Dim firstText As String = Nothing, secondText As String = Nothing
        values.TryGetValue(StringTable.GetString181(), firstText)
        values.TryGetValue(StringTable.GetString182(), secondText)
        Return Me.Fits(NumericText.ParseNumber(firstText), NumericText.ParseNumber(secondText))
    End Function

    ''' <summary>
    ''' Treats factor as a percentage of value: 200 * 30 / 100 = 60.
    ''' </summary>
    Public Shared Function Percent(value As Double, factor As Double) As Double
        Return value * factor / PercentBase
    End Function
End Class

''' <summary>
''' Plain mutable record of a board. Its X, Y, ItemWidth and ItemHeight describe one placed item and
''' matter only when IsPlaced is true.
''' </summary>
Public Class Board
    Public Sub New()
        Name = StringTable.GetString8()
    End Sub

    Public Property Name As String

    Public Property Width As Double

    Public Property Height As Double

    Public Property IsPlaced As Boolean

    Public Property X As Double

    Public Property Y As Double

    Public Property ItemWidth As Double

    Public Property ItemHeight As Double

    ''' <summary>
    ''' An unplaced board needs only a non-blank name and positive size. A placed board also needs
    ''' its item to lie fully inside the board.
    ''' </summary>
    Public Function IsValid() As Boolean
        If String.IsNullOrWhiteSpace(Me.Name) OrElse Me.Width <= 0 OrElse Me.Height <= 0 Then
            Return False
        ElseIf Not Me.IsPlaced Then
            Return True
        End If

        ' The 0.001 tolerance allows rounding drift at the edges. For example, on a width of 2800,
        ' X = 2000 with ItemWidth = 800.0005 reaches 2800.0005, which passes.
        Return Me.ItemWidth > 0 AndAlso Me.ItemHeight > 0 AndAlso
            Me.X >= 0 AndAlso Me.Y >= 0 AndAlso Me.X + Me.ItemWidth <= Me.Width + 0.001 AndAlso
            Me.Y + Me.ItemHeight <= Me.Height + 0.001
    End Function

    ''' <summary>
    ''' Copies each property so callers can edit the result without changing the list it came from.
    ''' </summary>
    Public Function Clone() As Board
        Dim copy As New Board()
        copy.Name = Me.Name
        copy.Width = Me.Width
        copy.Height = Me.Height
        copy.IsPlaced = Me.IsPlaced
        copy.X = Me.X
        copy.Y = Me.Y
        copy.ItemWidth = Me.ItemWidth
        copy.ItemHeight = Me.ItemHeight
        Return copy
    End Function

    ''' <summary>
    ''' The board's name becomes the sheet's Code, while Name is set from the string table. IsPlaced
    ''' maps to Clamped, and the item geometry maps to offsets and part size.
    ''' </summary>
    Public Function ToPiece(count As Integer) As Sheet
        Dim piece As New Sheet()
        piece.Name = StringTable.GetString183()
        piece.Code = Me.Name
        piece.Width = Me.Width
        piece.Height = Me.Height
        piece.Count = count
        piece.Clamped = Me.IsPlaced
        piece.OffsetX = Me.X
        piece.OffsetY = Me.Y
        piece.PartWidth = Me.ItemWidth
        piece.PartHeight = Me.ItemHeight
        Return piece
    End Function

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
End Class

Public Module BoardRepository
    ''' <summary>
    ''' The path is computed once when the module is first used, so later changes to
    ''' AppState.DataFolder are not picked up.
    ''' </summary>
    Private ReadOnly BoardsFile As String =
        IO.Path.Combine(AppState.DataFolder, StringTable.GetString184())

    ''' <summary>
    ''' A missing file gives an empty list rather than an error.
    ''' </summary>
    Public Function LoadBoards() As List(Of Board)
        If Not IO.File.Exists(BoardsFile) Then Return New List(Of Board)()

        Try
            Dim items As JArray = JArray.Parse(IO.File.ReadAllText(BoardsFile))
            ' Drops entries that were not JSON objects and boards failing IsValid, then sorts
            ' case-insensitively by current culture. It returns clones so no object from the parse
            ' is shared.
            Return items.Select(Function(token As JToken) ToBoard(token)). _
                Where(Function(item As Board) item IsNot Nothing). _
                ToList(). _
                Where(Function(item As Board) item IsNot Nothing AndAlso item.IsValid()). _
                OrderBy(Function(item As Board) item.Name, StringComparer.CurrentCultureIgnoreCase). _
                Select(Function(item As Board) item.Clone()). _
                ToList()
        Catch ex As Exception
            ' Any parse or read failure is rethrown with the original kept as the inner exception,
            ' so callers handle just one exception type.
            Throw New InvalidOperationException(StringTable.GetString185() & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' A null argument saves an empty array, which overwrites any existing boards.
    ''' </summary>
    Public Sub SaveBoards(boards As IEnumerable(Of Board))
        Dim source As IEnumerable(Of Board) = If(boards, Enumerable.Empty(Of Board)())
        ' Names are grouped after trimming and ignoring case, and the last board in each group
        ' wins. For example, "Oak" followed by " oak " keeps only " oak ", with its name saved
        ' untrimmed.
        Dim sorted As List(Of Board) = source. _
            Where(Function(item As Board) item IsNot Nothing AndAlso item.IsValid()). _
            GroupBy(Function(item As Board) item.Name.Trim(), StringComparer.CurrentCultureIgnoreCase). _
            Select(Function(group As IGrouping(Of String, Board)) group.Last().Clone()). _
            OrderBy(Function(item As Board) item.Name, StringComparer.CurrentCultureIgnoreCase). _
            ToList()

        Dim items As New JArray()
        For Each item As Board In sorted
            items.Add(New JObject() From {
                   {StringTable.GetString186(), item.Name},
                   {StringTable.GetString187(), item.Width},
                   {StringTable.GetString188(), item.Height},
                   {StringTable.GetString189(), item.IsPlaced},
                   {StringTable.GetString190(), item.X},
                   {StringTable.GetString191(), item.Y},
                   {StringTable.GetString192(), item.ItemWidth},
                   {StringTable.GetString193(), item.ItemHeight}
                   })
        Next

        ' Creates the data folder if needed so the first save does not fail.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(BoardsFile))
        IO.File.WriteAllText(BoardsFile, items.ToString(Newtonsoft.Json.Formatting.Indented))
    End Sub

    ''' <summary>
    ''' Rereads the file on every call. The trimmed argument is compared case-insensitively with
    ''' stored names as they are, without trimming them.
    ''' </summary>
    Public Function FindBoard(name As String) As Board
        If String.IsNullOrWhiteSpace(name) Then Return Nothing

        Return LoadBoards().FirstOrDefault(Function(item As Board) _
            String.Equals(item.Name, name.Trim(), StringComparison.CurrentCultureIgnoreCase))
    End Function

    ''' <summary>
    ''' Returns Nothing for tokens that are not objects. Missing or bad fields fall back to
    ''' defaults, so LoadBoards relies on IsValid to reject boards left with zero size.
    ''' </summary>
    Private Function ToBoard(token As JToken) As Board
        Dim data As JObject = TryCast(token, JObject)
        If data Is Nothing Then Return Nothing

        Dim item As New Board()
        item.Name = ReadValue(Of String)(data, StringTable.GetString186(), StringTable.GetString8())
        item.Width = ReadValue(Of Double)(data, StringTable.GetString187(), 0)
        item.Height = ReadValue(Of Double)(data, StringTable.GetString188(), 0)
        item.IsPlaced = ReadValue(Of Boolean)(data, StringTable.GetString189(), False)
        item.X = ReadValue(Of Double)(data, StringTable.GetString190(), 0)
        item.Y = ReadValue(Of Double)(data, StringTable.GetString191(), 0)
        item.ItemWidth = ReadValue(Of Double)(data, StringTable.GetString192(), 0)
        item.ItemHeight = ReadValue(Of Double)(data, StringTable.GetString193(), 0)
        Return item
    End Function

    ''' <summary>
    ''' Missing keys, JSON nulls and values that cannot convert to T all return the fallback. For
    ''' example, a width stored as "abc" reads as 0.
    ''' </summary>
    Private Function ReadValue(Of T)(data As JObject, key As String, fallback As T) As T
        Dim token As JToken = data.Item(key)
        If token Is Nothing OrElse token.Type = JTokenType.Null Then Return fallback

        Try
            Return token.ToObject(Of T)()
        Catch
            Return fallback
        End Try
    End Function
End Module
End Namespace
