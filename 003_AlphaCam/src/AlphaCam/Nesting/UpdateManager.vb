Imports System.Net
Imports System.IO
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' Compares a version string fetched from a URL with the running assembly version and, if the user
''' agrees, downloads an installer, starts it and ends the app. CheckForUpdates hands its WebClient
''' to DownloadAndInstall. CloseAlphaCamProcesses clears AppState.RouterApp, asks matching processes
''' to close, polls until a timeout, then kills any that remain.
''' </summary>
Friend Module UpdateManager

    Private ReadOnly setupUrl As String = StringTable.GetString1008()
    Private ReadOnly versionUrl As String = StringTable.GetString1009()

    Public Sub CheckForUpdates()
        Try
            Dim mevcutVersiyon = My.Application.Info.Version
            Dim wc As New WebClient()

            ' Sunucudan son sürüm bilgisini indir
            Dim sonSurumMetni As String = wc.DownloadString(versionUrl).Trim()
            ' Version throws on malformed text, and the outer Catch then ends the check with no
            ' message.
            Dim sonSurum As New Version(sonSurumMetni)

            If sonSurum > mevcutVersiyon Then
                Dim sonuc = MessageBox.Show(String.Format(StringTable.GetString1010(), sonSurum), Messages.Text12,
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If sonuc = DialogResult.Yes Then
                    DownloadAndInstall(wc)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DownloadAndInstall(wc As WebClient)
        Try
            Dim tempFolder As String = Path.Combine(Path.GetTempPath(), StringTable.GetString1011())
            If Not Directory.Exists(tempFolder) Then
                Directory.CreateDirectory(tempFolder)
            End If

            Dim setupPath As String = Path.Combine(tempFolder, StringTable.GetString1012())
            ' Removing an old file first means the download always writes a fresh copy.
            If File.Exists(setupPath) Then
                File.Delete(setupPath)
            End If

            wc.DownloadFile(setupUrl, setupPath)

            ' Kurulumu başlat
            Dim psi As New ProcessStartInfo() With {
            .FileName = setupPath,
            .UseShellExecute = True
        }
            Process.Start(psi)
            ' Environment.Exit ends the process at once after the installer starts.
            Application.Exit()
            Environment.Exit(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Messages.Text12, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' zamanasimi is in seconds, and the loop polls every 300 ms.
    ''' </summary>
    Public Sub CloseAlphaCamProcesses(Optional zamanasimi As Integer = 2)
        ' Cleared first, so the shared reference is not left pointing at a process that is about
        ' to end.
        AppState.RouterApp = Nothing

        For Each p As Process In Process.GetProcessesByName(StringTable.GetString1013())
            Try
                p.CloseMainWindow()
            Catch ex As Exception
            End Try
        Next

        Dim start = Now
        While Process.GetProcessesByName(StringTable.GetString1013()).Any()
            System.Threading.Thread.Sleep(300)
            ' The timeout is checked after each sleep, so the wait can exceed it by up to 300 ms.
            If (Now - start).TotalSeconds > zamanasimi Then Exit While
        End While

        For Each p As Process In Process.GetProcessesByName(StringTable.GetString1013())
            Try
                p.Kill()
                ' Waits at most 3 seconds for each killed process.
                p.WaitForExit(3000)
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module
End Namespace
