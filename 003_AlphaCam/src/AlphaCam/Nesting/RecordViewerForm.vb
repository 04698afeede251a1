' Shows a customer's saved records in a grid beside an embedded WebView2 viewer that previews each
' record's file. LoadRecords takes the record list and customer id, and every handler finds a
' record by its grid row index. Selecting a row resolves the record's file name under
' RecordFiles.dosyaYolu and sends it to the viewer. A path requested before the viewer is ready is
' parked in initialUrl and replayed on NavigationCompleted. Double-clicking pushes the record to
' the open MainForm, and the context menu deletes one record or runs a customer-wide RecordFiles
' action.
Imports Microsoft.Web.WebView2.Core
Imports App.Strings
Imports AlphaCamRouter.Forms

Namespace AlphaCam.Nesting
Partial Public Class RecordViewerForm
    ' WebView2 hazır olmadan istenen dosya yolu burada bekletilir
    Private initialUrl As String = StringTable.GetString8()

    ''' <summary>
    ''' Customer id set by LoadRecords; both context-menu actions do nothing while it is null or
    ''' empty.
    ''' </summary>
    Private currentMusteriId As String = StringTable.GetString8()

    ''' <summary>
    ''' Records shown in the grid, where grid row i is list entry i; LoadRecords keeps this because
    ''' it adds rows in list order.
    ''' </summary>
    Private MevcutSonuclar As List(Of Dictionary(Of String, String))

    ''' <summary>
    ''' Right-click menu for grid rows; its items and handlers are built in
    ''' Initialize_ContextMenuMusteri.
    ''' </summary>
    Private WithEvents ContextMenuMusteri As New ContextMenuStrip()

    Public Sub New()
        InitializeComponent()
    End Sub

    ' WebView2'yi hazırlamak için çağrılacak Sub (Form yüklenirken)
    Private Async Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Async Sub, so any failure during setup, including WebView2 initialization, surfaces only
        ' through this Catch as a message box.
        Try
            Initialize_ContextMenuMusteri() ' Sağ tık menüsünü ayarla

            ' 1. WebView2 için bir Panel oluştur
            Dim myPanel As System.Windows.Forms.Panel = New System.Windows.Forms.Panel With {
                .Name = "pnl3D",
                .Left = Me.ListGrid.Right + 5,
                .Top = Me.ListGrid.Top,
                .Width = Me.ClientSize.Width - Me.ListGrid.Right - 15,
                .Height = Me.ListGrid.Height,
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom,
            .BackColor = Color.FromArgb(30, 30, 30)
        }
            ' The panel sits to the right of the grid with a 5-pixel gap and keeps a 10-pixel
            ' right margin. The four-side anchor makes it resize with the form.
            Controls.Add(myPanel)

            ' 2. WebView2'yi Panel'in içine taşı
            Me.WebView.Parent = myPanel

            ' 3. WebView2'nin Panel'i doldurmasını sağla
            Me.WebView.Dock = DockStyle.Fill
            ' The WebView is reparented into the panel at runtime, so its designer position no
            ' longer matters once Dock is Fill.
            Me.WebView.BringToFront()

            ' Initialization is awaited before the NavigationCompleted handler is attached, so the
            ' handler only sees navigations that finish after this call returns.
            Await WebViewHost.InitializeAsync(WebView, StringTable.GetString1385())

            ' *** NavigationCompleted olayına abone ol ***
            AddHandler WebView.NavigationCompleted, AddressOf WebView_NavigationCompleted

            ' Puts the panel at the top of the form's z-order so other form controls do not cover
            ' it.
            myPanel.BringToFront()

        Catch ex As Exception
            ' One message box covers every step above, from menu setup to WebView2 initialization.
            MessageBox.Show(Messages.Format(Messages.Text22, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' This runs on every resize, but until CoreWebView2 exists it does nothing, so zoom stays
    ''' enabled until the first resize after initialization.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' WebView2 hazırsa yakınlaştırma kontrolünü kapat
        If WebView IsNot Nothing AndAlso WebView.CoreWebView2 IsNot Nothing Then
            WebView.CoreWebView2.Settings.IsZoomControlEnabled = False

        End If
    End Sub

    ' --- "DGV1'deki Kayıtları Sil" Kısmı ---
    Private Sub Initialize_ContextMenuMusteri()
        ' Clearing first means calling this again rebuilds the menu rather than duplicating its
        ' items.
        ContextMenuMusteri.Items.Clear()

        ' Handlers are attached with AddressOf, not through the WithEvents field, so each menu
        ' item's Click goes straight to its method.
        Dim itmKaydıSil As New ToolStripMenuItem(StringTable.GetString78(), Nothing, AddressOf itmKaydiSil_Click)
        itmKaydıSil.ForeColor = Color.DarkRed
        ContextMenuMusteri.Items.Add(itmKaydıSil)

        ContextMenuMusteri.Items.Add(New ToolStripSeparator())

        Dim itmKlasoruAc As New ToolStripMenuItem(StringTable.GetString79(), Nothing, AddressOf itmClasoruAc_Click)
        ContextMenuMusteri.Items.Add(itmKlasoruAc)
    End Sub

    ''' <summary>
    ''' Only a right-click on a real row (RowIndex 0 or more) opens the menu. Headers and empty
    ''' space give -1 and show nothing.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListGrid.MouseDown
        ' Sadece sağ tıklama (Right Click) için devam et
        If e.Button = MouseButtons.Right Then
            ' Fare tıklamasının altındaki satırı belirle
            Dim hitTestInfo As DataGridView.HitTestInfo = ListGrid.HitTest(e.X, e.Y)

            ' Eğer geçerli bir satıra tıklandıysa (yani boş alana tıklanmadıysa)
            If hitTestInfo.RowIndex >= 0 Then
                ' ClearSelection does not move CurrentRow, so setting CurrentCell below is what
                ' makes the delete handler's CurrentRow the clicked row.
                ListGrid.ClearSelection() ' Önceki seçimi kaldır
                ListGrid.Rows(hitTestInfo.RowIndex).Selected = True ' Bu satırı seç
                ' CurrentCell'i de tıklanan hücreye ayarla (Delete tuşu ile çalışmasını sağlar)
                ListGrid.CurrentCell = ListGrid.Rows(hitTestInfo.RowIndex).Cells(0)

                ' The menu opens at the click point in ListGrid coordinates.
                ContextMenuMusteri.Show(ListGrid, e.Location) ' ContextMenuStrip'i göster
            End If
        End If
    End Sub

    ' Seçili kaydı ana forma aktarır ve bu formu kapatır
    Private Async Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles ListGrid.DoubleClick
        ' Nothing happens without a current row. On success, both branches below close this form.
        If ListGrid.CurrentRow Is Nothing Then Return

        ' Application.OpenForms returns Nothing for an unknown name, and CType passes Nothing
        ' through, which the next line checks.
        Dim form1 As MainForm = CType(Application.OpenForms(StringTable.GetString92()), MainForm)
        If form1 Is Nothing Then Return

        Try
            ' Relies on the row-to-list index match kept by LoadRecords.
            Dim kayit As Dictionary(Of String, String) = MevcutSonuclar(ListGrid.CurrentRow.Index)
            ' Uses the GetString82 key when the record has it, otherwise the GetString83 key. The
            ' same rule repeats in the delete and selection handlers.
            Dim pathKeyName As String = If(kayit.ContainsKey(StringTable.GetString82()), StringTable.GetString82(), StringTable.GetString83())
            Dim svcline As String = StringTable.GetString8()
            Dim svcname As String
            If kayit.ContainsKey(pathKeyName) Then
                svcname = kayit(pathKeyName).ToString().Trim()
                ' Adds the extension only when missing, compared case-insensitively: "part1"
                ' becomes "part1.ngc", while "PART1.NGC" stays unchanged.
                If Not svcname.EndsWith(".ngc", StringComparison.OrdinalIgnoreCase) Then
                    svcname &= ".ngc"
                End If
                svcline = IO.Path.Combine(RecordFiles.dosyaYolu, svcname)
            End If

            ' The record is applied to MainForm either way. Only an existing file on disk makes
            ' the main 3D panel visible; otherwise the panel is hidden.
            If Not String.IsNullOrEmpty(svcline) AndAlso IO.File.Exists(svcline) Then
                RecordFiles.ApplyRecordToForm(form1, kayit)
                form1.Main3DPanel.Visible = True
                form1.Viewer3D.Visible = True
                ' An uninitialized main viewer gets the path parked in form1.Tag before its
                ' awaited initialization. A ready viewer gets the path injected at once.
                If form1.Viewer3D.CoreWebView2 Is Nothing Then
                    ' WebView2 hazır olduğunda yüklenecek dosya
                    form1.Tag = svcline
                    Await WebViewHost.InitializeAsync(form1.Viewer3D, StringTable.GetString1386())
                Else
                    WebViewHost.InjectLocalScript(form1.Viewer3D, svcline)
                End If
                ' Logs the current customer id before this form closes.
                LogQueue.WriteLogEntry(StringTable.GetString1387(), currentMusteriId, False)
                Me.Close()
            Else
                RecordFiles.ApplyRecordToForm(form1, kayit)
                form1.Main3DPanel.Visible = False
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(Messages.Format(Messages.Text23, ex.Message))
        End Try
    End Sub

    ' --- SİLME İŞLEMİNİN TAMAMI GÜNCELLENDİ ---
    Private Sub itmKaydiSil_Click(sender As Object, e As EventArgs) ' Sadece CurrentRow kontrolü yeterli, çünkü seçimi MouseDown'da yaptık
        ' CurrentRow is the row chosen by the right-click handler, and currentMusteriId comes from
        ' LoadRecords.
        If ListGrid.CurrentRow IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentMusteriId) Then
            ' The index is read before the dialog opens, and every later step, including RemoveAt,
            ' uses it.
            Dim selectedIndex As Integer = ListGrid.CurrentRow.Index ' Seçili satırın indeksini al

            If MessageBox.Show(Messages.Text43, Messages.Text05, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                Try
                    ' Silinecek kayıt için Dizayn adını bul (log mesajı için)
                    Dim kayitToLog As Dictionary(Of String, String) = MevcutSonuclar(selectedIndex)
                    ' Each log field falls back to a StringTable entry when its key is missing, so
                    ' the log message can always be built.
                    Dim dizaynAdiLog As String = If(kayitToLog.ContainsKey("technic_type_name"), kayitToLog("technic_type_name").ToString(), StringTable.GetString81())
                    Dim pathKeyNameLog As String = If(kayitToLog.ContainsKey(StringTable.GetString82()), StringTable.GetString82(), StringTable.GetString83())
                    Dim dosyaAdiLog As String = If(kayitToLog.ContainsKey(pathKeyNameLog), kayitToLog(pathKeyNameLog).ToString(), StringTable.GetString84())
                    Dim logMesaji As String
                    ' The disk file is deleted only when the record has a path key. The name is
                    ' normalized the same way as in the double-click handler, and a missing file
                    ' is skipped without error.
                    If kayitToLog.ContainsKey(pathKeyNameLog) Then
                        Dim dosyaAdiTemiz As String = dosyaAdiLog.Trim()
                        If Not dosyaAdiTemiz.EndsWith(".ngc", StringComparison.OrdinalIgnoreCase) Then
                            dosyaAdiTemiz &= ".ngc"
                        End If
                        Dim idxPath As String = IO.Path.Combine(RecordFiles.dosyaYolu, dosyaAdiTemiz)
                        If IO.File.Exists(idxPath) Then
                            IO.File.Delete(idxPath)
                        End If
                    End If

                    ' 1. Dosya yolundaki kayıtları sil
                    RecordFiles.DgvSatirSil(currentMusteriId, selectedIndex) ' <<< Dosya yolunda siler

                    ' 2. Log Yaz (Eş zamanlı yap)
                    logMesaji = String.Format(StringTable.GetString86(), currentMusteriId, dizaynAdiLog, dosyaAdiLog)
                    ' The same log entry is written twice, once with each value of the third
                    ' argument.
                    LogQueue.WriteLogEntry(StringTable.GetString87(), logMesaji, False) ' <<< Arkaplan yerine doğrudan kaydet
                    LogQueue.WriteLogEntry(StringTable.GetString87(), logMesaji, True) ' <<< Arkaplan yerine doğrudan kaydet

                    ' 3. Bellekteki listeden kaydı kaldır
                    MevcutSonuclar.RemoveAt(selectedIndex)

                    ' 4. DataGridView'ı bellekteki listeden yeniden doldur
                    LoadRecords(MevcutSonuclar, currentMusteriId) ' <<< DGV'yi yeniden doldurur

                    ' By this point the record is gone from the disk folder, from RecordFiles and
                    ' from the list, and LoadRecords has rebuilt and renumbered the grid. An
                    ' exception before RemoveAt skips the list and grid updates, while steps
                    ' already done stay done.
                    ListGrid.ClearSelection() ' Seçimi temizle

                Catch ex As Exception
                    ' Failures are logged with both flag values and then shown to the user.
                    LogQueue.WriteLogEntry(StringTable.GetString88(), StringTable.GetString89() & ex.Message, False) ' <<< Arkaplan yerine doğrudan kaydet
                    LogQueue.WriteLogEntry(StringTable.GetString88(), StringTable.GetString89() & ex.Message, True) ' <<< Arkaplan yerine doğrudan kaydet
                    MessageBox.Show(Messages.Format(Messages.Text70, ex.Message))
                End Try
            End If
        End If
    End Sub

    ' --- Müşterinin tüm kayıtlarını silme ---
    Private Sub itmClasoruAc_Click(sender As Object, e As EventArgs)
        ' Müşteri ID'si yoksa işlem yapma
        If String.IsNullOrEmpty(currentMusteriId) Then Exit Sub

        ' The confirmation text includes the customer id. Answering No leaves everything untouched
        ' and keeps this form open.
        If MessageBox.Show(Messages.Format(Messages.Text71, currentMusteriId), Messages.Text06, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
            ' Log Yaz (Eş zamanlı yap)
            Dim logMesaji As String = String.Format(StringTable.GetString90(), currentMusteriId)
            LogQueue.WriteLogEntry(StringTable.GetString91(), logMesaji, True) ' <<< Arkaplan yerine doğrudan kaydet
            LogQueue.WriteLogEntry(StringTable.GetString91(), logMesaji, False) ' <<< Arkaplan yerine doğrudan kaydet

            ' Runs after both log entries are written.
            RecordFiles.DGVDoldurCrmsIDYeni(currentMusteriId)

            ' Ana formdaki listeyi yenile ve formu kapat
            Dim form1 As MainForm = CType(Application.OpenForms(StringTable.GetString92()), MainForm)
            If form1 IsNot Nothing Then
                ' Triggers MainForm's CustomerOpenButton click handler. This form closes whether
                ' or not MainForm was found.
                form1.CustomerOpenButton.PerformClick()
            End If
            Me.Close()
        End If
    End Sub

    ' WebView2 hazırsa dosyayı hemen yükler, değilse yüklemeyi erteler
    Public Sub LoadDocument(path As String)
        ' Public entry point: a ready viewer loads the path immediately; otherwise the path waits
        ' in initialUrl for NavigationCompleted.
        If Me.WebView IsNot Nothing AndAlso Me.WebView.CoreWebView2 IsNot Nothing Then
            LoadNewProjectInViewer(path) ' <<< Doğrudan yükleme metodunu çağır.
        Else
            ' Only the latest pending path is kept; an earlier one is overwritten.
            Me.initialUrl = path
        End If
    End Sub

    ' Webview içinde svc dosyasını ekler
    Private Sub LoadNewProjectInViewer(path As String)
        ' Checked again here so internal callers such as the selection handler can call this
        ' before the viewer is ready; their path then becomes the pending one.
        If Me.WebView.CoreWebView2 Is Nothing Then
            ' WebView2 henüz hazır değilse, bu yolu formda bir değişkende sakla
            ' ve NavigationCompleted olayında işle.
            Me.initialUrl = path ' <<< initialUrl'u burada ayarlıyoruz.
            Return
        End If
        ' Reached only when CoreWebView2 exists.
        WebViewHost.InjectLocalScript(Me.WebView, path) ' <<< WebView'in CoreWebView2'sine doğrudan yükle
    End Sub

    ' Formu açanlar için bu kod kullanılacak
    Public Sub LoadRecords(musteriDataValueList As List(Of Dictionary(Of String, String)), currentMusteriId As String)
        ' The caller's list is stored by reference, so removing a record later also changes the
        ' caller's list.
        MevcutSonuclar = musteriDataValueList
        Me.currentMusteriId = currentMusteriId

        ' Clearing rows can fire SelectionChanged, which returns early if the grid has no current
        ' row.
        ListGrid.Rows.Clear()

        ' Columns are created only on the first call; later calls reuse them.
        If ListGrid.Columns.Count = 0 Then
            SetupDataGridView1()
        End If
        ' Row numbers are 1-based: the record at list index 0 is shown as 1.
        For i = 0 To musteriDataValueList.Count - 1
            Dim kayit As Dictionary(Of String, String) = musteriDataValueList(i)

            ' The design name takes the GetString93 key first, then GetString94, then the
            ' StringTable entry used for initialUrl's starting value.
            Dim dizaynAdi As String = If(kayit.ContainsKey(StringTable.GetString93()), kayit(StringTable.GetString93()),
                                 If(kayit.ContainsKey(StringTable.GetString94()), kayit(StringTable.GetString94()), StringTable.GetString8()))
            Dim d1 As String = If(kayit.ContainsKey(StringTable.GetString95()), kayit(StringTable.GetString95()), StringTable.GetString8())
            Dim d2 As String = If(kayit.ContainsKey(StringTable.GetString96()), kayit(StringTable.GetString96()), StringTable.GetString8())

            ' The four values follow the column order set in SetupDataGridView1.
            ListGrid.Rows.Add(i + 1, dizaynAdi, d1, d2)
        Next

    End Sub

    Private Sub SetupDataGridView1()
        ' Columns are added by name and header text, and the later lines look them up by name.
        ListGrid.Columns.Add(StringTable.GetString97(), StringTable.GetString97())
        ListGrid.Columns.Add(StringTable.GetString98(), StringTable.GetString98())
        ListGrid.Columns.Add(StringTable.GetString99(), StringTable.GetString100())
        ListGrid.Columns.Add(StringTable.GetString101(), StringTable.GetString101())

        ListGrid.AllowUserToResizeColumns = False
        ListGrid.AllowUserToResizeRows = False
        ListGrid.RowHeadersVisible = False
        ' Fixed widths of 35, 80 and 110 pixels. With column resizing turned off, these hold.
        ListGrid.Columns(StringTable.GetString97()).Width = 35
        ListGrid.Columns(StringTable.GetString98()).Width = 80
        ListGrid.Columns(StringTable.GetString101()).Width = 110

        ' The third column fills whatever width the three fixed columns leave.
        ListGrid.Columns(StringTable.GetString99()).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' With no new-row placeholder, the row count equals the record count, which keeps the
        ' row-to-list index match.
        ListGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ListGrid.AllowUserToAddRows = False
        ListGrid.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Fires on every selection change, including the ones caused by clearing rows and by
    ''' ClearSelection.
    ''' </summary>
    Private Sub dgvListe1_SelectionChanged(sender As Object, e As EventArgs) Handles ListGrid.SelectionChanged
        ' Eğer henüz veri yüklenmediyse işlem yapma.
        If MevcutSonuclar Is Nothing OrElse ListGrid.CurrentRow Is Nothing Then
            ' WebView'u temizle
            If WebView.CoreWebView2 IsNot Nothing Then
                ' Without data or a current row, the viewer is cleared by script only if it is
                ' initialized; otherwise nothing happens.
                WebView.CoreWebView2.ExecuteScriptAsync("if(window.viewer) window.viewer.clear();") ' Örnek bir temizleme scripti
            End If
            Return ' Veri yoksa çık
        End If

        Try
            ' The bound check below skips any row index past the end of the list.
            Dim selectedRowIndex As Integer = ListGrid.CurrentRow.Index
            ' Olası bir index hatasını önle
            If selectedRowIndex < MevcutSonuclar.Count Then
                Dim selectedKayit As Dictionary(Of String, String) = MevcutSonuclar(selectedRowIndex)
                ' Same key choice and ".ngc" normalization as the double-click handler.
                Dim pathKeyName As String = If(selectedKayit.ContainsKey(StringTable.GetString82()), StringTable.GetString82(), StringTable.GetString83())
                If selectedKayit.ContainsKey(pathKeyName) Then
                    Dim svcname As String = selectedKayit(pathKeyName).ToString().Trim()
                    If Not svcname.EndsWith(".ngc", StringComparison.OrdinalIgnoreCase) Then
                        svcname &= ".ngc"
                    End If
                    Dim svcline As String = IO.Path.Combine(RecordFiles.dosyaYolu, svcname)
                    ' A missing file, a missing path key or any exception sends the default
                    ' StringTable entry to the viewer instead of a file path.
                    If IO.File.Exists(svcline) Then
                        LoadNewProjectInViewer(svcline) ' Incelemeye Gönder
                    Else
                        LoadNewProjectInViewer(StringTable.GetString8()) ' Dosya yoksa boş sayfa göster
                    End If
                Else
                    LoadNewProjectInViewer(StringTable.GetString8()) ' Veri yoksa boş sayfa göster
                End If
            End If
        Catch ex As Exception
            LoadNewProjectInViewer(StringTable.GetString8())
        End Try
    End Sub

    ''' <summary>
    ''' Attached in Me_Load after initialization; replays any path that was requested before the
    ''' viewer was ready.
    ''' </summary>
    Private Sub WebView_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs)
        ' The pending path is loaded once and then reset to its starting StringTable value, so
        ' later navigations do not reload it.
        If Not String.IsNullOrEmpty(initialUrl) Then ' <<< initialUrl'u kontrol ettiğimiz yer burası
            LoadNewProjectInViewer(initialUrl) ' <<< initialUrl'u kullanarak yükleme yapılıyor
            initialUrl = StringTable.GetString8()
        End If
    End Sub

End Class
End Namespace
