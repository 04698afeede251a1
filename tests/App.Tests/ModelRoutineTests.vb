Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings
Imports Cam = AlphaCAMRouter

''' <summary>
''' Each model's routine, run through ProcessJob for a job on the form: a part 600 x 800 with
''' margins 50 on an 18 plate, the team rows given as {layer, tool, kind} on the left tool side,
''' the sizing row on the 10 mm tool through the plate, and grid parameters by key.
''' </summary>
Public Class ModelRoutineTests

    Private Shared ReadOnly Contour As String = StringTable.GetString1162()
    Private Shared ReadOnly Pocket As String = StringTable.GetString1163()

    ''' <summary>
    ''' The drawing the job saved and the bottom face drawing: the bottom face is on, with three
    ''' hinges on the left edge and the first team row as the bottom pocket row on the 12 mm tool.
    ''' With handle, a handle 200 long and 80 deep is centred on the top edge, cut with the 8 mm tool.
    ''' </summary>
    Friend Shared Function RunModel(model As String, rows As String()(), Optional params As String() = Nothing, Optional handle As Boolean = False, Optional source As String = Nothing, Optional waves As Boolean = False, Optional hinges As String = "3") As (Main As Cam.Drawing, Bottom As Cam.Drawing)
        Dim form = ProgramHost.Form
        ProgramHost.OnUi(Sub()
                             ' A model chosen anew rebuilds its rows, as the wave box's last state does not carry over.
                             form.ModelSelector.SelectedIndex = -1 : form.WaveCheck.Checked = False
                             form.ModelSelector.Text = model
                             form.WaveCheck.Checked = waves
                             form.MainTabs.SelectedTab = form.HomeTab
                             form.SourceFilePath = If(source, StringTable.GetString8())
                             form.PartWidthTextBox.Text = "600" : form.PartLength.Text = "800" : form.PlateThickness.Text = "18"
                             form.PartSide.Text = "50" : form.PartTop.Text = "50" : form.PartBottom.Text = "50"
                             For Each row As DataGridViewRow In form.TeamSettingsGrid.Rows
                                 Dim r = If(row.Index < rows.Length, rows(row.Index), {StringTable.GetString8(), StringTable.GetString8(), StringTable.GetString8()})
                                 row.SetValues(row.Index < rows.Length, r(0), r(1), StringTable.GetString1158(), r(2), "0", "3000", "5", "1", row.Index = 0)
                             Next
                             form.SizingGrid.Rows(0).SetValues(True, StringTable.GetString256(), "Freze_10", StringTable.GetString1159(), Contour, "0", "3000", "18", "1")
                             For i = 0 To If(params Is Nothing, -1, params.Length - 1) Step 2
                                 Dim key = params(i)
                                 ' Typed into the value cell of the model's own row.
                                 form.ParameterGrid.CurrentCell = form.ParameterGrid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) key.Equals(r.Cells(0).Value)).Cells(1)
                                 form.ParameterGrid.BeginEdit(True)
                                 form.ParameterGrid.EditingControl.Text = params(i + 1)
                                 form.ParameterGrid.EndEdit()
                             Next
                             form.BottomSurface.Checked = True
                             form.HingeSelector.Text = StringTable.GetString53() : form.HingeCount.Text = hinges
                             form.HingeTopGap.Text = "100" : form.HingeBottomGap.Text = "100"
                             form.BottomHinge.Text = "Mentese_35" : form.BottomMilling.Text = "Freze_12"
                             form.BottomMillingSpeed.Text = "2000" : form.LambdaValue.Text = "5"
                             form.HandleEnabled.Checked = handle
                             form.HandleTop.Checked = True : form.HandleCenter.Checked = True
                             form.HandleBottom.Checked = False : form.HandleLeft.Checked = False : form.HandleRight.Checked = False
                             form.HandleLength.Text = "200" : form.HandleClearance.Text = "80" : form.HandleDrill.Text = "5"
                             form.HandleMilling.Text = "Matkap_8" : form.HandleEntry.Text = "Matkap_8"
                             AppState.Log.Clear().Append(model)
                             Try
                                 form.ProcessJob(TitleNormalizer.ExpandShortCode(form.ModelSelector.Text))
                             Finally
                                 ' Chosen anew, the model's rows take their defaults back.
                                 form.ModelSelector.SelectedIndex = -1 : form.ModelSelector.Text = model
                             End Try
                         End Sub)
        Dim mainFile = IO.Path.Combine(AppState.DataFolder, model & StringTable.GetString281())
        Dim bottomFile = IO.Path.Combine(AppState.DataFolder, model & StringTable.GetString332())
        Dim result = (AppState.RouterApp.OpenTempDrawing(mainFile), AppState.RouterApp.OpenTempDrawing(bottomFile))
        IO.File.Delete(mainFile)
        IO.File.Delete(bottomFile)
        Return result
    End Function

    ''' <summary>The tool paths of the drawing cut with the tool of that diameter.</summary>
    Private Shared Function CutBy(drawing As Cam.Drawing, diameter As Double) As List(Of Cam.Path)
        Return drawing.ToolPaths.Cast(Of Cam.Path)().Where(Function(p) p.GetTool().Diameter = diameter).ToList()
    End Function

    Private Shared Function Box(p As Cam.Path) As Double()
        Return {Math.Round(p.MinXL, 1), Math.Round(p.MinYL, 1), Math.Round(p.MaxXL, 1), Math.Round(p.MaxYL, 1)}
    End Function

    ''' <summary>Sizing row: the part outline cut through the plate outside, named as its layer.</summary>
    Private Shared Sub AssertSizingCut(drawing As Cam.Drawing)
        Dim cut = Assert.Single(CutBy(drawing, 10))
        Assert.Equal({-5.0, -5.0, 605.0, 805.0}, Box(cut))
        Assert.Equal(StringTable.GetString256(), cut.Name)
        Assert.Equal(0.0F, cut.GetMillData().FinalDepth)
    End Sub

    ''' <summary>Bottom face: three hinge holes 22.5 in from the left edge; returns its pocket cuts.</summary>
    Private Shared Function BottomPockets(bottom As Cam.Drawing) As List(Of Cam.Path)
        Dim drills = CutBy(bottom, 35)
        Assert.Equal({100.0, 400.0, 700.0}, drills.Select(Function(p) Math.Round(p.MinYL, 1)))
        Assert.All(drills, Sub(p) Assert.Equal(22.5, Math.Round(p.MinXL, 1)))
        Dim pockets = CutBy(bottom, 12)
        ' Down to the row's step above the plate bottom, less one: 18 - (18 - 5 + 1).
        Assert.All(pockets, Sub(p) Assert.Equal(4.0F, p.GetMillData().FinalDepth))
        Return pockets
    End Function

    Private Shared Function Boxes(drawing As Cam.Drawing, diameter As Double) As List(Of Double())
        Return CutBy(drawing, diameter).Select(AddressOf Box).ToList()
    End Function

    <Fact>
    Public Sub ChoosingAnotherModelReplacesTheRowsAndAnOpenedJobBringsItsOwnBack()
        Dim form = ProgramHost.Form
        Dim keys = Function() form.ParameterGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToList()
        Dim prefix = form.ParameterGrid.Name & StringTable.GetString824()
        Dim shown = ProgramHost.OnUi(Function()
                                         form.ModelSelector.SelectedIndex = -1
                                         form.ModelSelector.Text = StringTable.GetString296()
                                         form.ParameterGrid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) StringTable.GetString351().Equals(r.Cells(0).Value)).Cells(1).Value = "2"
                                         Dim job = JobStore.ReadFormValues(form)
                                         Dim oval = keys()
                                         form.ModelSelector.Text = StringTable.GetString294()
                                         Dim lake = keys()
                                         JobStore.ApplyJobToForm(form, job)
                                         Return (Job:=job, Oval:=oval, Lake:=lake, Opened:=keys(), Rows:=CamUtilities.LookupGridValue(StringTable.GetString351()))
                                     End Function)
        Assert.Contains(StringTable.GetString878(), shown.Oval)
        Assert.Contains(StringTable.GetString986(), shown.Lake)
        Assert.DoesNotContain(StringTable.GetString351(), shown.Lake)
        ' The job holds the rows of its model only, and opened it shows them with its values.
        Assert.Equal(shown.Oval.Where(Function(k) k <> StringTable.GetString8()), shown.Job.Keys.Where(Function(k) k.StartsWith(prefix)).Select(Function(k) k.Substring(prefix.Length)))
        Assert.Equal(shown.Oval, shown.Opened)
        Assert.Equal("2", shown.Rows)
    End Sub

    <Fact>
    Public Sub Model101CutsBottomBandInnerOutlineAndInsetPocket()
        Dim job = RunModel(StringTable.GetString284(), {({StringTable.GetString345(), "Freze_6", Contour}), ({StringTable.GetString985(), "Freze_12", Pocket})}, {StringTable.GetString870(), "20"})
        ' The band between the inner outline and a frame around it, and the stock on its layer.
        Assert.Equal(2, BottomPockets(job.Bottom).Count)
        Assert.Equal({0.0, 0.0, 600.0, 800.0}, Box(Assert.Single(job.Bottom.Layers.Item(StringTable.GetString331()).Geometries.Cast(Of Cam.Path)())))
        ' The inner outline profiled inside, the outline inset by 20 pocketed, both 5 deep.
        Assert.Equal({53.0, 53.0, 547.0, 747.0}, Box(Assert.Single(CutBy(job.Main, 6))))
        Assert.Equal({76.0, 76.0, 524.0, 724.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        Assert.All(CutBy(job.Main, 6).Concat(CutBy(job.Main, 12)), Sub(p) Assert.Equal(13.0F, p.GetMillData().FinalDepth))
        AssertSizingCut(job.Main)
        ' Fourteen hinges 600 / 13 apart: the last one still lands on 700.
        Dim hinged = RunModel(StringTable.GetString284(), {({StringTable.GetString345(), "Freze_6", Contour})}, hinges:="14")
        Assert.Equal(700.0, Math.Round(CutBy(hinged.Bottom, 35).Max(Function(p) p.MinYL), 1))
    End Sub

    <Fact>
    Public Sub Model102CutsDiagonalHatchAndInnerPocket()
        Dim job = RunModel(StringTable.GetString286(), {({StringTable.GetString1018(), "Freze_6", Contour}), ({StringTable.GetString345(), "Freze_12", Pocket})})
        Assert.Empty(BottomPockets(job.Bottom))
        ' The first pass at its default 45 degrees across the inner area.
        Dim hatch = Boxes(job.Main, 6)
        Assert.True(hatch.Count > 20)
        Assert.All(hatch, Sub(b) Assert.True(Math.Abs((b(2) - b(0)) - (b(3) - b(1))) < 0.2 AndAlso b(0) >= 47 AndAlso b(2) <= 553 AndAlso b(1) >= 47 AndAlso b(3) <= 753))
        Assert.Equal({56.0, 56.0, 544.0, 744.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
        ' With waves the row's lines are cut 5 deep from the top, as every other row is.
        Dim waves = RunModel(StringTable.GetString286(), {({StringTable.GetString1018(), "Freze_6", Contour})}, {StringTable.GetString964(), "40"}, waves:=True)
        Assert.NotEmpty(CutBy(waves.Main, 6))
        Assert.All(CutBy(waves.Main, 6), Sub(p) Assert.Equal(13.0F, p.GetMillData().FinalDepth))
    End Sub

    <Fact>
    Public Sub Model103CutsWavesInsideTheInnerAreaAndInnerPocket()
        Dim job = RunModel(StringTable.GetString288(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString345(), "Freze_12", Pocket})}, {StringTable.GetString876(), "4", StringTable.GetString348(), "40"})
        Assert.NotEmpty(BottomPockets(job.Bottom))
        ' Seven waves 40 apart rise from the bottom edge: the first alone, the next six joined at the
        ' bottom in pairs; the right wave is closed by the right edge.
        Assert.Equal({49.2, 112.2, 192.2, 272.2, 428.0}, Boxes(job.Main, 6).Select(Function(b) b(0)).OrderBy(Function(x) x))
        Assert.All(Boxes(job.Main, 6), Sub(b) Assert.True(b(0) >= 44 AndAlso b(2) <= 556 AndAlso b(1) >= 44 AndAlso b(3) <= 756))
        Assert.Equal({56.0, 56.0, 544.0, 744.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model104CutsFullLengthLinesInsetPocketAndImportedContours()
        Dim source = IO.Path.Combine(ProgramHost.NewFolder(), "contours.dxf")
        IO.File.WriteAllText(source, String.Join(vbLf, {"0", "SECTION", "2", "ENTITIES", "0", "LWPOLYLINE", "8", "0", "70", "1", "10", "0", "20", "0", "10", "100", "20", "0", "10", "100", "20", "50", "10", "0", "20", "50", "0", "LWPOLYLINE", "8", "0", "70", "1", "10", "200", "20", "0", "10", "300", "20", "0", "10", "300", "20", "50", "10", "200", "20", "50", "0", "ENDSEC", "0", "EOF"}))
        Dim job = RunModel(StringTable.GetString290(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString985(), "Freze_12", Pocket}), ({StringTable.GetString365() & 1, "Matkap_8", Contour}), ({StringTable.GetString365() & 2, "Matkap_8", Contour})}, {StringTable.GetString346(), "10", StringTable.GetString870(), "20"}, source:=source)
        Assert.Empty(BottomPockets(job.Bottom))
        Assert.Equal({({63.0, 0.0, 63.0, 800.0}), ({0.0, 63.0, 600.0, 63.0}), ({537.0, 0.0, 537.0, 800.0}), ({0.0, 737.0, 600.0, 737.0})}, Boxes(job.Main, 6))
        Assert.Equal({76.0, 76.0, 524.0, 724.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        ' Both contours of the drawing, each on its page row, centred on the bottom margin, profiled inside.
        Assert.Equal({({154.0, 54.0, 246.0, 96.0}), ({354.0, 54.0, 446.0, 96.0})}, Boxes(job.Main, 8))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model105CutsFrameLinesAndInsetPocket()
        Dim job = RunModel(StringTable.GetString292(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString985(), "Freze_12", Pocket})}, {StringTable.GetString346(), "10", StringTable.GetString870(), "20"})
        Assert.Empty(BottomPockets(job.Bottom))
        Assert.Equal({({63.0, 0.0, 63.0, 800.0}), ({60.0, 63.0, 540.0, 63.0}), ({537.0, 0.0, 537.0, 800.0}), ({60.0, 737.0, 540.0, 737.0})}, Boxes(job.Main, 6))
        Assert.Equal({76.0, 76.0, 524.0, 724.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model106CutsHandleOuterOutlineLessHandleAndCornerHoles()
        Dim job = RunModel(StringTable.GetString294(), {({StringTable.GetString345(), "Freze_6", Contour}), ({StringTable.GetString317(), "Freze_12", Contour})}, {StringTable.GetString986(), "20"}, handle:=True)
        Assert.Empty(BottomPockets(job.Bottom))
        ' The handle: its entry cut pocketed and its outline profiled with the handle tools.
        Assert.Equal(2, CutBy(job.Main, 8).Count)
        Assert.Equal({196.0, 716.0, 404.0, 801.0}, Box(CutBy(job.Main, 8)(1)))
        ' The outer outline takes the handle's notch out of its top edge.
        Dim outline = Assert.Single(CutBy(job.Main, 6))
        Assert.Equal({53.0, 53.0, 547.0, 747.0}, Box(outline))
        Assert.Equal(8, outline.GetElemCount())
        Assert.Equal({({56.0, 56.0, 64.0, 64.0}), ({56.0, 736.0, 64.0, 744.0}), ({536.0, 56.0, 544.0, 64.0}), ({536.0, 736.0, 544.0, 744.0}), ({76.0, 76.0, 524.0, 724.0})}, Boxes(job.Main, 12))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model107CutsGridOfPocketsInAFrameAndOutline()
        Dim job = RunModel(StringTable.GetString296(), {({StringTable.GetString317(), "Freze_12", Pocket}), ({StringTable.GetString345(), "Freze_6", Contour})}, {StringTable.GetString351(), "2", StringTable.GetString349(), "3", StringTable.GetString871(), "20", StringTable.GetString878(), "10"})
        ' The six pockets and a frame around them.
        Assert.Equal(7, BottomPockets(job.Bottom).Count)
        ' Three columns by two rows in the frame 20 wide, 10 apart.
        Dim pockets = Boxes(job.Main, 12)
        Assert.Equal(6, pockets.Count)
        Assert.Equal({76.0, 76.0, 210.7, 389.0}, pockets(0))
        Assert.Equal({389.3, 411.0, 524.0, 724.0}, pockets(5))
        Assert.Equal({53.0, 53.0, 547.0, 747.0}, Box(Assert.Single(CutBy(job.Main, 6))))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model108CutsArchedOutlineAndVerticalHatchClearOfTheHandle()
        Dim job = RunModel(StringTable.GetString298(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString801(), "Freze_12", Contour})}, {StringTable.GetString805(), "50", StringTable.GetString803(), "100"}, handle:=True)
        Assert.Equal(2, BottomPockets(job.Bottom).Count)
        ' The top arch rises to 750 in the middle, where the handle takes its notch out.
        Assert.Equal({53.0, 53.0, 547.0, 738.9}, Box(Assert.Single(CutBy(job.Main, 6))))
        Dim hatch = Boxes(job.Main, 12)
        Assert.Equal({494.0, 394.0, 294.0, 194.0, 94.0}, hatch.Select(Function(b) b(0)))
        Assert.All(hatch, Sub(b) Assert.True(b(0) = b(2) AndAlso b(1) = 50 AndAlso b(3) <= 720))
        Assert.Equal(2, CutBy(job.Main, 8).Count)
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model109CutsUpperAndLowerPocketsAndHatchOfTheUpperArea()
        Dim job = RunModel(StringTable.GetString300(), {({StringTable.GetString317(), "Freze_6", Pocket}), ({StringTable.GetString321(), "Freze_12", Contour})}, {StringTable.CachedString700(), "300", StringTable.GetString336(), "20", StringTable.GetString338(), "100"})
        Assert.Equal(3, BottomPockets(job.Bottom).Count)
        Assert.Equal({({53.0, 373.0, 547.0, 747.0}), ({53.0, 53.0, 547.0, 347.0})}, Boxes(job.Main, 6))
        Dim hatch = Boxes(job.Main, 12)
        Assert.Equal(5, hatch.Count)
        Assert.All(hatch, Sub(b) Assert.Equal({370.0, 750.0}, {b(1), b(3)}))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model110CutsArchedOutlineSplitByTheEllipseAndHatchOfTheEllipse()
        Dim job = RunModel(StringTable.GetString302(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString322(), "Freze_12", Contour})}, {StringTable.GetString334(), "300", StringTable.GetString335(), "100", StringTable.GetString336(), "10", StringTable.GetString337(), "100", StringTable.GetString338(), "100"})
        Assert.Equal(4, BottomPockets(job.Bottom).Count)
        ' Above and below the ellipse grown by 10, and the ellipse itself.
        Assert.Equal({({53.0, 363.0, 547.0, 747.0}), ({53.0, 53.0, 547.0, 237.0}), ({53.2, 253.0, 546.8, 347.0})}, Boxes(job.Main, 6))
        Dim hatch = Boxes(job.Main, 12)
        Assert.Equal(5, hatch.Count)
        Assert.All(hatch, Sub(b) Assert.True(b(1) >= 250 AndAlso b(3) <= 350))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model111CutsDiamondLatticeAndInnerPocket()
        Dim job = RunModel(StringTable.GetString304(), {({StringTable.GetString317(), "Freze_6", Contour}), ({StringTable.GetString345(), "Freze_12", Pocket})}, {StringTable.GetString351(), "2", StringTable.GetString349(), "2", StringTable.GetString348(), "10"})
        Assert.Equal(18, BottomPockets(job.Bottom).Count)
        ' Two rows of two diamonds and two edge halves, three staggered, six along the edges.
        Dim lattice = Boxes(job.Main, 6)
        Assert.Equal(17, lattice.Count)
        Assert.All(lattice, Sub(b) Assert.True(b(0) >= 50 AndAlso b(2) <= 550 AndAlso b(1) >= 50 AndAlso b(3) <= 750))
        Assert.Equal({56.0, 56.0, 544.0, 744.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
    End Sub

    <Fact>
    Public Sub Model112CutsSlottedFrameWithMagnetsAndNotchedFrame()
        Dim job = RunModel(StringTable.GetString306(), {({StringTable.GetString353(), "Freze_6", Contour}), ({StringTable.GetString354(), "Freze_12", Contour})})
        Assert.Equal(6, BottomPockets(job.Bottom).Count)
        Assert.Equal({({53.0, 53.0, 547.0, 747.0}), ({55.0, 55.0, 57.0, 57.0}), ({543.0, 55.0, 545.0, 57.0}), ({543.0, 743.0, 545.0, 745.0}), ({55.0, 743.0, 57.0, 745.0})}, Boxes(job.Main, 6))
        Assert.Equal({66.0, 66.0, 534.0, 734.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
    End Sub
End Class
