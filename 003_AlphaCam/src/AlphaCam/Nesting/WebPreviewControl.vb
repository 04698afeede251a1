' Hosts a WebView2 browser that shows pages served by an HttpListener inside the same control,
' reading files from a folder under the application's startup path. StartInitialization starts the
' listener first, then creates the browser environment with a user data folder under local
' application data and navigates to the listener's address on serverPort. Requests are answered
' one at a time on a background task until the listener stops. The Disposed handler closes the
' listener, which ends that loop.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.IO
Imports System.Net
Imports App.Strings

Namespace AlphaCam.Nesting
    Partial Public Class WebPreviewControl

        Private webView As WebView2
        Private server As HttpListener
        ''' <summary>
        ''' Used in both the listener prefix and the navigation URL, so the two always point at the
        ''' same port.
        ''' </summary>
        Private serverPort As Integer = 12345

        Public Sub New()
            InitializeComponent()
            AddHandler Disposed, Sub(s As Object, e As EventArgs)
                                     If server IsNot Nothing Then server.Close()
                                 End Sub
            ' At design time no browser is created and webView stays Nothing, so
            ' StartInitialization may only be called at run time.
            If LicenseManager.UsageMode <> LicenseUsageMode.Designtime Then
                webView = New WebView2()
                webView.Dock = DockStyle.Fill
                Controls.Add(webView)
            End If
        End Sub

        ''' <summary>
        ''' As an Async Sub, it returns no task, so a failure while creating the environment cannot
        ''' be caught by the caller, and the listener keeps running. A repeated call reuses the
        ''' running listener and any existing CoreWebView2.
        ''' </summary>
        Public Async Sub StartInitialization()
            ' The listener comes first, so the help folder is served even where the browser
            ' runtime cannot start.
            StartServer()
            If webView.CoreWebView2 Is Nothing Then
                Dim userDataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), StringTable.GetString1391())
                Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, userDataFolder)
                Await webView.EnsureCoreWebView2Async(env)
            End If
            webView.Source = New Uri(StringTable.CachedString707() & serverPort & StringTable.GetString1392())
        End Sub

        Private Sub StartServer()
            ' The control creates at most one listener.
            If server Is Nothing Then
                server = New HttpListener()
                server.Prefixes.Add(StringTable.CachedString707() & serverPort & StringTable.CachedString397())
                Try
                    server.Start()
                Catch ex As Win32Exception
                    ' The port is held already, by another instance or program: the page is asked
                    ' of that listener, and a later call tries to start this one again.
                    server.Close()
                    server = Nothing
                    Return
                End Try
                ' Requests are served on a thread-pool task, which keeps the UI thread free.
                ' HandleRequests returns once the listener stops listening.
                Task.Run(Sub() HandleRequests())
            End If
        End Sub

        Private Sub HandleRequests()
            Dim webFolder As String = Path.Combine(Application.StartupPath, StringTable.CachedString708())
            ' webRoot ends with exactly one separator, so the prefix test below cannot match a
            ' sibling folder whose name merely starts with the same text.
            Dim webRoot As String = Path.GetFullPath(webFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar

            While server.IsListening
                Dim context As HttpListenerContext = Nothing
                Try
                    context = server.GetContext()
                    Dim requestPath As String = context.Request.Url.AbsolutePath.TrimStart("/"c)

                    ' An empty path, meaning the site root, is mapped to the default page from the
                    ' table.
                    If requestPath = StringTable.GetString8() Then
                        requestPath = StringTable.CachedString709()
                    End If

                    ' GetFullPath resolves '..' segments, so the StartsWith check that follows
                    ' rejects any request that would leave webRoot.
                    Dim filePath As String = Path.GetFullPath(Path.Combine(webFolder, requestPath.Replace(StringTable.CachedString397(), StringTable.GetString12())))

                    If filePath.StartsWith(webRoot, StringComparison.OrdinalIgnoreCase) AndAlso File.Exists(filePath) Then
                        Dim ext As String = Path.GetExtension(filePath).ToLower()
                        ' The extension is lower-cased before matching; an extension that is not
                        ' listed leaves ContentType unset.
                        Select Case ext
                            Case StringTable.CachedString710(), StringTable.CachedString711()
                                context.Response.ContentType = StringTable.CachedString718()
                            Case StringTable.CachedString712()
                                context.Response.ContentType = StringTable.CachedString719()
                            Case StringTable.CachedString713()
                                context.Response.ContentType = StringTable.CachedString720()
                            Case StringTable.CachedString714()
                                context.Response.ContentType = StringTable.CachedString721()
                            Case StringTable.CachedString715(), StringTable.CachedString716()
                                context.Response.ContentType = StringTable.CachedString722()
                            Case StringTable.CachedString717()
                                context.Response.ContentType = StringTable.CachedString723()
                        End Select

                        Dim content As Byte() = File.ReadAllBytes(filePath)
                        context.Response.ContentLength64 = content.Length
                        context.Response.OutputStream.Write(content, 0, content.Length)
                    Else
                        ' A missing file and a path outside webRoot both get 404 with an empty
                        ' body.
                        context.Response.StatusCode = 404
                    End If

                    context.Response.OutputStream.Close()
                Catch ex As Exception
                    ' A failed request is aborted and the loop moves on to the next one. After
                    ' Close, GetContext throws, this catch runs with context still Nothing, and
                    ' the loop condition then ends the task.
                    If context IsNot Nothing Then context.Response.Abort()
                End Try
            End While
        End Sub
    End Class
End Namespace
