Imports System.Reflection
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings

Public Class BatchRunTests
    ''' <summary>
    ''' The form's job on the Home tab, where its buttons are: the first model, a part of the given
    ''' size, a tool on the sizing row, no bottom face and no handle.
    ''' </summary>
    Private Shared Sub FillJob(form As MainForm, width As String, length As String, count As String)
        form.MainTabs.SelectedTab = form.HomeTab
        form.ModelSelector.Text = StringTable.GetString284()
        form.PartWidthTextBox.Text = width : form.PartLength.Text = length : form.PartCount.Text = count
        form.PartSide.Text = "50" : form.PartTop.Text = "50" : form.PartBottom.Text = "50"
        form.PlateThickness.Text = "18" : form.PlateWidth.Text = "2100" : form.PlateLength.Text = "2800"
        form.SizingGrid.Rows(0).Cells(StringTable.GetString997()).Value = "Freze_10"
        form.BottomCleaning.Text = "Freze_10" : form.BottomCleaningSpeed.Text = "3000"
        form.BottomSurface.Checked = False : form.HandleEnabled.Checked = False
    End Sub

    ''' <summary>The drawing a routine saves for the run named name (AppState.Log).</summary>
    Private Shared Function DrawingOf(name As String) As String
        Return Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(name) & StringTable.GetString281())
    End Function

    <Fact>
    Public Sub OptimizeRunsEveryQueuedJobThenNestsTheirDrawings()
        Dim form = ProgramHost.Form
        Dim listFile = Path.Combine(AppState.DataFolder, StringTable.CachedString724())
        Dim style = AppState.RouterApp.LicomdirPath & StringTable.CachedString442() & StringTable.GetString796() & StringTable.CachedString443()
        File.Delete(style)
        BoardRepository.SaveBoards(Nothing)
        ProgramHost.OnUi(Sub()
                             ' No plate in the plates file, as the Optimize tab shows.
                             form.MainTabs.SelectedTab = form.OptimizeTab
                             JobStore.ClearJobs(AppState.TempFile)
                             FillJob(form, "600", "800", "2") : form.AddButton.PerformClick()
                             FillJob(form, "400", "500", "1") : form.AddButton.PerformClick()
                             form.OptimizeButton.PerformClick()
                         End Sub)
        Assert.Empty(ProgramHost.Messages)

        ' Each job saved its drawing under its queue number, and the nesting list names them in
        ' queue order with their counts.
        Dim title = TitleNormalizer.ResolveName(StringTable.GetString284())
        Dim drawings = {DrawingOf(1 & StringTable.GetString279() & title), DrawingOf(2 & StringTable.GetString279() & title)}
        Assert.All(drawings, Sub(d) Assert.True(File.Exists(d)))
        Dim list = File.ReadAllLines(listFile, Text.Encoding.Default).ToList()
        Dim at = drawings.Select(Function(d) list.IndexOf(d)).ToArray()
        Assert.True(0 < at(0) AndAlso at(0) < at(1))
        Assert.StartsWith("2" & StringTable.GetString779(), list(at(0) + 1))
        Assert.StartsWith("1" & StringTable.GetString779(), list(at(1) + 1))

        ' With no plate picked, the parts are nested on the form's plate size; the report lists the
        ' nested parts and the bottom-cleaning style is saved.
        Dim sheet = CType(CType(AppState.RouterApp.ActiveDrawing.GetNestInformation(), ACAMNESTLib.NestInformation).Sheets.Item(1).Path, AlphaCAMRouter.Path)
        Assert.Equal({2100.0, 2800.0}, {sheet.MaxXL - sheet.MinXL, sheet.MaxYL - sheet.MinYL})
        Assert.Equal(drawings.Select(AddressOf Path.GetFileNameWithoutExtension), File.ReadAllLines(Path.Combine(AppState.DataFolder, StringTable.CachedString432()), Text.Encoding.Default))
        Assert.True(File.Exists(style))
        Assert.True(AppState.RouterApp.Visible AndAlso Not AppState.RouterApp.DisableUndo)
    End Sub

    <Fact>
    Public Sub OptimizeWithAnEmptyQueueSaysSoAndGivesTheCamApplicationBack()
        Dim form = ProgramHost.Form
        Dim listFile = Path.Combine(AppState.DataFolder, StringTable.CachedString724())
        File.Delete(listFile)
        ProgramHost.OnUi(Sub()
                             JobStore.ClearJobs(AppState.TempFile)
                             form.MainTabs.SelectedTab = form.HomeTab
                             form.OptimizeButton.PerformClick()
                         End Sub)
        Assert.Equal({Messages.Text41}, ProgramHost.Messages)
        Assert.False(File.Exists(listFile))
        Assert.True(AppState.RouterApp.Visible AndAlso Not AppState.RouterApp.DisableUndo)
    End Sub

    <Fact>
    Public Sub SaveUnderACustomerTestRunsTheJobAndKeepsItInTheCustomersRecords()
        Dim form = ProgramHost.Form
        Dim customer = "Test Müşteri " & Guid.NewGuid().ToString("N")
        ' The test run names its drawing from the job's title, as the batch does without a number.
        Dim title = TitleNormalizer.ResolveName(StringTable.GetString284())
        File.Delete(DrawingOf(title))
        ProgramHost.OnUi(Sub()
                             FillJob(form, "600", "800", "1")
                             AppState.Log.Clear()
                             form.CustomerSelector.Text = StringTable.GetString8()
                             form.SaveCustomerButton.PerformClick()
                         End Sub)
        ' Without a customer name the job is run but not kept.
        Assert.Equal({Messages.Text45}, ProgramHost.Messages)
        Assert.True(File.Exists(DrawingOf(title)))
        Assert.True(AppState.RouterApp.Visible AndAlso Not AppState.RouterApp.DisableUndo)

        ProgramHost.OnUi(Sub()
                             form.CustomerSelector.Text = customer
                             form.SaveCustomerButton.PerformClick()
                             form.PartLength.Text = "900"
                             form.SaveCustomerButton.PerformClick()
                         End Sub)
        Dim records = JobStore.LoadCustomerList(customer)
        Assert.Equal({"800", "900"}, records.Select(Function(r) r(form.PartLength.Name)))
        Assert.Equal(TitleNormalizer.ToSafeFileName(title), records(0)(StringTable.GetString82()))
        Assert.Contains(customer, ProgramHost.OnUi(Function() form.CustomerSelector.Items.Cast(Of String)().ToList()))
        File.Delete(JobStore.CustomerFile(customer))
    End Sub

    ''' <summary>
    ''' Clicks the customer button and returns the record viewer once it has started (its browser
    ''' start reports a message here).
    ''' </summary>
    Private Shared Function OpenViewer(form As MainForm) As RecordViewerForm
        ProgramHost.Messages.Clear()
        form.BeginInvoke(New Action(Sub() form.CustomerOpenButton.PerformClick()))
        Return WaitViewer(Function(v) v IsNot Nothing AndAlso ProgramHost.Messages.Count > 0)
    End Function

    ''' <summary>The open record viewer once done holds, checked on the UI thread between its events.</summary>
    Private Shared Function WaitViewer(done As Func(Of RecordViewerForm, Boolean)) As RecordViewerForm
        Dim viewer As RecordViewerForm = Nothing
        For i = 1 To 100
            If CBool(ProgramHost.Form.Invoke(Function()
                                                   viewer = Application.OpenForms.OfType(Of RecordViewerForm)().FirstOrDefault()
                                                   Return done(viewer)
                                               End Function)) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return viewer
    End Function

    ''' <summary>Runs the action on the viewer's UI thread, answering its question with Yes.</summary>
    Private Shared Sub OnViewer(viewer As RecordViewerForm, action As Action(Of RecordViewerForm, ContextMenuStrip))
        Dim menu = CType(GetType(RecordViewerForm).GetProperty("ContextMenuMusteri", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(viewer), ContextMenuStrip)
        ProgramHost.Answers.Enqueue(DialogResult.Yes)
        ProgramHost.Form.Invoke(Sub() action(viewer, menu))
        ProgramHost.Answers.Clear()
    End Sub

    Private Shared Function ViewerFile(viewer As RecordViewerForm) As String
        Return CStr(GetType(RecordViewerForm).GetField("initialUrl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(viewer))
    End Function

    <Fact>
    Public Sub RecordViewerShowsACustomersRecordsAppliesOneAndDeletesThem()
        Dim form = ProgramHost.Form
        Dim customer = "Kayit " & Guid.NewGuid().ToString("N")
        Dim ngc = {Path.Combine(RecordFiles.dosyaYolu, "Kayit1.ngc"), Path.Combine(RecordFiles.dosyaYolu, "Kayit2.ngc")}
        ProgramHost.OnUi(Sub()
                             FillJob(form, "600", "800", "1")
                             AppState.Log.Clear().Append("Kayit1") : JobStore.SaveCustomerList(form, customer)
                             FillJob(form, "600", "900", "1")
                             AppState.Log.Clear().Append("Kayit2") : JobStore.SaveCustomerList(form, customer)
                             form.CustomerSelector.Text = customer
                         End Sub)
        For Each f In ngc
            File.WriteAllText(f, "G0 X0 Y0" & vbLf & "G1 X600 Y800" & vbLf)
        Next
        ' The page the previews navigate to ships beside the program and defines what they call.
        Dim page = File.ReadAllText(Path.Combine(Path.GetDirectoryName(New Uri(GetType(MainForm).Assembly.CodeBase).LocalPath), StringTable.GetString1389()))
        For Each script In {StringTable.GetString102(), StringTable.CachedString409()}
            Assert.Contains("function " & script.Substring(0, script.IndexOf("("c)) & "(", page)
        Next

        ' One row per record; the selected record's NC file goes to the preview. Deleting the
        ' selected record deletes its NC file too.
        Dim viewer = OpenViewer(form)
        Dim shown As New List(Of String)
        OnViewer(viewer, Sub(v, menu)
                             shown.Add(CStr(v.ListGrid.Rows.Count))
                             v.ListGrid.CurrentCell = v.ListGrid.Rows(0).Cells(0) : shown.Add(ViewerFile(v))
                             v.ListGrid.CurrentCell = v.ListGrid.Rows(1).Cells(0) : shown.Add(ViewerFile(v))
                             menu.Items(0).PerformClick()
                         End Sub)
        Assert.Equal({"2", ngc(0), ngc(1)}, shown)
        Assert.False(File.Exists(ngc(1)))
        Assert.Single(JobStore.LoadCustomerList(customer))
        ' The log names the deleted record's design.
        Assert.Contains(String.Format(StringTable.GetString86(), customer, TitleNormalizer.ResolveName(StringTable.GetString284()), "Kayit2"), File.ReadAllText(AppState.LogFile))

        ' A double-click fills the form from the record and hands its NC file to the form's viewer.
        OnViewer(viewer, Sub(v, menu) GetType(RecordViewerForm).GetMethod("DataGridView1_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(v, {v.ListGrid, EventArgs.Empty}))
        Assert.Null(WaitViewer(Function(v) v Is Nothing))
        Assert.Equal({"800", ngc(0)}, ProgramHost.OnUi(Function() {form.PartLength.Text, CStr(form.Tag)}))

        ' Deleting all of the customer's records empties the customer's file and closes the viewer.
        viewer = OpenViewer(form)
        OnViewer(viewer, Sub(v, menu) menu.Items(2).PerformClick())
        Assert.Null(WaitViewer(Function(v) v Is Nothing))
        Assert.Empty(JobStore.LoadCustomerList(customer))
        ProgramHost.OnUi(Sub() form.Tag = Nothing)
        File.Delete(ngc(0)) : File.Delete(JobStore.CustomerFile(customer))
    End Sub
End Class
