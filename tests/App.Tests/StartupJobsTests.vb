Imports System.Collections
Imports System.Configuration.Install
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings

Public Class StartupJobsTests
    <Fact>
    Public Sub WatchdogAsksAfterAMinuteOfFailuresAndNoWaitsAnotherMinute()
        Dim form = ProgramHost.Form
        Dim cam = AppState.RouterApp
        Dim tick = Sub() ProgramHost.CallForm("OnMonitorTick", form.RefreshTimer, EventArgs.Empty)
        ProgramHost.OnUi(Sub() form.RefreshTimer.Stop())
        Try
            ' The CAM closed: the reference released and no process of it running.
            AppState.RouterApp = Nothing
            tick() : tick()
            ' A minute of failures and the grace time over: without a reset the next failure asks.
            MoveBack("_firstAttemptTime", 61) : MoveBack("_lastSaveTime", 1)
            ' A CAM that answers the probe again starts the count anew.
            AppState.RouterApp = cam
            tick()
            AppState.RouterApp = Nothing
            tick() : tick()
            Assert.Empty(ProgramHost.Messages)
            MoveBack("_firstAttemptTime", 61)
            ProgramHost.Answers.Enqueue(DialogResult.No)
            tick()
            Assert.Equal({Messages.Text16}, ProgramHost.Messages)
            ' No: the next prompt waits another minute, however long the failures have lasted.
            tick() : tick() : MoveBack("_firstAttemptTime", 61) : tick()
            Assert.Empty(ProgramHost.Messages)
            Assert.True(ProgramHost.OnUi(Function() form.RefreshTimer.Enabled))
        Finally
            AppState.RouterApp = cam
            ProgramHost.CallForm("StartAlphaCam")
            ProgramHost.CallForm("StartMonitorTimer")
        End Try
    End Sub

    ''' <summary>Sets one of the watchdog's times back, as if that many seconds had passed.</summary>
    Private Shared Sub MoveBack(field As String, seconds As Integer)
        Dim info = GetType(MainForm).GetField(field, BindingFlags.Instance Or BindingFlags.NonPublic)
        ProgramHost.OnUi(Sub() info.SetValue(ProgramHost.Form, DateTime.Now.AddSeconds(-seconds)))
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersANewerVersionAndYesFetchesTheSetup()
        Dim current = GetType(MainForm).Assembly.GetName().Version
        Dim newer As New Version(current.Major + 1, 0, 0, 0)
        Dim asked As New List(Of String)
        ' The program's own start asks the server too: it comes first.
        Dim form = ProgramHost.Form
        Using Serve(newer.ToString(), asked)
            ProgramHost.Answers.Enqueue(DialogResult.Yes)
            ProgramHost.OnUi(Sub() UpdateManager.CheckForUpdates())
        End Using
        ' The setup is not found: its failed download is reported after the offer.
        Assert.Equal(2, ProgramHost.Messages.Count)
        Assert.Equal(String.Format(StringTable.GetString1010(), newer), ProgramHost.Messages(0))
        Assert.Equal({New Uri(StringTable.GetString1009()).AbsolutePath, New Uri(StringTable.GetString1008()).AbsolutePath}, asked)
    End Sub

    <Fact>
    Public Sub UpdateCheckDoesNothingForTheSameVersionOrWithoutAServer()
        Dim asked As New List(Of String)
        Dim form = ProgramHost.Form
        Using Serve(GetType(MainForm).Assembly.GetName().Version.ToString(), asked)
            ProgramHost.OnUi(Sub() UpdateManager.CheckForUpdates())
            Assert.Empty(ProgramHost.Messages)
        End Using
        Assert.Equal({New Uri(StringTable.GetString1009()).AbsolutePath}, asked)
        ProgramHost.OnUi(Sub() UpdateManager.CheckForUpdates())
        Assert.Empty(ProgramHost.Messages)
    End Sub

    ''' <summary>
    ''' Answers the update URLs' server with the version text; the setup is not found, so Yes ends
    ''' at its download. The paths asked for are kept in order.
    ''' </summary>
    Private Shared Function Serve(version As String, asked As List(Of String)) As IDisposable
        Dim listener As New HttpListener()
        listener.Prefixes.Add(New Uri(StringTable.GetString1009()).GetLeftPart(UriPartial.Authority) & "/")
        listener.Start()
        Dim answering As New Thread(
            Sub()
                Try
                    Do
                        Dim call1 = listener.GetContext()
                        asked.Add(call1.Request.Url.AbsolutePath)
                        If call1.Request.Url.AbsolutePath = New Uri(StringTable.GetString1009()).AbsolutePath Then
                            Dim bytes = Text.Encoding.UTF8.GetBytes(version)
                            call1.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        Else
                            call1.Response.StatusCode = 404
                        End If
                        call1.Response.Close()
                    Loop
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        answering.Start()
        Return listener
    End Function

    <Fact>
    Public Sub InstallerWritesTheContentParameterIntoTheTargetFolder()
        Dim folder = ProgramHost.NewFolder()
        Dim content = Guid.NewGuid().ToString("N")
        Dim installer As New ConfigInstaller With {
            .Context = New InstallContext(Nothing, {StringTable.GetString1014() & "=" & folder, StringTable.GetString1015() & "=" & content})}
        installer.Install(New Hashtable())
        Assert.Equal(content, File.ReadAllText(Path.Combine(folder, StringTable.GetString1016())))
    End Sub
End Class
