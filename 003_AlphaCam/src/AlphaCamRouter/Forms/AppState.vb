' Holds process-wide shared state for the forms: the router application object, file paths,
' selection and measurement lists, sheet definitions, layout offsets, stock dimensions, log text
' and status flags. Every member is Shared, so all code reads and writes the same single copy.
' Nothing here orders or guards those reads and writes.
Imports System.Web
Imports AlphaCAMRouter

Namespace AlphaCamRouter.Forms

    Public Class AppState
        Public Shared RouterApp As AlphaCAMRouter.App
        Public Shared PlatePath, ReportPath, OutputPath As String
        Public Shared IsDirty As Boolean
        Public Shared StatusText As String
        Private Shared _currentIndex As Integer

        Public Shared SelectedIds As New List(Of Integer)
        Public Shared Values As New List(Of Double)
        Public Shared Weights As New List(Of Double)
        Public Shared Widths As New List(Of Double)
        Public Shared Sheets As New List(Of Sheet)

        ''' <summary>
        ''' Computed once, when the class is first used, by joining the user's Personal folder with
        ''' two segments from the string table; the folder itself is not created here.
        ''' </summary>
        Public Shared ReadOnly DataFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), Global.App.Strings.StringTable.GetString27(), Global.App.Strings.StringTable.GetString8())
        ''' <summary>
        ''' ConfigFile, LogFile and TempFile all sit directly inside DataFolder. They rely on
        ''' DataFolder being set first, which Shared initialisers running in declaration order
        ''' ensures.
        ''' </summary>
        Public Shared ReadOnly ConfigFile As String = IO.Path.Combine(DataFolder, Global.App.Strings.StringTable.GetString23())
        Public Shared ReadOnly LogFile As String = IO.Path.Combine(DataFolder, Global.App.Strings.StringTable.GetString24())
        Public Shared ReadOnly TempFile As String = IO.Path.Combine(DataFolder, Global.App.Strings.StringTable.GetString25())

        Public Shared Log As New System.Text.StringBuilder
        Public Shared IsRunning As Boolean = False
        Public Shared FileNames As New List(Of String)
        ''' <summary>
        ''' Keys compare case-insensitively, so two aliases that differ only in letter case collide:
        ''' Add throws, and the indexer overwrites.
        ''' </summary>
        Public Shared Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Shared OffsetX, OffsetY, Scale As Double

        Public Shared StockWidth As Double
        Public Shared StockHeight As Double
        Public Shared KerfWidth As Double
        Public Shared MinPartSize As Double

        Public Shared PrimaryPath As Path

        Public Shared SecondaryPath As Path
        Public Shared IsOptimized As Boolean

        Public Shared TempPath As Path
        Public Shared ExportPath As Path
        Public Shared ImportPath As Path

        ''' <summary>
        ''' Plain pass-through to _currentIndex with no range check, so callers must keep it valid
        ''' for whatever they index.
        ''' </summary>
        Public Shared Property CurrentIndex As Integer
            Get
                Return _currentIndex
            End Get
            Set(value As Integer)
                _currentIndex = value
            End Set
        End Property
    End Class

End Namespace
