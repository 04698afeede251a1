Imports System.Reflection
Imports System.Threading
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once for all tests the way its own start does: the My application's
''' MainForm, shown on a UI thread of its own, with the AlphaCAM stand-in behind it. Message boxes
''' are answered from Answers (OK when it is empty) and their texts kept in Messages.
''' </summary>
Public NotInheritable Class ProgramHost
    Private Shared _form As MainForm
    Private Shared ReadOnly _ready As New ManualResetEvent(False)
    Public Shared ReadOnly Answers As New Queue(Of DialogResult)
    Public Shared ReadOnly Messages As New List(Of String)

    Public Shared ReadOnly Property Form As MainForm
        Get
            SyncLock _ready
                If _form Is Nothing Then
                    Dim ui As New Thread(AddressOf RunProgram) With {.IsBackground = True}
                    ui.SetApartmentState(ApartmentState.STA)
                    ui.Start()
                    If Not _ready.WaitOne(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException()
                End If
            End SyncLock
            Return _form
        End Get
    End Property

    ''' <summary>Runs the action on the program's UI thread and waits for it.</summary>
    Public Shared Sub OnUi(action As Action)
        Messages.Clear()
        Form.Invoke(action)
    End Sub

    Public Shared Function OnUi(Of T)(getter As Func(Of T)) As T
        Dim result As T
        OnUi(Sub() result = getter())
        Return result
    End Function

    ''' <summary>A private member of the form, called as its own wiring calls it.</summary>
    Public Shared Function CallForm(name As String, ParamArray args() As Object) As Object
        Dim method = GetType(MainForm).GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Return OnUi(Function() method.Invoke(Form, args))
    End Function

    ''' <summary>A new empty folder under the test home.</summary>
    Public Shared Function NewFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "alphacam-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Sub RunProgram()
        ' Each run starts on an empty data folder, and with a backup folder stored, so the start
        ' asks for none.
        If Directory.Exists(AppState.DataFolder) Then Directory.Delete(AppState.DataFolder, True)
        BackupManager.SaveBackupFolder(NewFolder())
        Dim myProject = GetType(MainForm).Assembly.GetType("My.MyProject")
        Dim forms = myProject.GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
        _form = CType(forms.GetType().GetProperty("MainForm").GetValue(forms), MainForm)
        Dim answering As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler answering.Tick, AddressOf AnswerMessageBoxes
        answering.Start()
        AddHandler _form.Shown, Sub() _ready.Set()
        ' The run ends the program's message loop before its domain unloads or the process exits.
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf EndProgram
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf EndProgram
        Application.Run(_form)
    End Sub

    Private Shared Sub EndProgram(sender As Object, e As EventArgs)
        Try
            _form.BeginInvoke(New Action(AddressOf Application.ExitThread))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Shared Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(box)
            Messages.Add(CStr(text))
            box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub
End Class
