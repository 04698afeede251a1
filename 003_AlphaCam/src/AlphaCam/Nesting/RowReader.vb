Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' Reads order rows from a delimited text file for the queue import.
''' </summary>
Public Class RowReader

    ''' <summary>
    ''' The import settings: the folder the order files are picked from, the cell delimiter,
    ''' whether the first row is a header, and the 1-based columns of width, length, quantity and
    ''' model name. A column of 0 or less means the column is not used.
    ''' </summary>
    Public Class CutOptimizer
        Public Property Folder As String = StringTable.GetString8()
        Public Property Delimiter As String = StringTable.GetString926()
        Public Property HasHeader As Boolean
        Public Property WidthColumn As Integer = 1
        Public Property LengthColumn As Integer = 2
        Public Property QuantityColumn As Integer = 3
        Public Property ModelColumn As Integer
    End Class

    ''' <summary>
    ''' Yields the cells of each non-blank line, split at the delimiter. With HasHeader the first
    ''' non-blank line is skipped. The file is read in the system code page unless it starts with
    ''' a byte order mark. An empty delimiter gives the whole line as one cell.
    ''' </summary>
    Public Shared Iterator Function ReadRows(path As String, options As CutOptimizer) As IEnumerable(Of String())
        If options Is Nothing Then options = New CutOptimizer()

        Dim delimiter As String = If(options.Delimiter, StringTable.GetString8())
        Dim headerPending As Boolean = options.HasHeader

        Using reader As New IO.StreamReader(path, System.Text.Encoding.Default, True)
            Dim line As String = reader.ReadLine()
            While line IsNot Nothing
                If Not String.IsNullOrWhiteSpace(line) Then
                    If headerPending Then
                        headerPending = False
                    ElseIf delimiter.Length = 0 Then
                        Yield New String() {line}
                    Else
                        Yield line.Split(New String() {delimiter}, StringSplitOptions.None)
                    End If
                End If
                line = reader.ReadLine()
            End While
        End Using
    End Function

    ''' <summary>
    ''' The cell at a 1-based column, trimmed and without surrounding quotes. A column of 0 or
    ''' less, or past the end of the row, gives the GetString8 text.
    ''' </summary>
    Public Shared Function GetColumn(row As String(), column As Integer) As String
        If row Is Nothing OrElse column <= 0 OrElse column > row.Length OrElse row(column - 1) Is Nothing Then Return StringTable.GetString8()

        Return row(column - 1).Trim().Trim(ControlChars.Quote).Trim()
    End Function

    ''' <summary>
    ''' The job template of a model: the model selector set to the model's display name, so that
    ''' ApplyJobToForm switches the form to it and the model's own settings apply. An unknown or
    ''' blank model gives Nothing.
    ''' </summary>
    Public Shared Function LoadModel(modelName As String) As Dictionary(Of String, String)
        If String.IsNullOrWhiteSpace(modelName) Then Return Nothing

        Dim name As String = TitleNormalizer.ResolveName(modelName)
        If Not TitleNormalizer.GetAliases().Contains(name, StringComparer.OrdinalIgnoreCase) Then Return Nothing

        Return New Dictionary(Of String, String) From {{StringTable.GetString94(), name}}
    End Function
End Class
End Namespace
