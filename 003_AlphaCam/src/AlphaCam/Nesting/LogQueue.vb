Imports AlphaCamRouter.Forms

Namespace AlphaCam.Nesting
Public Module LogQueue
    Private ReadOnly WriteLock As New Object()

    ''' <summary>
    ''' Writes one entry at once, on the caller's thread. keepInFile selects where it goes: True
    ''' appends it to AppState.LogFile, the program's log that the Log button shows; False sends it
    ''' to the trace listeners only, for step-by-step detail. Callers that want an entry in both
    ''' places write it twice, once with each value.
    ''' </summary>
    Public Sub WriteLogEntry(category As String, message As String, keepInFile As Boolean)
        ' One line per entry: time, category and message, separated by tabs.
        Dim entry As String = DateTime.Now.ToString() & ControlChars.Tab & category & ControlChars.Tab & message

        If Not keepInFile Then
            Trace.WriteLine(entry)
            Return
        End If

        ' The lock keeps entries from two threads from interleaving in the file. A failed write is
        ' sent to the trace listeners instead, so logging never stops the caller's work.
        SyncLock WriteLock
            Try
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(AppState.LogFile))
                IO.File.AppendAllText(AppState.LogFile, entry & Environment.NewLine)
            Catch ex As Exception
                Trace.WriteLine(entry)
            End Try
        End SyncLock
    End Sub
End Module
End Namespace
