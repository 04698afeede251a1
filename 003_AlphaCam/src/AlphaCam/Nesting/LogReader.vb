Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Public Module LogReader
    ''' <summary>
    ''' The sections of the job queue (AppState.TempFile), one per queued job and in queue order,
    ''' so section i belongs to the job the batch ran as number i + 1. Each section holds that
    ''' job's raw key=value lines.
    ''' </summary>
    Public Function ReadLogSections() As List(Of List(Of String))
        Return ReadSections(AppState.TempFile)
    End Function

    ''' <summary>
    ''' Splits a file in the queue layout at its GetString28 lines. Blank lines are dropped, and a
    ''' section without any other line is not returned. A missing file gives an empty list, never
    ''' Nothing.
    ''' </summary>
    Friend Function ReadSections(filePath As String) As List(Of List(Of String))
        Dim sections As New List(Of List(Of String))
        If String.IsNullOrEmpty(filePath) OrElse Not IO.File.Exists(filePath) Then Return sections

        Dim separator As String = StringTable.GetString28().TrimEnd()
        Dim current As New List(Of String)

        For Each line As String In IO.File.ReadAllLines(filePath)
            If String.Equals(line.TrimEnd(), separator, StringComparison.Ordinal) Then
                If current.Count > 0 Then sections.Add(current)
                current = New List(Of String)
            ElseIf Not String.IsNullOrWhiteSpace(line) Then
                current.Add(line)
            End If
        Next

        ' A last job written without its closing separator still counts.
        If current.Count > 0 Then sections.Add(current)

        Return sections
    End Function
End Module
End Namespace
