' Builds the CAM geometry for a part in the active AlphaCAM drawing from the main form's fields
' and tool grids, then saves the drawing. GenerateAll walks the enabled rows of two grids. Rows
' that the toolpath operations do not handle themselves are routed by normalized layer name to
' wave, hatch, pocket or rectangle builders. Hatch and pocket collections are built lazily, once
' per run, and shared by every row that needs them, while wave paths are generated per row on
' their own numbered layer. The builders share the module-level hatch spacing, which
' ComputeHatchSpacing must set just before CreateHatchRectangle and HatchPath read it, and they
' delete scratch areas, clip toolpaths and hatch lines once used.
Imports App.Strings
Imports AlphaCamRouter.Forms

Namespace AlphaCam.Nesting
Friend Module CutPathGenerator

    ''' <summary>
    ''' Truncated value of pi used for degree-to-radian conversions and wave periods;
    ''' ComputeHatchSpacing uses Math.PI instead, so the two differ only in far decimal places.
    ''' </summary>
    Private Const Pi As Double = 3.14159265358979
    ''' <summary>
    ''' These fields are read once, when the module is first used. The drawing is read from the
    ''' application each time it is needed.
    ''' </summary>
    Private ReadOnly _app As AlphaCAMRouter.App = AppState.RouterApp
    ''' <summary>
    ''' Looked up on every access because GenerateAll and SaveSampleDrawing call _app.New(), which
    ''' replaces the active drawing; a stored reference would keep pointing at the old one.
    ''' </summary>
    Private ReadOnly Property _drawing As AlphaCAMRouter.Drawing
        Get
            Return _app.ActiveDrawing
        End Get
    End Property
    ''' <summary>
    ''' The main form supplies every part dimension and check box read below; its text boxes are
    ''' parsed at call time, so edits made before a run are seen.
    ''' </summary>
    Private ReadOnly _form As MainForm = My.Forms.MainForm
    ''' <summary>
    ''' _hatchSpacing is the output of ComputeHatchSpacing and is read right after by the caller;
    ''' _waveCounter only increments, so each wave layer created during the module's lifetime gets a
    ''' distinct number.
    ''' </summary>
    Private _hatchSpacing As Double, _waveCounter As Integer

    Private Function ToSingle(ByVal value As Double) As Single
        Return value
    End Function

    ''' <summary>
    ''' Starts a new drawing with the application hidden and screen updates suspended; the Finally
    ''' block restores the previous visibility and resumes updates even when a builder throws.
    ''' </summary>
    Public Sub GenerateAll()
        _app.[New]()
        Dim wasVisible As Boolean = _app.Visible
        _app.Visible = False
        DrawingUpdateController.SuspendScreenUpdates(_app)
        Try
            Dim firstWaves As AlphaCAMRouter.Paths = Nothing
            Dim secondWaves As AlphaCAMRouter.Paths = Nothing
            Dim pocketPaths As AlphaCAMRouter.Paths = Nothing
            ' This one check box decides, for both wave layers, whether sinusoidal 3D waves or
            ' flat hatch lines are produced.
            Dim useWaves As Boolean = _form.WaveCheck().[Checked]
            Dim skipTools As Boolean = False
            ' The sample sheet is drawn only when no run is in progress and the bottom surface
            ' option is on; when the state is dirty the sample is left unsaved and every tool row
            ' is skipped, so only the sample geometry reaches SaveDrawing.
            If Not AppState.IsRunning AndAlso _form.BottomSurface.[Checked] Then
                SaveSampleDrawing(NumericText.ParseNumber(_form.PartWidthTextBox.Text), NumericText.ParseNumber(_form.PartLength.Text), AppState.IsDirty, AppState.Log.ToString)
                skipTools = AppState.IsDirty
            End If
            If Not skipTools Then
                ' One session is shared by every row that ToolpathOperations handles, so rows from
                ' both grids feed it in grid order.
                Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()
                ToolpathBuilder.ApplyLeadsFromForm(_app, _form)
                ' The team settings grid is processed before the sizing grid; rows that read back
                ' as Nothing or are disabled are passed over.
                For Each grid As DataGridView In {_form.TeamSettingsGrid, _form.SizingGrid()}
                    For i As Integer = 0 To grid.Rows.Count - 1
                        Dim row As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, i)
                        If Not row Is Nothing AndAlso row.Enabled Then
                            If ToolpathOperations.IsEnabled(row) Then
                                ToolpathOperations.ProcessSession(_drawing, session, row)
                            Else
                                ' The remaining rows are dispatched by normalized layer name, so
                                ' differences in case, surrounding spaces or the spellings folded
                                ' by NormalizeLayerName reach the same branch; a name matching
                                ' none of the four entries produces nothing.
                                Select Case NormalizeLayerName(row.Layer)
                                    Case StringTable.GetString959()
                                        ' A failed settings check skips this row; Continue For
                                        ' here and Exit Select in the next branch both lead to the
                                        ' next row, because nothing follows the Select block.
                                        If Not CamUtilities.ValidateSettings() Then
                                            Continue For
                                        End If
                                        If useWaves Then
                                            GenerateWavePaths(1, row)
                                        Else
                                            ' The hatch collection is built for the first matching
                                            ' row only and reused by later rows with the same
                                            ' layer, so all of them get identical geometry; wave
                                            ' generation instead runs again for every row.
                                            If firstWaves Is Nothing Then
                                                firstWaves = BuildHatchPaths(1)
                                            End If
                                            ToolpathOperations.ApplyPathOperation(firstWaves, row)
                                        End If
                                        Continue For
                                    Case StringTable.GetString960()
                                        If Not CamUtilities.ValidateSettings() Then
                                            Exit Select
                                        End If
                                        If useWaves Then
                                            GenerateWavePaths(2, row)
                                        Else
                                            If secondWaves Is Nothing Then
                                                secondWaves = BuildHatchPaths(2)
                                            End If
                                            ToolpathOperations.ApplyPathOperation(secondWaves, row)
                                        End If
                                        Exit Select
                                    Case StringTable.GetString961()
                                        If Not CamUtilities.ValidateSettings() Then
                                            Continue For
                                        Else
                                            ' Pocket geometry is likewise built once per run and
                                            ' shared by later pocket rows.
                                            If pocketPaths Is Nothing Then
                                                pocketPaths = BuildPocketPaths()
                                            End If
                                            ToolpathOperations.ApplyPathOperation(pocketPaths, row)
                                        End If
                                    Case StringTable.GetString962()
                                        ' The rectangle branch needs no settings check and draws
                                        ' straight into the drawing for this row.
                                        ToolpathOperations.DrawPocketRectangle(_drawing, row)
                                        Continue For
                                End Select
                            End If
                        End If
                    Next
                Next
            End If
            ' Saving sits inside the Try, so a failure in any row skips the save but still
            ' restores visibility and screen updates.
            ToolpathOperations.SaveDrawing(_drawing)
        Finally
            _app.Visible = wasVisible
            DrawingUpdateController.ResumeScreenUpdates(_app, True)
        End Try

    End Sub

    ''' <summary>
    ''' Null is treated as the table's default text. The result is trimmed and lower-cased with the
    ''' invariant culture, then a fixed chain of table substitutions maps alternative spellings onto
    ''' one form. Order matters: each Replace sees the output of the previous one, so a later rule
    ''' can rewrite text produced by an earlier one.
    ''' </summary>
    Private Function NormalizeLayerName(ByVal text As String) As String
        Return If(text, StringTable.GetString8()).Trim.ToLowerInvariant _
            .Replace(StringTable.GetString265(), StringTable.GetString266()).Replace(StringTable.GetString267(), StringTable.GetString266()) _
            .Replace(StringTable.GetString262(), StringTable.GetString263()).Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString963(), StringTable.GetString263()) _
            .Replace(StringTable.GetString268(), StringTable.GetString269()).Replace(StringTable.GetString270(), StringTable.GetString269()) _
            .Replace(StringTable.GetString271(), StringTable.GetString272()).Replace(StringTable.GetString273(), StringTable.GetString272()) _
            .Replace(StringTable.GetString259(), StringTable.GetString260()).Replace(StringTable.GetString261(), StringTable.GetString260()) _
            .Replace(StringTable.GetString274(), StringTable.GetString275()).Replace(StringTable.GetString276(), StringTable.GetString275()) _
            .Replace(StringTable.GetString118(), StringTable.GetString8()).Replace(StringTable.GetString279(), StringTable.GetString8()).Replace(StringTable.GetString119(), StringTable.GetString8())
    End Function

    ''' <summary>
    ''' Reads part dimensions from the form and pattern values from the grid, and does nothing
    ''' unless the usable area, depth and step are all positive. Margins apply on both sides: for a
    ''' part 600 wide with side 20 and margin X 5, the span runs from 25 to 575 and the area width
    ''' is 600 - 40 - 10 = 550.
    ''' </summary>
    Private Sub GenerateWavePaths(ByVal waveIndex As Integer, ByVal row As CamUtilities.ToolRow)
        Dim partLength As Double = NumericText.ParseNumber(_form.PartLength.Text), partWidth As Double = NumericText.ParseNumber(_form.PartWidthTextBox.Text), partSide As Double = NumericText.ParseNumber(_form.PartSide.Text), partBottom As Double = NumericText.ParseNumber(_form.PartBottom.Text), partTop As Double = NumericText.ParseNumber(_form.PartTop.Text)
        Dim toolOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), marginX As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString339(), StringTable.GetString47())), marginY As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString341(), StringTable.GetString47()))
        ' When both margins are within 1e-6 of zero they are dropped, which gives the same bounds
        ' as adding them; otherwise each margin narrows the area at both ends of its axis.
        Dim noMargin As Boolean = Math.Abs(marginX) < 0.000001 AndAlso Math.Abs(marginY) < 0.000001, minX As Double = If(noMargin, partSide, partSide + marginX), minY As Double = If(noMargin, partBottom, partBottom + marginY), maxX As Double = If(noMargin, partWidth - partSide, partWidth - partSide - marginX), maxY As Double = If(noMargin, partLength - partTop, partLength - partTop - marginY)
        If Not (maxX <= minX) AndAlso Not (maxY <= minY) Then
            ' margin is the cut depth plus the plate thickness, and the waves oscillate just below
            ' it (see the PatternSettings built below).
            Dim depth As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString964(), StringTable.GetString47())), margin As Double = NumericText.ParseNumber(_form.CutTextBox().Text) + NumericText.ParseNumber(_form.PlateThickness.Text), inset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString965(), StringTable.GetString47())), angle1 As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString872(), StringTable.GetString47())), step1 As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString875(), StringTable.GetString47())), angle2 As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString877(), StringTable.GetString47()))
            ' The angle and step come from the first or the second set of grid values, depending
            ' on waveIndex.
            Dim step2 As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString879(), StringTable.GetString47())), leadIn As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString966(), StringTable.GetString47())), leadOut As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString967(), StringTable.GetString47())), rampLength As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString968(), StringTable.GetString47())), rampHeight As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString969(), StringTable.GetString47())), clearance As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString970(), StringTable.GetString47())), angle As Double = If(waveIndex = 1, angle1, angle2), stepY As Double = If(waveIndex = 1, step1, step2)
            If Not (depth <= 0.0) AndAlso Not (stepY <= 0.0) Then
                Dim areaHeight As Double = If(noMargin, partLength - partTop - partBottom, partLength - partTop - partBottom - 2.0 * marginY), areaWidth As Double = If(noMargin, partWidth - partSide - partSide, partWidth - partSide - partSide - 2.0 * marginX)
                If Not (areaHeight <= 0.0) AndAlso Not (areaWidth <= 0.0) Then
                    ' Must run before CreateHatchRectangle, because that call and BuildWavePaths
                    ' both read the _hatchSpacing it sets.
                    ComputeHatchSpacing(areaHeight, areaWidth, stepY, angle)
                    Dim area As AlphaCAMRouter.Path = CreateHatchRectangle(angle, _hatchSpacing, marginX, marginY)
                    If Not area Is Nothing Then
                        Dim clip As AlphaCAMRouter.Path = Nothing
                        ' With the handle option on, a toolpath at the grid tool offset becomes
                        ' the clip boundary for each hatch line; it is deleted below once the
                        ' waves exist.
                        If _form.HandleEnabled.[Checked] Then
                            clip = ToolpathBuilder.BuildToolpath(_app, _form, toolOffset, True)
                        End If
                        ' Inset is stored as margin minus the grid inset, so BuildWavePaths gets
                        ' amplitude = inset / 2 and mid height = margin - inset / 2; with cut 10,
                        ' plate 5 and inset 4, heights swing between 11 and 15. Spacing carries
                        ' the hatch angle, and PassDepth of depth / 8 gives eight samples per wave
                        ' period.
                        Dim settings As New PatternSettings With {.Depth = depth, .Margin = margin, .Inset = margin - inset, .Spacing = angle, .StepY = stepY, .PassDepth = depth / 8.0, .LeadIn = leadIn, .LeadOut = leadOut, .RampLength = rampLength, .RampHeight = rampHeight, .Clearance = clearance, .ReverseAlternate = True, .CenterPasses = True, .TrimLastPass = False, .SmoothToSpline = True, .SplineTolerance = 0.1, .PreserveOutline = True}
                        _waveCounter += 1
                        ' The name is formatted from the wave index and the running counter, so
                        ' each repeated row for the same wave writes to a fresh layer, which
                        ' CutWavesLayer then machines.
                        Dim layerName As String = String.Format(StringTable.GetString971(), waveIndex, _waveCounter), waves As AlphaCAMRouter.Paths = BuildWavePaths(area, settings, angle, _hatchSpacing, layerName, clip)
                        ' The hatch rectangle and clip are scratch geometry; deletion errors are
                        ' swallowed so that cleanup never stops the cut from being set up.
                        Try
                            area.Delete()
                        Catch
                        End Try
                        Try
                            If Not clip Is Nothing Then
                                clip.Delete()
                            End If
                        Catch
                        End Try
                        ' The layer is handed to the tool only when at least one wave was
                        ' produced.
                        If Not waves Is Nothing AndAlso waves.Count > 0 Then
                            ToolpathOperations.CutWavesLayer(row, layerName)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns each hatch line inside the closed outline into a 3D polyline whose height follows a
    ''' sine along the hatch direction, and returns the finished waves on the given layer. An open
    ''' or missing outline, or a non-positive depth, pass depth or spacing, yields an empty
    ''' collection.
    ''' </summary>
    Private Function BuildWavePaths(ByVal outline As AlphaCAMRouter.Path, ByVal settings As PatternSettings, ByVal angle As Double, ByVal spacing As Double, ByVal layerName As String, ByVal clip As AlphaCAMRouter.Path) As AlphaCAMRouter.Paths
        Dim result As AlphaCAMRouter.Paths = _drawing.CreatePathCollection
        If outline Is Nothing OrElse Not outline.Closed Then Return result
        If settings.Depth <= 0.0 OrElse settings.PassDepth <= 0.0 OrElse spacing <= 0.0 Then Return result
        Dim hatch As AlphaCAMRouter.Paths = Nothing
        Try
            ' origin is the projection of the outline's lower-left corner onto the hatch
            ' direction, so distance along every line is measured from the same reference and
            ' waves on neighbouring lines stay aligned apart from their phase.
            Dim layer As AlphaCAMRouter.Layer = GetOrCreateLayer(layerName), leadValues As List(Of Double) = GetLeadValues(settings), amplitude As Double = (settings.Margin - settings.Inset) / 2.0, midHeight As Double = (settings.Inset + settings.Margin) / 2.0, radians As Double = angle * Pi / 180.0, cosA As Double = Math.Cos(radians), sinA As Double = Math.Sin(radians), origin As Double = outline.MinXL * cosA + outline.MinYL * sinA
            ' The hatch lines are temporary. The Finally block removes them all, including
            ' originals that a clipped copy replaced.
            hatch = _drawing.HatchPath(outline, 0, angle, spacing, 20)
            If hatch Is Nothing OrElse hatch.Count = 0 Then Return result
            Dim count As Integer = hatch.Count
            For i As Integer = 1 To count
                Dim hatchLine As AlphaCAMRouter.Path = GetPathAt(hatch, i)
                ' Lines of length 0.0001 or less are skipped; i still advances, so the next line
                ' does not take over their lead value.
                If hatchLine Is Nothing OrElse hatchLine.Length <= 0.0001 Then Continue For
                ' Each line is oriented to run in the positive hatch direction before clipping and
                ' again after, since the clipped result may come back either way; the sampling
                ' below relies on distance and projection increasing together.
                OrientPath(hatchLine, angle)
                If Not clip Is Nothing Then
                    ' A clipped line is used only when it has real length; otherwise the unclipped
                    ' line is kept.
                    Dim clipped As AlphaCAMRouter.Path = TryCast(_app.Run(StringTable.GetString343(), hatchLine, clip, False, True, True, False), AlphaCAMRouter.Path)
                    If Not clipped Is Nothing AndAlso clipped.Length > 0.0001 Then
                        hatchLine = clipped
                    End If
                End If
                Dim element As AlphaCAMRouter.Element = Nothing
                OrientPath(hatchLine, angle)
                Dim firstElement As AlphaCAMRouter.Element = hatchLine.GetFirstElem(), phase As Double = WrapOffset(leadValues((i - 1) Mod leadValues.Count), settings.Depth)
                ' The first vertex sits at the line start, further vertices follow every
                ' PassDepth, and the exact end point is added last, so the wave spans the whole
                ' line even when its length is not a multiple of the step.
                Dim wavePolyline As AlphaCAMRouter.PolyLine = _drawing.Create3DPolyline(firstElement.StartXL, firstElement.StartYL, WaveHeightAt(firstElement.StartXL, firstElement.StartYL, cosA, sinA, origin, phase, midHeight, amplitude, settings.Depth))
                Dim distance As Double = settings.PassDepth, x As Double = 0.0, y As Double = 0.0
                Do While distance < hatchLine.Length
                    ' A failed point lookup ends sampling early; the end point is still added
                    ' below.
                    If Not hatchLine.PointAtDistanceAlongPathL(distance, x, y, element) Then Exit Do
                    wavePolyline.AddLine(x, y, WaveHeightAt(x, y, cosA, sinA, origin, phase, midHeight, amplitude, settings.Depth))
                    distance += settings.PassDepth
                Loop
                Dim lastElement As AlphaCAMRouter.Element = hatchLine.GetLastElem()
                wavePolyline.AddLine(lastElement.EndXL, lastElement.EndYL, WaveHeightAt(lastElement.EndXL, lastElement.EndYL, cosA, sinA, origin, phase, midHeight, amplitude, settings.Depth))
                Dim wave As AlphaCAMRouter.Path = wavePolyline.Finish
                wave.SetLayer(layer)
                ' Even-numbered lines are reversed, so consecutive waves run in opposite
                ' directions.
                If settings.ReverseAlternate AndAlso (i Mod 2 = 0) Then wave.Reverse()
                result.Add(wave)
                Try
                    ' The working line (original or clipped copy) is deleted now; failures are
                    ' ignored because the Finally loop cleans up again.
                    hatchLine.Delete()
                Catch ex As Exception
                End Try
            Next
        Finally
            Try
                If Not hatch Is Nothing Then
                    For j As Integer = 1 To hatch.Count
                        Dim leftover As AlphaCAMRouter.Path = GetPathAt(hatch, j)
                        If Not leftover Is Nothing Then leftover.Delete()
                    Next
                End If
            Catch
            End Try
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds one sine template along a horizontal baseline, copies it onto evenly spaced parallel
    ''' passes covering the outline's bounding box, rotates them into place and trims them to the
    ''' outline. Angles above 90 are folded (120 becomes 60), and each wave is mirrored about a
    ''' vertical line through the centre to restore the original direction.
    ''' </summary>
    Private Function BuildParallelWaves(ByVal outline As AlphaCAMRouter.Path, ByVal settings As PatternSettings) As AlphaCAMRouter.Paths
        Dim result As AlphaCAMRouter.Paths = _drawing.CreatePathCollection
        If outline Is Nothing OrElse Not outline.Closed Then Return result
        If settings.Depth <= 0.0 OrElse settings.StepY <= 0.0 OrElse settings.PassDepth <= 0.0 Then Return result

        Dim boundsRect As AlphaCAMRouter.Path = Nothing, rotatedRect As AlphaCAMRouter.Path = Nothing
        Dim baseLine As AlphaCAMRouter.Path = Nothing, passLine As AlphaCAMRouter.Path = Nothing
        Dim wave As AlphaCAMRouter.Path = Nothing, waveTemplate As AlphaCAMRouter.Path = Nothing
        Dim offsetPaths As AlphaCAMRouter.Paths = Nothing, wavePolyline As AlphaCAMRouter.PolyLine = Nothing, waveSpline As AlphaCAMRouter.Spline = Nothing

        Try
            Dim waveLayer As AlphaCAMRouter.Layer = GetOrCreateLayer(StringTable.GetString972())
            Dim angle As Double = settings.Spacing
            Dim mirrored As Boolean = False
            If angle > 90.0 Then
                angle = 180.0 - angle : mirrored = True
            End If

            Dim leadValues As List(Of Double) = GetLeadValues(settings),
                amplitude As Double = (settings.Margin - settings.Inset) / 2.0,
                midHeight As Double = (settings.Inset + settings.Margin) / 2.0

            ' Heights use sin(distance / wavePeriod), so one full wave is 2 * Pi * Pi / 20 * Depth
            ' long, about 0.987 times Depth.
            Dim wavePeriod As Double = Pi / 20.0 * settings.Depth

            Dim centerX As Double = 0.0, centerY As Double = 0.0

            boundsRect = _drawing.CreateRectangle(outline.MinXL, outline.MinYL, outline.MaxXL, outline.MaxYL)
            ' Right when the rectangle is clockwise, left otherwise; the choice is repeated for
            ' the rotated rectangle, and its opposite is used to step the passes.
            Dim height As Double, toolSide As AlphaCAMRouter.AcamToolSide = If(boundsRect.CW <> 0, AlphaCAMRouter.AcamToolSide.acamToolSideRight, AlphaCAMRouter.AcamToolSide.acamToolSideLeft)
            Dim offsetPath As AlphaCAMRouter.Path, distance As Double, pointX As Double, pointY As Double, element As AlphaCAMRouter.Element, firstElement As AlphaCAMRouter.Element, startX As Double, startY As Double, passCount As Integer, spacing As Double, firstPass As Integer, evenFit As Boolean, flip As Boolean, passIndex As Integer, props As AlphaCAMRouter.RectangleProperties, rectWidth As Double, rectHeight As Double, radians As Double

            ' For a non-zero angle, a larger axis-aligned rectangle is made that still covers the
            ' bounds after rotation. A 100 by 50 box at 30 degrees gives width 100*0.866 + 50*0.5
            ' = 111.6 and height 50*0.866 + 100*0.5 = 93.3, centred on the original box.
            If angle <> 0.0 Then
                props = boundsRect.GetRectangleProperties()
                If Math.Abs(angle) = 90.0 Then
                    rectHeight = props.Width : rectWidth = props.Height
                Else
                    radians = Math.Abs(angle * Pi / 180.0)
                    rectHeight = props.Height * Math.Cos(radians) + props.Width * Math.Sin(radians)
                    rectWidth = props.Width * Math.Cos(radians) + props.Height * Math.Sin(radians)
                End If
                rotatedRect = _drawing.CreateRectangle(0.0, 0.0, rectWidth, rectHeight)
                centerX = (props.Left + props.Right) / 2.0
                centerY = (props.Bottom + props.Top) / 2.0
                props = Nothing
                rotatedRect.MoveL(centerX - rotatedRect.GetRectangleProperties.Width / 2.0, centerY - rotatedRect.GetRectangleProperties.Height / 2.0)
                toolSide = If(rotatedRect.CW <> 0, AlphaCAMRouter.AcamToolSide.acamToolSideRight, AlphaCAMRouter.AcamToolSide.acamToolSideLeft)
                ' Offsetting by Depth and taking the first edge of the result gives the baseline
                ' along which the template wave is sampled.
                offsetPaths = rotatedRect.OffsetTemporary(settings.Depth, toolSide, AlphaCAMRouter.AcamCorners.acamCornersBlended)
            Else
                offsetPaths = boundsRect.OffsetTemporary(settings.Depth, toolSide, AlphaCAMRouter.AcamCorners.acamCornersBlended)
            End If
            offsetPath = FirstPath(offsetPaths) : If offsetPath Is Nothing Then Return result

            Dim edge As AlphaCAMRouter.Element
            edge = offsetPath.GetFirstElem()
            baseLine = _drawing.Create2DLine(edge.StartXL, edge.StartYL, edge.EndXL, edge.EndYL)
            edge = Nothing

            distance = settings.PassDepth : pointX = 0.0 : pointY = 0.0 : element = Nothing
            firstElement = baseLine.GetFirstElem()
            ' The template starts at mid height and adds a vertex every PassDepth until the point
            ' lookup fails past the end of the line.
            wavePolyline = _drawing.Create3DPolyline(firstElement.StartXL, firstElement.StartYL, midHeight)
            Do While baseLine.PointAtDistanceAlongPathL(distance, pointX, pointY, element)
                wavePolyline.AddLine(pointX, pointY, midHeight + amplitude * Math.Sin(distance / wavePeriod))
                distance += settings.PassDepth
            Loop
            waveTemplate = wavePolyline.Finish()

            startX = 0.0 : startY = 0.0
            ' The point at distance Depth along the baseline is the reference from which each copy
            ' is moved to its pass and lead position.
            baseLine.PointAtDistanceAlongPathL(settings.Depth, startX, startY, element)
            Try : baseLine.Delete() : Catch : End Try
            baseLine = Nothing

            ' The passes are stepped from the rectangle's first edge, and height is the rectangle
            ' height that the passes must span.
            If angle <> 0.0 Then
                Dim sideEdge As AlphaCAMRouter.Element
                sideEdge = rotatedRect.GetFirstElem()
                baseLine = _drawing.Create2DLine(sideEdge.StartXL, sideEdge.StartYL, sideEdge.EndXL, sideEdge.EndYL)
                sideEdge = Nothing
                height = rotatedRect.GetRectangleProperties.Height
                Try : rotatedRect.Delete() : Catch : End Try
                rotatedRect = Nothing
            Else
                Dim sideEdge As AlphaCAMRouter.Element
                sideEdge = boundsRect.GetFirstElem()
                baseLine = _drawing.Create2DLine(sideEdge.StartXL, sideEdge.StartYL, sideEdge.EndXL, sideEdge.EndYL)
                sideEdge = Nothing
                height = boundsRect.GetRectangleProperties.Height
            End If

            ' CInt rounds to the nearest integer (ties to even), with at least one pass, and
            ' spacing then divides the height exactly; height 93.3 and step 10 give 9 passes of
            ' about 10.37.
            passCount = CInt(height / settings.StepY) : If passCount <= 0 Then passCount = 1
            spacing = height / passCount
            If height < spacing Then Return result
            firstPass = If(settings.TrimLastPass, 1, 0)
            ' evenFit is true when the height is a whole number of spacings within 0.0001.
            ' Otherwise, with CenterPasses, the baseline moves up by (spacing + remainder) / 2 and
            ' numbering starts at pass 0.
            evenFit = NearlyEqual(height Mod spacing, 0.0, 0.0001)
            If settings.CenterPasses AndAlso Not evenFit Then
                Dim fullPasses As Double = Math.Floor(height / spacing) * spacing
                Dim shift As Double = (spacing - (height - fullPasses)) / 2.0
                shift = (shift - spacing) * -1.0
                baseLine.MoveL(0, shift)
                firstPass = 0
            End If

            _drawing.SetGeosSelected(False)
            flip = False
            passIndex = firstPass

            ' Pass 0 uses a copy of the baseline; each later pass offsets it by spacing *
            ' passIndex to the side opposite the tool side.
            Do
                If passIndex = 0 Then
                    passLine = baseLine.CopyTemporary()
                Else
                    passLine = FirstPath(baseLine.OffsetTemporary(spacing * passIndex, OppositeSide(toolSide), AlphaCAMRouter.AcamCorners.acamCornersBlended))
                End If

                ' If an offset yields no path the loop ends, keeping the waves built so far.
                If passLine Is Nothing Then Exit Do
                wave = waveTemplate.Copy()

                If settings.ReverseAlternate Then
                    If flip Then
                        wave.Reverse()
                    End If
                End If

                ' Lead values cycle by pass index. A positive lead is a distance from the pass
                ' start, a negative one is measured as Depth + lead, and zero only shifts the wave
                ' vertically onto the pass.
                Dim lead As Double = leadValues(passIndex Mod leadValues.Count)
                Dim trimmedLength As Double
                Dim keep As Boolean
                If lead = 0.0 Then
                    wave.MoveL(0.0, passLine.GetFirstElem.StartYL - startY)
                Else
                    Dim leadDistance As Double = If(lead > 0.0, lead, settings.Depth + lead)
                    passLine.PointAtDistanceAlongPathL(leadDistance, pointX, pointY, element)
                    wave.MoveL(pointX - startX, pointY - startY)
                End If

                ' Rotation and mirroring use the centre of the original bounds, where the rotated
                ' rectangle was centred.
                If angle <> 0.0 Then wave.RotateL(angle, centerX, centerY)
                If mirrored Then wave.MirrorL(centerX, centerY, centerX, centerY + 100)

                ' TrimWithCuttingGeos trims against the current selection, so everything is
                ' deselected and only the outline is selected before the trims.
                _drawing.SetGeosSelected(False)
                outline.Selected = True
                ' The wave is trimmed from its end, then from its start. It is kept only when the
                ' second trim changed its length, and it is dropped if it neither crosses the
                ' outline nor lies inside it.
                wave.TrimWithCuttingGeos(wave.GetLastElem.EndXL, wave.GetLastElem.EndYL)
                trimmedLength = wave.Length
                wave.TrimWithCuttingGeos(wave.GetFirstElem.StartXL, wave.GetFirstElem.StartYL)
                keep = Not NearlyEqual(wave.Length, trimmedLength, 0.0001)
                If keep AndAlso Not wave.TestIntersectPath(outline, 0.0, 0.0) AndAlso wave.TestInsidePath(outline) = AlphaCAMRouter.AcamResult.acamResultFALSE Then keep = False
                If keep Then
                    result.Add(wave)
                    ' With smoothing on, the polyline is replaced by a spline on the wave layer at
                    ' the given tolerance; if spline creation returns Nothing the polyline stays.
                    If settings.SmoothToSpline Then
                        waveSpline = wave.CreateSpline(settings.SplineTolerance)
                        If Not waveSpline Is Nothing Then
                            waveSpline.SetLayer(waveLayer)
                            wave.Delete()
                        End If
                    End If
                Else
                    wave.Delete()
                End If
                ' With TrimLastPass and an even fit, the pass at or beyond the full height is
                ' deleted after it was built.
                If settings.TrimLastPass Then
                    If evenFit AndAlso spacing * passIndex >= height Then
                        Try
                            If Not wave Is Nothing Then wave.Delete()
                        Catch
                        End Try
                        Try
                            If Not waveSpline Is Nothing Then waveSpline.Delete()
                        Catch
                        End Try
                    End If
                End If

                ' The exit test follows the pass, so the first pass whose offset exceeds the
                ' height by more than 0.0001 is still processed; flip alternates the direction
                ' used by ReverseAlternate.
                If spacing * passIndex > height + 0.0001 Then Exit Do
                flip = Not flip
                passIndex += 1
                passLine = Nothing
            Loop

            Return result
        Finally
            ' Cleanup runs on every exit path, early returns included, and the selection is
            ' cleared so later trims and joins start with nothing selected.
            Try : _drawing.SetGeosSelected(False) : Catch : End Try
            Try
                If Not boundsRect Is Nothing Then boundsRect.Delete()
            Catch
            End Try
            Try
                If Not rotatedRect Is Nothing Then rotatedRect.Delete()
            Catch
            End Try
            Try
                If Not baseLine Is Nothing Then baseLine.Delete()
            Catch
            End Try
            Try
                If Not waveTemplate Is Nothing Then waveTemplate.Delete()
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Collects the five lead and ramp fields in a fixed order, treating -1 as unset. If all are
    ''' unset the list is {0}, so callers can index it with Mod Count without dividing by zero.
    ''' LeadIn 2, LeadOut -1 and the rest 0 give {2, 0, 0, 0}.
    ''' </summary>
    Private Function GetLeadValues(ByVal settings As PatternSettings) As List(Of Double)
        Dim values As New List(Of Double)()
        For Each value As Double In New Double() {settings.LeadIn, settings.LeadOut, settings.RampLength, settings.RampHeight, settings.Clearance}
            If value <> -1.0 Then
                values.Add(value)
            End If
        Next
        If values.Count = 0 Then
            values.Add(0.0)
        End If
        Return values
    End Function

    ''' <summary>
    ''' Maps value into [0, period). VB Mod keeps the dividend's sign, so -3 Mod 8 is -3 and the
    ''' correction returns 5. A non-positive period gives 0.
    ''' </summary>
    Private Function WrapOffset(ByVal value As Double, ByVal period As Double) As Double
        If period <= 0.0 Then Return 0.0
        Dim wrapped As Double = value Mod period
        If wrapped < 0.0 Then wrapped += period
        Return wrapped
    End Function

    ''' <summary>
    ''' Adds amplitude times the sine of the phase-shifted distance over one period to the mid
    ''' height; distance 2, phase 0 and period 8 give sin(pi/2) = 1, the top height. A non-positive
    ''' period returns the flat mid height.
    ''' </summary>
    Private Function WaveHeight(ByVal distance As Double, ByVal phase As Double, ByVal midHeight As Double, ByVal amplitude As Double, ByVal period As Double) As Double
        If period <= 0.0 Then Return midHeight
        Return midHeight + amplitude * Math.Sin(2.0 * Pi * (distance + phase) / period)
    End Function

    ''' <summary>
    ''' Turns a point into its distance along the hatch direction by projecting it onto (cosA, sinA)
    ''' and subtracting origin.
    ''' </summary>
    Private Function WaveHeightAt(ByVal x As Double, ByVal y As Double, ByVal cosA As Double, ByVal sinA As Double, ByVal origin As Double, ByVal phase As Double, ByVal midHeight As Double, ByVal amplitude As Double, ByVal period As Double) As Double
        Return WaveHeight(x * cosA + y * sinA - origin, phase, midHeight, amplitude, period)
    End Function

    ''' <summary>
    ''' Reverses the path when its start projects further along the angle direction than its end: at
    ''' angle 0, a line from x 100 to x 10 is reversed to run from 10 to 100.
    ''' </summary>
    Private Sub OrientPath(ByVal path As AlphaCAMRouter.Path, ByVal angle As Double)
        If path Is Nothing Then Return
        Dim radians As Double = angle * Pi / 180.0, cosA As Double = Math.Cos(radians), sinA As Double = Math.Sin(radians)
        Dim firstElement As AlphaCAMRouter.Element = path.GetFirstElem(), lastElement As AlphaCAMRouter.Element = path.GetLastElem()
        Dim startProjection As Double = firstElement.StartXL * cosA + firstElement.StartYL * sinA, endProjection As Double = lastElement.EndXL * cosA + lastElement.EndYL * sinA
        If startProjection > endProjection Then path.Reverse()
    End Sub

    Private Function OppositeSide(ByVal side As AlphaCAMRouter.AcamToolSide) As AlphaCAMRouter.AcamToolSide
        Return If(side = AlphaCAMRouter.AcamToolSide.acamToolSideRight, AlphaCAMRouter.AcamToolSide.acamToolSideLeft, AlphaCAMRouter.AcamToolSide.acamToolSideRight)
    End Function

    ''' <summary>
    ''' The default tolerance of 0.0001 matches the length tolerances used elsewhere in this module.
    ''' </summary>
    Private Function NearlyEqual(ByVal first As Double, ByVal second As Double, Optional ByVal tolerance As Double = 0.0001) As Boolean
        Return Math.Abs(first - second) <= tolerance
    End Function

    ''' <summary>
    ''' Relies on Layers.Item throwing for a missing name; any exception leads to creating the
    ''' layer.
    ''' </summary>
    Private Function GetOrCreateLayer(ByVal name As String) As AlphaCAMRouter.Layer
        Try
            Return _drawing.Layers.Item(name)
        Catch
            Return _drawing.CreateLayer(name)
        End Try
    End Function

    ''' <summary>
    ''' Builds the handle toolpath, breaks a sheet-sized rectangle with it and keeps only the pieces
    ''' inside the sheet, joining them when there are several. Returns Nothing when the toolpath
    ''' cannot be built or no piece lies inside. The original toolpath is deleted once copied, and
    ''' the sheet and the copy once the break is done.
    ''' </summary>
    Private Function BuildBoundaryPath(ByVal offset As Double) As AlphaCAMRouter.Path
        Dim toolpath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(_app, _form, offset, True)
        If toolpath Is Nothing Then Return Nothing
        _app.Run(StringTable.GetString257())
        Dim sheet As AlphaCAMRouter.Path = _drawing.CreateRectangle(0.0, 0.0, NumericText.ParseNumber(_form.PartWidthTextBox.Text), NumericText.ParseNumber(_form.PartLength.Text))
        Dim toolpathCopy As AlphaCAMRouter.Path = toolpath.Copy()
        Try
            toolpath.Delete()
        Catch
        End Try
        Dim sheetPaths As AlphaCAMRouter.Paths = _drawing.CreatePathCollection()
        sheetPaths.Add(sheet)
        ' Each piece is tested against the sheet, and pieces not reported inside are deleted at
        ' once.
        Dim pieces As AlphaCAMRouter.Paths = sheetPaths.BreakPath(toolpathCopy)
        Dim inside As New List(Of AlphaCAMRouter.Path)()
        If Not pieces Is Nothing AndAlso pieces.Count > 0 Then
            Dim count As Integer = pieces.Count
            For i As Integer = 1 To count
                Dim piece As AlphaCAMRouter.Path = GetPathAt(pieces, i)
                If piece Is Nothing Then Continue For
                If piece.TestInsidePath(sheet) = AlphaCAMRouter.AcamResult.acamResultTRUE Then
                    inside.Add(piece)
                Else
                    Try
                        piece.Delete()
                    Catch
                    End Try
                End If
            Next
        End If
        Try
            sheet.Delete()
        Catch
        End Try
        Try
            toolpathCopy.Delete()
        Catch
        End Try
        If inside.Count = 0 Then Return Nothing
        ' A single piece is returned as is, without joining.
        If inside.Count = 1 Then Return inside(0)
        _app.Run(StringTable.GetString257())
        ' The kept pieces are selected and joined, and the first joined path is returned.
        For Each piece As AlphaCAMRouter.Path In inside
            piece.Selected = True
        Next
        Dim joined As AlphaCAMRouter.Paths = _drawing.Join()
        Return FirstPath(joined)
    End Function

    ''' <summary>
    ''' Returns Nothing when the margins leave no area. At exactly 90 degrees the rectangle extends
    ''' one spacing past the right edge and 0.01 past the left; at 0 degrees it extends one spacing
    ''' below the bottom and 0.01 above the top, so with spacing 10 and bottom 25 it starts at 15.
    ''' </summary>
    Private Function CreateHatchRectangle(ByVal angle As Double,
                        ByVal spacing As Double,
                        ByVal marginX As Double,
                        ByVal marginY As Double) As AlphaCAMRouter.Path
        Dim left As Double = NumericText.ParseNumber(_form.PartSide.Text) + marginX,
            bottom As Double = NumericText.ParseNumber(_form.PartBottom.Text) + marginY
        Dim right As Double = NumericText.ParseNumber(_form.PartWidthTextBox.Text) - NumericText.ParseNumber(_form.PartSide.Text) - marginX,
            top As Double = NumericText.ParseNumber(_form.PartLength.Text) - NumericText.ParseNumber(_form.PartTop.Text) - marginY
        If right <= left OrElse top <= bottom Then Return Nothing
        If Math.Abs(angle - 90.0) < 0.0001 Then Return _drawing.CreateRectangle(left - 0.01, bottom, right + spacing, top)
        If Math.Abs(angle) < 0.0001 Then Return _drawing.CreateRectangle(left, bottom - spacing, right, top + 0.01)
        Return _drawing.CreateRectangle(left, bottom, right, top)
    End Function

    ''' <summary>
    ''' Paths collections are 1-based. If Item fails, the collection is enumerated and its first
    ''' element taken, and Nothing is returned if both fail.
    ''' </summary>
    Private Function FirstPath(ByVal paths As AlphaCAMRouter.Paths) As AlphaCAMRouter.Path
        If paths Is Nothing OrElse paths.Count = 0 Then Return Nothing
        Try
            Return paths.Item(1)
        Catch
            Try
                Return CType(DirectCast(paths, IEnumerable).Cast(Of Object)().ElementAtOrDefault(0), AlphaCAMRouter.Path)
            Catch
                Return Nothing
            End Try
        End Try
    End Function

    ' Paths collection'indan belirli siradaki Path'i donder (1-based).
    Private Function GetPathAt(ByVal paths As AlphaCAMRouter.Paths, ByVal index As Integer) As AlphaCAMRouter.Path
        ' Falls back to enumeration (0-based, hence index - 1) when Item throws; an out-of-range
        ' index then returns Nothing.
        If paths Is Nothing OrElse index < 1 Then Return Nothing
        Try
            Return paths.Item(index)
        Catch
            Try
                Return CType(DirectCast(paths, IEnumerable).Cast(Of Object)().ElementAtOrDefault(index - 1), AlphaCAMRouter.Path)
            Catch
                Return Nothing
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Draws the pattern circles and a light-green width-by-length rectangle on the sample layer,
    ''' then resets the current layer. Unless skipSave is set, it saves to the data folder under
    ''' fileName as passed through ToSafeFileName, then opens a new drawing and suspends screen
    ''' updates again, so the caller carries on with an empty drawing in the same state.
    ''' </summary>
    Public Sub SaveSampleDrawing(ByVal width As Double, ByVal length As Double, ByVal skipSave As Boolean, ByVal fileName As String)
        ToolpathOperations.DrawPatternCircles(_app, _drawing, _form)
        Dim sampleLayer As AlphaCAMRouter.Layer = _drawing.CreateLayer(StringTable.GetString256())
        _drawing.SetLayer(sampleLayer)
        Dim sample As AlphaCAMRouter.Path = _drawing.CreateRectangle(0.0, 0.0, width, length)
        sample.Color = AlphaCAMRouter.AcamColor.acamColorLightGreen
        _drawing.SetLayer(Nothing)
        If Not skipSave Then _drawing.SaveAs(AppState.DataFolder & StringTable.GetString12() & TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()) : _app.[New]() : DrawingUpdateController.SuspendScreenUpdates(_app)
    End Sub

    ''' <summary>
    ''' Builds one pocket rectangle inset by side, bottom and top, and rounds its corners by the
    ''' grid radius: a negative radius gives a reverse fillet of its absolute value, and zero leaves
    ''' the corners square. With the handle option on it is clipped against a handle toolpath; if
    ''' clipping returns nothing, the unclipped pocket is kept. Returns a single-path collection.
    ''' </summary>
    Private Function BuildPocketPaths() As AlphaCAMRouter.Paths
        Dim width As Double = NumericText.ParseNumber(_form.PartWidthTextBox.Text), length As Double = NumericText.ParseNumber(_form.PartLength.Text)
        Dim side As Double = NumericText.ParseNumber(_form.PartSide.Text), bottom As Double = NumericText.ParseNumber(_form.PartBottom.Text)
        Dim top As Double = NumericText.ParseNumber(_form.PartTop.Text), toolOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))
        Dim cornerRadius As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString881(), StringTable.GetString47())), pocket As AlphaCAMRouter.Path = _drawing.CreateRectangle(side, bottom, width - side, length - top)
        If cornerRadius <> 0.0 Then
            If cornerRadius < 0.0 Then
                pocket.ReverseFillet(Math.Abs(cornerRadius))
            Else
                pocket.Fillet(cornerRadius)
            End If
        End If
        If _form.HandleEnabled.[Checked] Then
            Dim toolpath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(_app, _form, toolOffset, True)
            If Not toolpath Is Nothing Then
                Dim clipped As AlphaCAMRouter.Path = TryCast(_app.Run(StringTable.GetString343(), pocket, toolpath, False, True, True, True), AlphaCAMRouter.Path)
                If Not clipped Is Nothing Then pocket = clipped
                Try
                    toolpath.Delete()
                Catch
                End Try
            End If
        End If
        Dim result As AlphaCAMRouter.Paths = _drawing.CreatePathCollection()
        result.Add(pocket)
        Return result
    End Function

    ''' <summary>
    ''' Computes the spacing, makes the hatch rectangle, hatches it and clips each line against the
    ''' handle toolpath when enabled. The step-over and angle grid keys are formatted with
    ''' waveIndex, so each wave reads its own values. With boundary mode 1, the joined boundary from
    ''' BuildBoundaryPath comes first in the collection. Returns an empty collection when the area
    ''' is non-positive or the rectangle cannot be made.
    ''' </summary>
    Private Function BuildHatchPaths(ByVal waveIndex As Integer) As AlphaCAMRouter.Paths
        Dim result As AlphaCAMRouter.Paths = _drawing.CreatePathCollection
        Dim marginX As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString339(), StringTable.GetString47())), marginY As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString341(), StringTable.GetString47()))
        Dim noMargin As Boolean = Math.Abs(marginX) < 0.000001 AndAlso Math.Abs(marginY) < 0.000001
        Dim areaHeight As Double = If(noMargin,
                              NumericText.ParseNumber(_form.PartLength.Text) - NumericText.ParseNumber(_form.PartTop.Text) - NumericText.ParseNumber(_form.PartBottom.Text),
                              NumericText.ParseNumber(_form.PartLength.Text) - NumericText.ParseNumber(_form.PartTop.Text) - NumericText.ParseNumber(_form.PartBottom.Text) - 2.0 * marginY)
        Dim areaWidth As Double = If(noMargin,
                              NumericText.ParseNumber(_form.PartWidthTextBox.Text) - NumericText.ParseNumber(_form.PartSide.Text) - NumericText.ParseNumber(_form.PartSide.Text),
                              NumericText.ParseNumber(_form.PartWidthTextBox.Text) - NumericText.ParseNumber(_form.PartSide.Text) - NumericText.ParseNumber(_form.PartSide.Text) - 2.0 * marginX)
        Dim stepOver As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(String.Format(StringTable.GetString973(), waveIndex), StringTable.GetString47())),
            angle As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(String.Format(StringTable.GetString974(), waveIndex), StringTable.GetString47()))
        Dim toolOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())),
            boundaryMode As Integer = CInt(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString975(), StringTable.GetString68())))
        If areaHeight <= 0.0 OrElse areaWidth <= 0.0 Then Return result
        ComputeHatchSpacing(areaHeight, areaWidth, stepOver, angle)
        Dim area As AlphaCAMRouter.Path = CreateHatchRectangle(angle, _hatchSpacing, marginX, marginY)

        If area Is Nothing Then Return result
        Dim clip As AlphaCAMRouter.Path = Nothing
        If _form.HandleEnabled.[Checked] Then
            clip = ToolpathBuilder.BuildToolpath(_app, _form, toolOffset, True)
            If boundaryMode = 1 Then
                Dim boundary As AlphaCAMRouter.Path = BuildBoundaryPath(toolOffset)
                If Not boundary Is Nothing Then result.Add(boundary)
            End If
        End If
        ' Unlike BuildWavePaths, this returns the hatch lines to the caller rather than deleting
        ' them; only the area rectangle and the clip toolpath are removed.
        Dim hatch As AlphaCAMRouter.Paths = _drawing.HatchPath(area, 0, angle, _hatchSpacing, 20)
        If Not hatch Is Nothing Then
            For i As Integer = 1 To hatch.Count
                Dim hatchLine As AlphaCAMRouter.Path = hatch.Item(i)
                If Not clip Is Nothing Then
                    ' The clipped result replaces the line without a length check.
                    Dim clipped As AlphaCAMRouter.Path = TryCast(_app.Run(StringTable.GetString343(), hatchLine, clip, False, True, True, False), AlphaCAMRouter.Path)
                    If Not clipped Is Nothing Then hatchLine = clipped
                End If
                result.Add(hatchLine)
            Next
        End If
        Try
            area.Delete()
        Catch
        End Try
        Try
            If Not clip Is Nothing Then clip.Delete()
        Catch
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Fits the hatch pitch to the area diagonal so the lines divide it evenly, then converts it
    ''' back to perpendicular spacing; angles above 90 fold back, so 120 becomes 60. For a 400 by
    ''' 300 area at angle 0 with step 10: diagonal 500, diagonal angle 36.87, crossAngle 90 - |36.87
    ''' - 90| = 36.87 degrees, nominal 10 / 0.6 = 16.67, 30 pitches of 16.67, spacing 16.67 * 0.6 =
    ''' 10.
    ''' </summary>
    Private Sub ComputeHatchSpacing(ByVal height As Double, ByVal width As Double, ByVal stepOver As Double, ByVal angle As Double)
        Dim lineAngle As Double = angle
        If lineAngle > 90.0 Then lineAngle = 90.0 - (lineAngle - 90.0)
        Dim diagonalAngle As Double = Math.Atan2(height, width) * (180.0 / Math.PI), crossAngle As Double = (90.0 - Math.Abs(diagonalAngle - (90.0 - lineAngle))) * (Math.PI / 180.0)
        Dim diagonal As Double = Math.Sqrt(Math.Pow(width, 2.0) + Math.Pow(height, 2.0))
        Dim nominal As Double = stepOver / Math.Sin(crossAngle), pitch As Double
        ' A step above 1 is treated as a distance and rounded to a whole number of pitches along
        ' the diagonal; at or below 1, the diagonal is split into |stepOver| + 1 parts.
        If stepOver > 1.0 Then
            pitch = diagonal / Math.Round(diagonal / nominal)
        Else
            pitch = diagonal / (Math.Abs(stepOver) + 1.0)
        End If
        _hatchSpacing = pitch * Math.Sin(crossAngle)
    End Sub

    ''' <summary>
    ''' Carries pattern parameters to the wave builders. Spacing holds the hatch angle in degrees
    ''' rather than a distance, and BuildParallelWaves reads it as the angle. LeadIn through
    ''' Clearance use -1 to mean unset, for GetLeadValues.
    ''' </summary>
    Private Structure PatternSettings
        Public Depth As Double, Margin As Double, Inset As Double, Spacing As Double, StepY As Double, PassDepth As Double, ReverseAlternate As Boolean, CenterPasses As Boolean, TrimLastPass As Boolean, SmoothToSpline As Boolean, SplineTolerance As Double, LeadIn As Double, LeadOut As Double, RampLength As Double, RampHeight As Double, Clearance As Double, PreserveOutline As Boolean
    End Structure
End Module
End Namespace
