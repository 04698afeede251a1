Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' Shows the program's log (AppState.LogFile) read-only, oldest entry first and scrolled to the
''' newest at the bottom.
''' </summary>
Public Class LogForm
    Inherits Form

    Private ReadOnly _logView As New TextBox()

    Public Sub New()
        Text = StringTable.GetString31()
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(800, 500)

        _logView.Multiline = True
        _logView.ReadOnly = True
        _logView.WordWrap = False
        _logView.ScrollBars = ScrollBars.Both
        _logView.Dock = DockStyle.Fill
        Controls.Add(_logView)

        _logView.Text = ReadLog()
    End Sub

    ''' <summary>
    ''' The caret goes to the end once the window is shown, which scrolls the newest entry into
    ''' view.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        _logView.SelectionStart = _logView.TextLength
        _logView.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' A missing log gives empty text. The file is opened for shared reading, so an entry written
    ''' at the same moment does not make the view fail.
    ''' </summary>
    Private Shared Function ReadLog() As String
        If Not IO.File.Exists(AppState.LogFile) Then Return StringTable.GetString8()

        Try
            Using stream As New IO.FileStream(AppState.LogFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Using reader As New IO.StreamReader(stream)
                    Return reader.ReadToEnd()
                End Using
            End Using
        Catch ex As IO.IOException
            Return ex.Message
        End Try
    End Function
End Class
End Namespace
