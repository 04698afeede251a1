Imports System.Reflection
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings

Public Class BatchRunTests
    ''' <summary>
    ''' The form's job on the Home tab, where its buttons are: the first model, a part of the given
    ''' size, a tool on the sizing row.
    ''' </summary>
    Private Shared Sub FillJob(form As MainForm, width As String, length As String, count As String)
        form.GetMainTabs.SelectedTab = form.GetHomeTab
        form.ModelSelector.Text = StringTable.GetString284()
        form.PartWidthTextBox.Text = width : form.PartLength.Text = length : form.PartCount.Text = count
        form.PartSide.Text = "50" : form.PartTop.Text = "50" : form.PartBottom.Text = "50"
        form.PlateThickness.Text = "18" : form.PlateWidth.Text = "2100" : form.PlateLength.Text = "2800"
        form.GetSizingGrid.Rows(0).Cells(StringTable.GetString997()).Value = "Freze_10"
        form.BottomCleaning.Text = "Freze_10" : form.BottomCleaningSpeed.Text = "3000"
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
        ProgramHost.OnUi(Sub()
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
                             form.GetMainTabs.SelectedTab = form.GetHomeTab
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
        File.Delete(DrawingOf("Deneme"))
        ProgramHost.OnUi(Sub()
                             FillJob(form, "600", "800", "1")
                             AppState.Log.Clear().Append("Deneme")
                             form.CustomerSelector.Text = StringTable.GetString8()
                             form.SaveCustomerButton.PerformClick()
                         End Sub)
        ' Without a customer name the job is run but not kept.
        Assert.Equal({Messages.Text45}, ProgramHost.Messages)
        Assert.True(File.Exists(DrawingOf("Deneme")))
        Assert.True(AppState.RouterApp.Visible AndAlso Not AppState.RouterApp.DisableUndo)

        ProgramHost.OnUi(Sub()
                             form.CustomerSelector.Text = customer
                             form.SaveCustomerButton.PerformClick()
                             form.PartLength.Text = "900"
                             form.SaveCustomerButton.PerformClick()
                         End Sub)
        Dim records = JobStore.LoadCustomerList(customer)
        Assert.Equal({"800", "900"}, records.Select(Function(r) r(form.PartLength.Name)))
        Assert.Equal(TitleNormalizer.ToSafeFileName("Deneme"), records(0)(StringTable.GetString82()))
        Assert.Contains(TitleNormalizer.ToSafeFileName(customer), ProgramHost.OnUi(Function() form.CustomerSelector.Items.Cast(Of String)().ToList()))
        File.Delete(JobStore.CustomerFile(customer))
    End Sub
End Class
