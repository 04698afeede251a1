' Keeps a backup destination folder in the registry, zips a source folder into it on a day-based
' schedule, and restores an archive the user picks. RunScheduledBackup turns the interval text
' into days through GetIntervalDays. It skips the run while the newest archive is younger than
' that, then writes a timestamped zip and keeps the ten names that sort highest. RestoreBackup
' extracts into a temporary sibling folder before it replaces the target. Both report errors in a
' message box instead of throwing, while SaveBackupFolder ignores them.
Imports App.Strings

Namespace AlphaCam.Nesting
Module BackupManager
    Private Const RegistryKeyPath As String = "HKEY_CURRENT_USER\Software\BrareRen\Yedekleme"
    Private Const FolderValueName As String = "YedekKlasorYolu"
    Public Const WeeklyBackupLabel As String = "Haftalık"

    Public Sub SaveBackupFolder(folderPath As String)
        Try

            ' Any registry error is swallowed, so callers get no sign that the folder was not
            ' stored.
            Microsoft.Win32.Registry.SetValue(StringTable.CachedString410(), StringTable.CachedString411(), folderPath)

        Catch
        End Try
    End Sub
    Public Function LoadBackupFolder() As String
        ' GetValue returns the third argument when the value is absent and Nothing when the key
        ' itself is missing; the null-conditional ToString passes that Nothing through instead of
        ' throwing.
        Return Microsoft.Win32.Registry.GetValue(StringTable.CachedString410(), StringTable.CachedString411(), StringTable.GetString8())?.ToString
    End Function
    ' --- 1. Ana Fonksiyon: Arka plan yedekleme mantığı ---
    Public Sub RunScheduledBackup(sourceFolder As String, interval As String)
        Dim intervalDays = GetIntervalDays(interval)
        ' Zero days means scheduled backups are switched off, so nothing is read or written.
        If intervalDays <= 0 Then Return
        Dim dosyaKlasoru = LoadBackupFolder()

        ' A missing destination or source ends the run silently, with no message.
        If String.IsNullOrEmpty(dosyaKlasoru) OrElse Not IO.Directory.Exists(dosyaKlasoru) OrElse Not IO.Directory.Exists(sourceFolder) Then
            Return
        End If

        ' Every failure, such as a locked file or a full disk, ends the run and is shown to the user.
        Try
            Dim zamanDamgasi As String = DateTime.Now.ToString(StringTable.CachedString412())
            Dim zipDosyaYolu As String = IO.Path.Combine(dosyaKlasoru, StringTable.CachedString413() & zamanDamgasi & StringTable.CachedString414())

            Dim sonYedekZamani As DateTime

            ' Sorting names descending picks the newest archive only when the timestamp in the
            ' name sorts in time order.
            Dim enSonYedek = IO.Directory.GetFiles(dosyaKlasoru, StringTable.CachedString415()).OrderByDescending(Function(fileName) fileName).ToList()
            If enSonYedek.Count > 0 Then
                sonYedekZamani = IO.File.GetCreationTime(enSonYedek.First())
                ' Example: with a 7-day interval, an archive created 3 days ago gives 3 < 7 and
                ' the run stops; one created 8 days ago lets it continue.
                If (DateTime.Now - sonYedekZamani).TotalDays < intervalDays Then
                    Return
                End If
            End If

            If IO.File.Exists(zipDosyaYolu) Then
                ' CreateFromDirectory throws if the zip already exists, so a same-named file from
                ' the same timestamp is removed first.
                IO.File.Delete(zipDosyaYolu)
            End If
            IO.Compression.ZipFile.CreateFromDirectory(sourceFolder, zipDosyaYolu)

            Dim tumYedekDosyalari = IO.Directory.GetFiles(dosyaKlasoru, StringTable.CachedString415()).OrderByDescending(Function(fileName) fileName).ToList()
            If tumYedekDosyalari.Count > 10 Then
                ' The ten names that sort highest are kept; with 13 archives, indexes 10 to 12 are
                ' deleted, three files in all.
                For k As Integer = 10 To tumYedekDosyalari.Count - 1
                    IO.File.Delete(tumYedekDosyalari(k))
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Messages.Text01, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ' --- 2. Otomatik Yedekleme Durumu Kontrolü ---
    Public Function IsBackupIntervalValid(interval As String) As Boolean
        Return GetIntervalDays(interval) > 0
    End Function
    Private Function GetIntervalDays(interval As String) As Integer
        ' Nothing becomes the default string, and trimming plus lower-casing make the match ignore
        ' spacing and case.
        Dim v As String = If(interval, StringTable.GetString8()).Trim().ToLowerInvariant()
        Select Case v
            Case StringTable.CachedString416(), StringTable.CachedString417()
                Return 0
            Case StringTable.CachedString418(), StringTable.CachedString419()
                Return 1
            Case StringTable.CachedString420(), StringTable.CachedString421()
                Return 30
            Case Else
                ' Any text outside the listed cases gives 7, so IsBackupIntervalValid is False
                ' only for the first case pair.
                Return 7 ' Varsayılan Haftalık
        End Select
    End Function
    ' --- 3. Yedekten Geri Yükleme Fonksiyonu ---
    Public Sub RestoreBackup(targetFolder As String)
        Dim dosyaKlasoru As String = LoadBackupFolder()
        Using dlg As New OpenFileDialog()
            dlg.Title = StringTable.CachedString422()
            dlg.Filter = StringTable.CachedString423()

            ' LoadBackupFolder may return Nothing; Directory.Exists then gives False and the
            ' dialog opens in its default location.
            If IO.Directory.Exists(dosyaKlasoru) Then
                dlg.InitialDirectory = dosyaKlasoru
            End If

            If dlg.ShowDialog() = DialogResult.OK Then
                Try
                    ' The archive is extracted to a sibling folder first. The target is only
                    ' replaced after extraction succeeds.
                    Dim geciciKlasor As String = IO.Path.GetFullPath(targetFolder).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & "." & IO.Path.GetRandomFileName()
                    Try
                        ' The temporary name is the full target path without trailing separators
                        ' plus a dot and a random name, so it lands beside the target on the same
                        ' volume, which Directory.Move needs.
                        IO.Compression.ZipFile.ExtractToDirectory(dlg.FileName, geciciKlasor)
                    Catch
                        Try
                            ' A partly extracted folder is removed, and any error from that
                            ' cleanup is ignored so the original extraction error is rethrown.
                            If IO.Directory.Exists(geciciKlasor) Then IO.Directory.Delete(geciciKlasor, True)
                        Catch
                        End Try
                        Throw
                    End Try

                    If IO.Directory.Exists(targetFolder) Then
                        ' The old target is deleted only after extraction has succeeded, and the
                        ' extracted folder then takes its name.
                        IO.Directory.Delete(targetFolder, True)
                    End If
                    IO.Directory.Move(geciciKlasor, targetFolder)

                    MessageBox.Show(Messages.Text24, Messages.Text07, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show(Messages.Format(Messages.Text25, New Object() {ex.Message}), Messages.Text01, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub
End Module
End Namespace
