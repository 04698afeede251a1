' Builds a new drawing and generates machining from the main form's settings. GenerateToolpaths
' walks the rows of two settings grids and sends each enabled row to one of three places: a
' session operation, a pocket rectangle, or pocket geometry from CreatePocketPaths for one of
' seven ids. It then saves the drawing unless AppState.IsDirty is set. When the bottom-surface box
' is checked and no run is in progress, ProcessPocketRows runs first: it pockets offset geometry
' for one qualifying row with the bottom milling tool and adds a stock rectangle. All methods
' share appi, the form and the drawing property.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module ToolpathGenerator
    ''' <summary>
    ''' Read once, when the module is first used; every method here draws and runs commands through
    ''' this instance.
    ''' </summary>
    Private ReadOnly appi As AlphaCAMRouter.App = AppState.RouterApp
    ''' <summary>
    ''' Evaluated on each access, so after appi.[New]() it returns the new drawing rather than the
    ''' one active when the module loaded.
    ''' </summary>
    Private ReadOnly Property drawing As AlphaCAMRouter.Drawing
        Get
            Return appi.ActiveDrawing
        End Get
    End Property
    ''' <summary>
    ''' Form controls are read at call time, so values typed after the module loads are still picked
    ''' up.
    ''' </summary>
    Private ReadOnly form As MainForm = My.Forms.MainForm
    ''' <summary>
    ''' Narrows to Single for MillData properties; CSng rounds to the nearest representable Single.
    ''' </summary>
    Private Function ToSingle(ByVal f As Double) As Single
        Return CSng(f)
    End Function
    ''' <summary>
    ''' CShort raises OverflowException for values outside the Short range.
    ''' </summary>
    Private Function ToShort(ByVal f As Integer) As Short
        Return CShort(f)
    End Function
    ''' <summary>
    ''' Maps a text to -1, 1 or 0. Exact matches are tested before substring matches, and the
    ''' 313/314 substrings before 315/316, so a text containing both kinds gives 1. Anything
    ''' unrecognized gives 0.
    ''' </summary>
    Private Function getGrainSetting(value As String) As Integer
        ' Trim on a Nothing argument raises NullReferenceException; comparison is case-insensitive
        ' through ToLower.
        Dim val = value.Trim().ToLower()
        If (val = StringTable.GetString312()) Then
            Return -1
        ElseIf val = StringTable.GetString68() Then
            Return 1
        ElseIf val = StringTable.GetString47() Then
            Return 0
        ElseIf val.Contains(StringTable.GetString313()) OrElse val.Contains(StringTable.GetString314()) Then
            Return 1
        ElseIf val.Contains(StringTable.GetString315()) OrElse val.Contains(StringTable.GetString316()) Then
            Return -1
        Else
            Return 0
        End If
    End Function

#Region "Sub GenerateToolpaths()"
    ''' <summary>
    ''' Runs the whole generation: new drawing, optional bottom pass, then grid rows, then save. The
    ''' AppState.IsDirty flag links these steps and is always cleared at the end.
    ''' </summary>
    Public Sub GenerateToolpaths()
        NumericText.ParseNumber(form.PartWidthTextBox.Text)
        NumericText.ParseNumber(form.PartLength.Text)
        ' klist0..klist6 cache pocket geometry per id, so CreatePocketPaths runs at most once per
        ' id per call and later rows on the same layer reuse the same collection.
        Dim klist0 As AlphaCAMRouter.Paths = Nothing
        Dim klist1 As AlphaCAMRouter.Paths = Nothing
        Dim klist2 As AlphaCAMRouter.Paths = Nothing
        Dim klist3 As AlphaCAMRouter.Paths = Nothing
        Dim klist4 As AlphaCAMRouter.Paths = Nothing
        Dim klist5 As AlphaCAMRouter.Paths = Nothing
        Dim klist6 As AlphaCAMRouter.Paths = Nothing

        ' A fresh drawing is opened before anything is drawn; every later access to drawing
        ' returns it.
        appi.[New]()
        DrawingUpdateController.SuspendScreenUpdates(appi)

        Dim skipRows As Boolean = False
        ' AppState.IsDirty is passed as skipSave and also copied into skipRows. A dirty state
        ' therefore suppresses the bottom file save and skips all grid rows, and the main save
        ' below is skipped as well.
        If (Not AppState.IsRunning) AndAlso form.BottomSurface.Checked Then
            ProcessPocketRows(NumericText.ParseNumber(form.PartWidthTextBox.Text), NumericText.ParseNumber(form.PartLength.Text), NumericText.ParseNumber(form.PlateThickness.Text), AppState.IsDirty, AppState.Log.ToString())
            skipRows = AppState.IsDirty
        End If

        If Not skipRows Then
            ' Leads are applied before the session is created and before any row adds geometry.
            ToolpathBuilder.ApplyLeadsFromForm(appi, form)
            Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()

            ' TeamSettingsGrid rows are handled before SizingGrid rows, so their operations are
            ' added to the drawing first.
            Dim gridViews() As DataGridView = {form.TeamSettingsGrid, form.SizingGrid}

            For Each grid In gridViews
                For i As Integer = 0 To grid.Rows.Count - 1
                    ' ReadToolRow may return Nothing for a row; such rows and disabled rows
                    ' produce nothing.
                    Dim toolRow As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, i)
                    If toolRow IsNot Nothing AndAlso toolRow.Enabled Then
                        ' Session rows are handled entirely by ProcessSession and never reach the
                        ' layer switch below.
                        If ToolpathOperations.IsEnabled(toolRow) Then
                            ToolpathOperations.ProcessSession(drawing, session, toolRow)
                            Continue For
                        End If
                        Dim pocketPath As AlphaCAMRouter.Paths = Nothing
                        ' Seven layer names map to ids 0 to 6, and the GetString256 layer draws a
                        ' rectangle directly. Any other layer leaves pocketPath as Nothing, so the
                        ' row adds nothing. If ValidateSettings returns False the cache stays
                        ' empty, and a later row on the same layer tries again.
                        Select Case toolRow.Layer.ToString()
                            Case StringTable.GetString317()
                                If CamUtilities.ValidateSettings() Then
                                    If klist0 Is Nothing Then klist0 = CreatePocketPaths(0)
                                    pocketPath = klist0
                                End If
                            Case StringTable.GetString318()
                                If CamUtilities.ValidateSettings() Then
                                    If klist1 Is Nothing Then klist1 = CreatePocketPaths(1)
                                    pocketPath = klist1
                                End If
                            Case StringTable.GetString319()
                                If CamUtilities.ValidateSettings() Then
                                    If klist2 Is Nothing Then klist2 = CreatePocketPaths(2)
                                    pocketPath = klist2
                                End If
                            Case StringTable.GetString320()
                                If CamUtilities.ValidateSettings() Then
                                    If klist3 Is Nothing Then klist3 = CreatePocketPaths(3)
                                    pocketPath = klist3
                                End If
                            Case StringTable.GetString321()
                                If CamUtilities.ValidateSettings() Then
                                    If klist4 Is Nothing Then klist4 = CreatePocketPaths(4)
                                    pocketPath = klist4
                                End If
                            Case StringTable.GetString322()
                                If CamUtilities.ValidateSettings() Then
                                    If klist5 Is Nothing Then klist5 = CreatePocketPaths(5)
                                    pocketPath = klist5
                                End If
                            Case StringTable.GetString323()
                                If CamUtilities.ValidateSettings() Then
                                    If klist6 Is Nothing Then klist6 = CreatePocketPaths(6)
                                    pocketPath = klist6
                                End If
                            Case StringTable.GetString256()
                                ToolpathOperations.DrawPocketRectangle(drawing, toolRow)
                                Continue For
                        End Select
                        ' Empty collections are skipped, for example when CreatePocketPaths
                        ' returned early with no paths.
                        If pocketPath IsNot Nothing AndAlso pocketPath.Count > 0 Then
                            ToolpathOperations.ApplyPathOperation(pocketPath, toolRow)
                        End If
                    End If
                Next
            Next
        End If
        ' The file name is the log text made file-safe plus the GetString281 suffix, placed in
        ' AppState.DataFolder.
        If Not AppState.IsDirty Then
            drawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(AppState.Log.ToString()) + StringTable.GetString281()))
        End If
        ' Cleared whether or not a save happened, so the next call starts with a clean flag.
        AppState.IsDirty = False
        drawing.ZoomAll()
    End Sub
#End Region

#Region "Public Sub ProcessPocketRows(...)"
    ''' <summary>
    ''' Only the first TeamSettingsGrid row that is not the new row, has both check columns true and
    ''' names one of the first four layers is milled. The loop exits after that row, or earlier if
    ''' its geometry is empty. The stock rectangle is drawn in every case except a failed tool
    ''' selection.
    ''' </summary>
    Public Sub ProcessPocketRows(ByVal width As Double, ByVal length As Double, ByVal thickness As Double, ByVal skipSave As Boolean, ByVal fileName As String)
        ' Pattern circles are drawn before any row geometry, so they exist even when no row
        ' qualifies.
        ToolpathOperations.DrawPatternCircles(appi, drawing, form)
        Dim dataGridView As DataGridView = form.TeamSettingsGrid
        For Each column3 As DataGridViewRow In dataGridView.Rows
            ' Convert.ToBoolean returns False for a Nothing cell value, so an unset checkbox
            ' counts as unchecked.
            If Not column3.IsNewRow AndAlso Convert.ToBoolean(column3.Cells(StringTable.GetString324()).Value) AndAlso Convert.ToBoolean(column3.Cells(StringTable.GetString325()).Value) Then
                Dim machineName As String = Convert.ToString(column3.Cells(StringTable.GetString326()).Value)
                Dim toolid As Integer = -1
                ' Only ids 0 to 3 take part in the bottom pass; rows naming other layers are
                ' skipped without ending the search.
                Select Case machineName
                    Case StringTable.GetString317()
                        toolid = 0
                    Case StringTable.GetString318()
                        toolid = 1
                    Case StringTable.GetString319()
                        toolid = 2
                    Case StringTable.GetString320()
                        toolid = 3
                End Select
                If toolid = -1 Then Continue For
                Dim depth As Double = Convert.ToDouble(column3.Cells(StringTable.GetString327()).Value)
                Dim elheight As Double = Convert.ToDouble(column3.Cells(StringTable.GetString328()).Value)
                ' Passes through Single, so the feed keeps only Single precision.
                Dim sawCutSpeed As Double = ToSingle(NumericText.ParseNumber(form.BottomMillingSpeed.Text))
                ' The margin added around the sawed outlines; a LambdaValue of 4 gives 5 on each
                ' side.
                Dim rectangleCenterOffset As Double = NumericText.ParseNumber(form.LambdaValue.Text) + 1.0
                Dim paths As AlphaCAMRouter.Paths = drawing.CreatePathCollection()

                Dim pocketPathAA As AlphaCAMRouter.Paths = CreatePocketPaths(toolid)
                ' Empty geometry ends the row search; the stock rectangle and save below still
                ' run.
                If pocketPathAA Is Nothing OrElse pocketPathAA.Count <= 0 Then Exit For
                appi.Run(StringTable.GetString257())
                ' The extreme start values let the first Min/Max take the first outline's bounds.
                ' maxX > minX later confirms that at least one outline was measured.
                Dim minX As Double = Double.MaxValue
                Dim minY As Double = Double.MaxValue
                Dim maxX As Double = Double.MinValue
                Dim maxY As Double = Double.MinValue

                For Each pocketPoly As AlphaCAMRouter.Path In pocketPathAA
                    ' Each pocket path goes through a run command with a distance of depth + 1
                    ' (depth 3 gives 4). The source path is deleted afterwards whether or not a
                    ' Path came back.
                    Dim sawedPoly As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), pocketPoly, depth + 1.0, False, False, StringTable.GetString330()), AlphaCAMRouter.Path)
                    If sawedPoly IsNot Nothing Then
                        sawedPoly.Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
                        sawedPoly.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamOUTSIDE
                        paths.Add(sawedPoly)
                        ' Id 0 gathers one bounding box around all results, while the other ids
                        ' get a separate rectangle around each result.
                        If toolid = 0 Then
                            minX = Math.Min(minX, sawedPoly.MinXL)
                            minY = Math.Min(minY, sawedPoly.MinYL)
                            maxX = Math.Max(maxX, sawedPoly.MaxXL)
                            maxY = Math.Max(maxY, sawedPoly.MaxYL)
                        Else
                            ' The outline's box is widened by the offset; X bounds 10..50 with
                            ' offset 5 become 5..55.
                            Dim edgeRect As AlphaCAMRouter.Path = drawing.CreateRectangle(sawedPoly.MinXL - rectangleCenterOffset, sawedPoly.MinYL - rectangleCenterOffset, sawedPoly.MaxXL + rectangleCenterOffset, sawedPoly.MaxYL + rectangleCenterOffset)
                            edgeRect.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamINSIDE
                            edgeRect.Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
                            paths.Add(edgeRect)
                        End If
                    End If

                    pocketPoly.Delete()
                Next

                ' One rectangle around the union of all id 0 outlines; bounds 10..50 and 60..90 in
                ' X give a rectangle from 5 to 95 with offset 5.
                If toolid = 0 AndAlso maxX > minX Then
                    Dim edgeRect As AlphaCAMRouter.Path = drawing.CreateRectangle(minX - rectangleCenterOffset, minY - rectangleCenterOffset, maxX + rectangleCenterOffset, maxY + rectangleCenterOffset)
                    edgeRect.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamINSIDE
                    edgeRect.Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
                    paths.Add(edgeRect)
                End If

                If paths.Count <= 0 Then Exit For
                ' Selection marks exactly the paths that the following Pocket call machines.
                For Each item As AlphaCAMRouter.Path In paths
                    item.Selected = True
                Next

                ' A failed tool selection returns at once, skipping the stock rectangle, the save
                ' and the final command.
                If Not ToolpathOperations.SelectToolFile(appi, form.BottomMilling.Text) Then
                    Return
                End If

                Dim millData As AlphaCAMRouter.MillData = appi.CreateMillData()
                millData.XYCorners = AlphaCAMRouter.AcamCorners.acamCornersROUND
                millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
                millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
                millData.MaterialTop = ToolpathOperations.GetMaterialTop()
                ' Depth is measured down from the material top. With top 0, thickness 18 and
                ' elheight 6, FinalDepth is 0 - (18 - 6 + 1) = -13.
                millData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (thickness - elheight + 1.0))
                millData.CutFeed = ToSingle(sawCutSpeed)
                ' Pocket machines the currently selected paths with these settings, so the values
                ' must be assigned before this call.
                millData.Pocket()
                appi.Run(StringTable.GetString257())
                ' Only one row is ever milled per call.
                Exit For
            End If
        Next

        ' The stock outline goes on its own layer, and the layer is reset straight after so later
        ' geometry is not drawn on it.
        Dim stockLayer As AlphaCAMRouter.Layer = drawing.CreateLayer(StringTable.GetString331())
        drawing.SetLayer(stockLayer)
        ' The stock outline spans from the origin to width by length.
        drawing.CreateRectangle(0.0, 0.0, width, length).Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
        drawing.SetLayer(Nothing)
        ' When skipSave is True, the method stops after the stock rectangle, so neither SaveAs nor
        ' the final command runs.
        If skipSave Then Return
        drawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) + StringTable.GetString332()))
        appi.Run(StringTable.GetString333())
    End Sub
#End Region

#Region "Private Function CreatePocketPaths(ByVal machineId As Integer) As AlphaCAMRouter.Paths"
    ''' <summary>
    ''' Builds pocket geometry for an id from 0 to 6. Ids 0 to 3 gather outlines in pathList and
    ''' optionally merge an entry shape at the end. Ids 4 to 6 return hatch lines from inside their
    ''' case. Every exit returns a collection, possibly empty, never Nothing.
    ''' </summary>
    Private Function CreatePocketPaths(ByVal machineId As Integer) As AlphaCAMRouter.Paths
        Dim document As AlphaCAMRouter.Drawing = appi.ActiveDrawing
        Dim pathList As AlphaCAMRouter.Paths = document.CreatePathCollection()
        Dim resultPaths As AlphaCAMRouter.Paths = document.CreatePathCollection()
        Dim outerWidth As Double = NumericText.ParseNumber(form.PartWidthTextBox.Text)
        Dim partLength As Double = NumericText.ParseNumber(form.PartLength.Text)
        Dim clearance As Double = NumericText.ParseNumber(form.PartSide.Text)
        Dim partTop As Double = NumericText.ParseNumber(form.PartTop.Text)
        Dim partBottom As Double = NumericText.ParseNumber(form.PartBottom.Text)
        ' Grid lookups fall back to GetString47 when the key is absent. hatchMargin and trimMargin
        ' try a second grid key before that fallback.
        Dim innerBottom As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString334(), StringTable.GetString47()))
        Dim ellipseHeight As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString335(), StringTable.GetString47()))
        Dim offsetDistance As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString336(), StringTable.GetString47()))
        Dim cornerRadius As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString337(), StringTable.GetString47()))
        Dim hatchSpacing As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString338(), StringTable.GetString47()))
        Dim hatchMargin As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString339(), CamUtilities.LookupGridValue(StringTable.GetString340(), StringTable.GetString47())))
        Dim trimMargin As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString341(), CamUtilities.LookupGridValue(StringTable.GetString340(), StringTable.GetString47())))
        ' The inner area is inset by clearance on both sides; a width of 400 with clearance 20
        ' gives x from 20 to 380.
        Dim innerTop As Double = partLength - partTop
        Dim innerLeft As Double = clearance
        Dim innerRight As Double = outerWidth - clearance
        ' arcSpan is the inner width times 0.1375, so an inner width of 360 gives 49.5. arcRise is
        ' 0.87 of the corner radius, so a radius of 40 gives 34.8.
        Dim arcSpan As Double = (outerWidth - clearance - clearance) / 8.0 * 2.0 * 0.55
        Dim arcRise As Double = cornerRadius * 0.87
        ' For hatched ids, a positive spacing is adjusted so a whole number of lines fits. A
        ' usable width of 320 with spacing 30 gives CInt(10.67) = 11 lines at 29.09. A
        ' non-positive spacing s gives usable / (|s| + 1), so -4 gives 64. Math.Max(1, ...) keeps
        ' the divisor at least 1 when the spacing exceeds the width.
        If machineId >= 4 Then
            Dim usableWidth As Double = outerWidth - clearance - clearance - hatchMargin - hatchMargin
            hatchSpacing = If(hatchSpacing > 0.0, usableWidth / Math.Max(1, CInt(usableWidth / hatchSpacing)), Math.Abs(usableWidth / (Math.Abs(hatchSpacing) + 1.0)))
        End If

        ' Builds a closed outline: bottom edge, right side up to innerTop minus the radius, then
        ' three two-point arcs over the top through the centre point. The arc points sit a quarter
        ' of the inner width in from each side. It is invoked per case, so each caller gets a new
        ' path.
        Dim buildOutline As ValueFactory(Of AlphaCAMRouter.Path) =
            Function()
                Dim geo As AlphaCAMRouter.Geo2D = document.Create2DGeometry(innerLeft, innerBottom)
                geo.AddLine(innerRight, innerBottom)
                geo.AddLine(innerRight, innerTop - cornerRadius)
                geo.AddArc2Point(innerRight - arcSpan, innerTop - arcRise, innerRight - (outerWidth - clearance - clearance) / 8.0 * 2.0, innerTop - cornerRadius / 2.0)
                geo.AddArc2Point(outerWidth / 2.0, innerTop, innerLeft + (outerWidth - clearance - clearance) / 8.0 * 2.0, innerTop - cornerRadius / 2.0)
                geo.AddArc2Point(innerLeft + arcSpan, innerTop - arcRise, innerLeft, innerTop - cornerRadius)
                geo.AddLine(innerLeft, innerBottom)
                Return geo.Finish()
            End Function

        ' Only ids 0 to 6 add anything; any other id returns an empty collection.
        Select Case machineId
            Case 0
                ' Only case 0 clamps ellipseHeight itself. Cases 2 and 5 clamp inline, and cases
                ' 1, 3, 4 and 6 use the raw grid value.
                If ellipseHeight < 10.0 Then ellipseHeight = 10.0
                Dim outline As AlphaCAMRouter.Path = buildOutline.Invoke()
                Dim bottomRect As AlphaCAMRouter.Path = document.CreateRectangle(innerLeft, partBottom, innerRight, innerBottom)
                ' The ellipse is centred at mid-width on innerBottom with the inner width as its
                ' width, and is offset by offsetDistance through a run command. Case 0 combines it
                ' with both the outline and the bottom rectangle, then adds a fresh unoffset
                ' ellipse as a third path.
                Dim offsetEllipse As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom), offsetDistance, True, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                pathList.Add(TryCast(appi.Run(StringTable.GetString343(), outline, offsetEllipse, False, True, True, False), AlphaCAMRouter.Path))
                pathList.Add(TryCast(appi.Run(StringTable.GetString343(), bottomRect, offsetEllipse, False, True, True, True), AlphaCAMRouter.Path))
                pathList.Add(document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom))
                Exit Select
            Case 1
                Dim outline As AlphaCAMRouter.Path = buildOutline.Invoke()
                Dim offsetEllipse As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom), offsetDistance, True, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                pathList.Add(TryCast(appi.Run(StringTable.GetString343(), outline, offsetEllipse, False, True, True, True), AlphaCAMRouter.Path))
                Exit Select
            Case 2
                pathList.Add(document.CreateEllipse(outerWidth - clearance - clearance, Math.Max(ellipseHeight, 10.0), CShort(4), CShort(12), outerWidth / 2.0, innerBottom))
                Exit Select
            Case 3
                Dim bottomRect As AlphaCAMRouter.Path = document.CreateRectangle(innerLeft, partBottom, innerRight, innerBottom)
                Dim offsetEllipse As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom), offsetDistance, True, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                pathList.Add(TryCast(appi.Run(StringTable.GetString343(), bottomRect, offsetEllipse, False, True, True, True), AlphaCAMRouter.Path))
                Exit Select
            Case 4, 5, 6
                ' Ids 4 to 6 build one shape, optionally merge the entry shape, shrink it by the
                ' hatch margin and hatch it with vertical lines.
                Dim shape As AlphaCAMRouter.Path = Nothing
                If machineId = 4 Then
                    Dim outline As AlphaCAMRouter.Path = buildOutline.Invoke()
                    Dim offsetEllipse As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom), offsetDistance, True, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                    shape = TryCast(appi.Run(StringTable.GetString343(), offsetEllipse, outline, True, False, True, True), AlphaCAMRouter.Path)
                ElseIf machineId = 5 Then
                    shape = document.CreateEllipse(outerWidth - clearance - clearance, Math.Max(ellipseHeight, 10.0), CShort(4), CShort(12), outerWidth / 2.0, innerBottom)
                ElseIf machineId = 6 Then
                    Dim bottomRect As AlphaCAMRouter.Path = document.CreateRectangle(innerLeft, partBottom, innerRight, innerBottom)
                    Dim offsetEllipse As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString329(), document.CreateEllipse(outerWidth - clearance - clearance, ellipseHeight, CShort(4), CShort(12), outerWidth / 2.0, innerBottom), offsetDistance, True, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                    shape = TryCast(appi.Run(StringTable.GetString343(), bottomRect, offsetEllipse, False, True, True, True), AlphaCAMRouter.Path)
                End If

                If shape IsNot Nothing Then
                    If form.HandleEnabled.Checked Then
                        Dim entryPolygon1 As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(appi, form, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), True)

                        If entryPolygon1 IsNot Nothing Then
                            ' If the merge does not return a Path, the unmerged shape is kept.
                            Dim combined As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString343(), shape, entryPolygon1, False, True, True, True), AlphaCAMRouter.Path)
                            If combined IsNot Nothing Then
                                shape = combined
                            End If
                        End If
                    End If

                    ' The offset is hatchMargin + 0.01, so a margin of 5 gives 5.01. A Nothing
                    ' result ends with an empty collection.
                    shape = TryCast(appi.Run(StringTable.GetString329(), shape, hatchMargin + 0.01, False, False, StringTable.GetString342()), AlphaCAMRouter.Path)
                    If shape Is Nothing Then
                        Return resultPaths
                    End If
                    ' Lines run at 90 degrees using the spacing adjusted above; the shape is
                    ' deleted once hatched.
                    Dim hatchPaths As AlphaCAMRouter.Paths = document.HatchPath(shape, AlphaCAMRouter.AcamHatchStyle.acamHatchLINES, 90.0, hatchSpacing, 20.0)
                    shape.Delete()
                    If hatchPaths Is Nothing Then
                        Return resultPaths
                    End If

                    ' A trim margin below 0.000001 in size returns the hatch lines unclipped.
                    If Math.Abs(trimMargin) < 0.000001 Then
                        Return hatchPaths
                    End If
                    Dim lowY As Double, highY As Double
                    ' The kept band depends on the id. Id 4 runs from innerBottom to innerTop, id
                    ' 5 spans the ellipse height around its centre, and id 6 runs from partBottom
                    ' to innerBottom, each shrunk by trimMargin. For id 5, innerBottom 100, height
                    ' 40 and trim 5 give 85..115.
                    Select Case machineId
                        Case 4
                            lowY = innerBottom + trimMargin
                            highY = innerTop - trimMargin
                            Exit Select
                        Case 5
                            lowY = innerBottom - Math.Max(ellipseHeight, 10.0) / 2.0 + trimMargin
                            highY = innerBottom + Math.Max(ellipseHeight, 10.0) / 2.0 - trimMargin
                            Exit Select
                        Case Else
                            lowY = partBottom + trimMargin
                            highY = innerBottom - trimMargin
                            Exit Select
                    End Select
                    ' If trimming leaves an empty or inverted band, an empty collection is
                    ' returned.
                    If highY <= lowY Then
                        Return resultPaths
                    End If

                    Dim clipRect As AlphaCAMRouter.Path = document.CreateRectangle(clearance, lowY, outerWidth - clearance, highY)
                    Dim clippedPaths As AlphaCAMRouter.Paths = document.CreatePathCollection()
                    For Each hatchLine As AlphaCAMRouter.Path In hatchPaths
                        ' Each line is combined with the clip rectangle; results that are not
                        ' Paths are dropped.
                        Dim clippedLine As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString343(), hatchLine, clipRect, False, False, True, False), AlphaCAMRouter.Path)
                        If clippedLine IsNot Nothing Then
                            clippedPaths.Add(clippedLine)
                        End If
                    Next

                    ' A failed delete is ignored so the clipped lines are still returned.
                    Try
                        clipRect.Delete()
                    Catch
                    End Try

                    ' If no line survives clipping, the unclipped hatch is returned instead of
                    ' nothing.
                    If clippedPaths.Count = 0 Then
                        Return hatchPaths
                    End If

                    Return clippedPaths
                End If
                Exit Select
        End Select

        ' The entry shape is built once and merged into every outline in pathList.
        If form.HandleEnabled.Checked And pathList.Count > 0 Then
            Dim entryShape As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(appi, form, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), True)
            If entryShape IsNot Nothing Then
                For Each pocketPath As AlphaCAMRouter.Path In pathList
                    If pocketPath Is Nothing Then
                        Continue For
                    End If

                    pocketPath.Selected = True
                    ' A failed merge falls back to the unmerged outline, so each non-Nothing
                    ' outline yields exactly one result.
                    Dim mergedPath As AlphaCAMRouter.Path = TryCast(appi.Run(StringTable.GetString343(), pocketPath, entryShape, False, True, True, False), AlphaCAMRouter.Path)
                    resultPaths.Add(If(mergedPath Is Nothing, pocketPath, mergedPath))
                Next

                ' The entry shape is deleted only after every merge has used it.
                entryShape.Delete()
            Else
                ' If the entry shape could not be built, the outlines are returned unmerged, with
                ' Nothing entries dropped.
                For Each pocketPath As AlphaCAMRouter.Path In pathList
                    If pocketPath Is Nothing Then
                        Continue For
                    End If

                    resultPaths.Add(pocketPath)
                Next
            End If
        Else
            ' With the handle box unchecked, every pathList entry is copied unchanged.
            For Each pocketPath As AlphaCAMRouter.Path In pathList
                resultPaths.Add(pocketPath)
            Next
        End If

        Return resultPaths
    End Function
#End Region

End Module
End Namespace
