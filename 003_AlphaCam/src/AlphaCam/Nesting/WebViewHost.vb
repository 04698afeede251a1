' Sets up a WebView2 control with a profile folder under LocalApplicationData, maps a virtual host
' name to a local folder and opens a start page from the application directory. The parent panel
' stays hidden during setup and reappears when a navigation completes. At that point a script path
' left in the host form's Tag is run once and the Tag cleared. InjectLocalScript turns a file path
' into an address under a host prefix and runs a formatted script with it, or a fixed script when
' the file is missing.
Imports App.Strings

Namespace AlphaCam.Nesting
Module WebViewHost

    ' ============================================================
    ' WebView2 sanal host ayari ve user profil klasoru ana kurucudur.
    ' ============================================================
    ' WebView2'nin yerel dosyalari yukleyebilmesi icin gereklidir.
    ' Sanal host adresini yerel klasore eslestirir.
    ' Browser uzerinde script calistirma fonksiyonu var.
    Public Async Function InitializeAsync(ByVal webView As Microsoft.Web.WebView2.WinForms.WebView2, userDataFolder As String) As Task
        Try
            webView.DefaultBackgroundColor = Color.FromArgb(178, 178, 178)
            If webView.Parent IsNot Nothing AndAlso TypeOf webView.Parent Is Panel Then
                ' Hiding the parent panel keeps the control out of view until
                ' OnNavigationCompleted shows it again.
                CType(webView.Parent, Panel).Visible = False
            End If
            Dim dataFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), userDataFolder)

            If Not IO.Directory.Exists(dataFolder) Then
                IO.Directory.CreateDirectory(dataFolder)
            End If

            ' Passing Nothing as the browser folder uses the installed runtime, while dataFolder
            ' holds the profile data.
            Dim webViewEnvironment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, dataFolder)
            Await webView.EnsureCoreWebView2Async(webViewEnvironment)
            webView.CoreWebView2.SetVirtualHostNameToFolderMapping(StringTable.GetString1388(), StringTable.GetString9(), Microsoft.Web.WebView2.Core.CoreWebView2HostResourceAccessKind.Allow)
            ' The handler runs after every completed navigation, not just the first.
            AddHandler webView.NavigationCompleted, AddressOf OnNavigationCompleted

            Dim startPage = IO.Path.Combine(Application.StartupPath, StringTable.GetString1389())
            webView.CoreWebView2.Navigate(startPage)

        Catch ex As Exception
            ' If any step fails, the panel stays hidden, since only the navigation handler shows
            ' it.
            MessageBox.Show(Messages.Format(Messages.Text74, New Object() {StringTable.GetString1390() & ex.Message}))
        End Try
    End Function
    Private Sub OnNavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs)
        Dim webView = CType(sender, Microsoft.Web.WebView2.WinForms.WebView2)
        If webView.Parent IsNot Nothing AndAlso TypeOf webView.Parent Is Panel Then
            CType(webView.Parent, Panel).Visible = True
        End If

        Dim hostForm = webView.FindForm()
        If hostForm IsNot Nothing AndAlso hostForm.Tag IsNot Nothing Then
            Call InjectLocalScript(webView, hostForm.Tag.ToString())
            ' Clearing the Tag makes the script run only once, after the first navigation that
            ' finds it set.
            hostForm.Tag = Nothing
        End If
    End Sub

    ' Browser uzerinde script calistirmak icin kullanilir (tum projede erisilebilir).
    Public Sub InjectLocalScript(webView As Microsoft.Web.WebView2.WinForms.WebView2, filePath As String)
        If webView IsNot Nothing AndAlso webView.CoreWebView2 IsNot Nothing Then
            If String.IsNullOrEmpty(filePath) OrElse Not IO.File.Exists(filePath) Then
                ' The script call is not awaited, so its result and any script error are not
                ' observed here.
                webView.CoreWebView2.ExecuteScriptAsync(StringTable.GetString102())
            Else
                Dim rootPath As String = IO.Path.GetPathRoot(filePath)
                ' Replace removes every occurrence of the root text, not just the leading one,
                ' then swaps the separator string; "C:\Jobs\a.js" loses "C:\" before the swap.
                Dim rport As String = filePath.Replace(rootPath, StringTable.GetString8()).Replace(StringTable.GetString12(), StringTable.CachedString397())
                Dim hostffolder As String = StringTable.CachedString408() & rport
                webView.CoreWebView2.ExecuteScriptAsync(String.Format(StringTable.CachedString409(), hostffolder))
            End If
        End If
    End Sub
End Module
End Namespace
