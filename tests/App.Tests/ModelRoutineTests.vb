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

    ''' <summary>The drawing the job saved, and the bottom face drawing when one was saved.</summary>
    Friend Shared Function RunModel(model As String, rows As String()(), Optional params As String() = Nothing, Optional more As Action(Of MainForm) = Nothing) As (Main As Cam.Drawing, Bottom As Cam.Drawing)
        Dim form = ProgramHost.Form
        Dim added As New List(Of DataGridViewRow)
        ProgramHost.OnUi(Sub()
                             form.ModelSelector.Text = model
                             form.PartWidthTextBox.Text = "600" : form.PartLength.Text = "800" : form.PlateThickness.Text = "18"
                             form.PartSide.Text = "50" : form.PartTop.Text = "50" : form.PartBottom.Text = "50"
                             form.BottomSurface.Checked = False : form.HandleEnabled.Checked = False
                             For Each row As DataGridViewRow In form.TeamSettingsGrid.Rows
                                 Dim r = If(row.Index < rows.Length, rows(row.Index), {StringTable.GetString8(), StringTable.GetString8(), StringTable.GetString8()})
                                 row.SetValues(row.Index < rows.Length, r(0), r(1), StringTable.GetString1158(), r(2), "0", "3000", "5", "1", False)
                             Next
                             form.GetSizingGrid.Rows(0).SetValues(True, StringTable.GetString256(), "Freze_10", StringTable.GetString1159(), Contour, "0", "3000", "18", "1")
                             For i = 0 To If(params Is Nothing, -1, params.Length - 1) Step 2
                                 added.Add(form.ParameterGrid.Rows(form.ParameterGrid.Rows.Add(params(i), params(i + 1))))
                             Next
                             more?.Invoke(form)
                             AppState.Log.Clear().Append(model)
                             Try
                                 form.ProcessJob(TitleNormalizer.ExpandShortCode(form.ModelSelector.Text))
                             Finally
                                 added.ForEach(Sub(r) form.ParameterGrid.Rows.Remove(r))
                             End Try
                         End Sub)
        Dim mainFile = IO.Path.Combine(AppState.DataFolder, model & StringTable.GetString281())
        Dim bottomFile = IO.Path.Combine(AppState.DataFolder, model & StringTable.GetString332())
        Dim result = (AppState.RouterApp.OpenTempDrawing(mainFile), If(IO.File.Exists(bottomFile), AppState.RouterApp.OpenTempDrawing(bottomFile), Nothing))
        IO.File.Delete(mainFile)
        If IO.File.Exists(bottomFile) Then IO.File.Delete(bottomFile)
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

    <Fact>
    Public Sub Model101CutsBottomFaceInnerOutlineAndInsetPocket()
        Dim bottomLayer = StringTable.GetString345()
        Dim job = RunModel(StringTable.GetString284(), {({bottomLayer, "Freze_6", Contour}), ({StringTable.GetString985(), "Freze_12", Pocket})},
                           {StringTable.GetString870(), "20"},
                           Sub(f)
                               f.BottomSurface.Checked = True
                               f.TeamSettingsGrid.Rows(0).Cells(StringTable.GetString325()).Value = True
                               f.HingeSelector.Text = StringTable.GetString53() : f.HingeCount.Text = "3"
                               f.HingeTopGap.Text = "100" : f.HingeBottomGap.Text = "100"
                               f.BottomHinge.Text = "Mentese_35" : f.BottomMilling.Text = "Freze_12"
                               f.BottomMillingSpeed.Text = "2000" : f.LambdaValue.Text = "5"
                           End Sub)
        ' Bottom face: three hinge holes drilled 22.5 in from the left edge, the band around the
        ' inner outline pocketed with the bottom tool, the stock outline on its layer.
        Dim drills = CutBy(job.Bottom, 35)
        Assert.Equal({100.0, 400.0, 700.0}, drills.Select(Function(p) Math.Round(p.MinYL, 1)))
        Assert.All(drills, Sub(p) Assert.Equal(22.5, Math.Round(p.MinXL, 1)))
        Assert.Equal(2, CutBy(job.Bottom, 12).Count)
        Assert.Equal({0.0, 0.0, 600.0, 800.0}, Box(Assert.Single(job.Bottom.Layers.Item(StringTable.GetString331()).Geometries.Cast(Of Cam.Path)())))
        ' Top face: the inner outline profiled inside, the inset outline pocketed, the sizing cut.
        Assert.Equal({53.0, 53.0, 547.0, 747.0}, Box(Assert.Single(CutBy(job.Main, 6))))
        Assert.Equal({76.0, 76.0, 524.0, 724.0}, Box(Assert.Single(CutBy(job.Main, 12))))
        AssertSizingCut(job.Main)
    End Sub
End Class
