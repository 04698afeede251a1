' Builds pocket and hatch geometry for a part in the active CAM drawing from dimensions typed into
' the main form and values held in its grids, then machines or saves the result. GeneratePockets
' is the entry point: it starts a new drawing, may run GenerateMillingJob for the bottom surface,
' then walks the tool rows and turns each enabled row into a session step, a rectangle or a path
' operation. BuildPocketPaths does the geometry for both entry points: it derives horizontal bands
' from the part's width, length and margins, shapes their edges with CreateProfileShape outlines,
' optionally cuts a handle out of them, and for kinds 3 and 4 replaces the shapes with hatch
' lines. All methods share the CAM application object and the form captured when the module is
' first used.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Friend Module PocketGenerator
    ''' <summary>
    ''' The application and form are captured once at module load, while activeDrawing is re-read on
    ''' every access so it follows the drawing created by camApp.New().
    ''' </summary>
    Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
    Private ReadOnly Property activeDrawing As Drawing
        Get
            Return camApp.ActiveDrawing
        End Get
    End Property
    Private ReadOnly mainWindow As MainForm = My.Forms.MainForm


    Private Function ToSingle(ByVal value As Double) As Single
        Return CSng(value)
    End Function

    Public Sub GeneratePockets()
        camApp.[New]()
        DrawingUpdateController.SuspendScreenUpdates(camApp)
        Dim pathsByLayer As New Dictionary(Of String, Paths)()
        If Not AppState.IsRunning AndAlso mainWindow.BottomSurface.Checked Then
            ' The dirty flag is passed as skipSave, so a dirty state leaves the job unsaved here
            ' and the drawing is saved just below instead.
            GenerateMillingJob(NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), NumericText.ParseNumber(mainWindow.PartLength.Text), NumericText.ParseNumber(mainWindow.PlateThickness.Text), AppState.IsDirty, AppState.Log.ToString())
            ' Only a dirty state stops early; with a clean state the code falls through and also
            ' processes the tool grids on the same drawing.
            If AppState.IsDirty Then
                ToolpathOperations.SaveDrawing(activeDrawing)
                Return
            End If
        End If
        ToolpathBuilder.ApplyLeadsFromForm(camApp, mainWindow)
        Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()
        ' TeamSettingsGrid rows are all processed before SizingGrid rows.
        For Each grid As DataGridView In New DataGridView() {mainWindow.TeamSettingsGrid, mainWindow.SizingGrid}
            ' Rows that ReadToolRow cannot read come back as Nothing and are skipped along with
            ' disabled rows.
            For k As Integer = 0 To grid.Rows.Count - 1
                Dim row As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, k)
                If row IsNot Nothing AndAlso row.Enabled Then
                    If ToolpathOperations.IsEnabled(row) Then
                        ToolpathOperations.ProcessSession(activeDrawing, session, row)
                    Else
                        Dim toolIdent As String = row.Layer.ToString()

                        ' Rows on this layer only get a rectangle and never reach the
                        ' path-building branch.
                        If toolIdent = StringTable.GetString256() Then
                            ToolpathOperations.DrawPocketRectangle(activeDrawing, row)
                            Continue For
                        End If

                        If CamUtilities.ValidateSettings() Then
                            ' Paths are built at most once per layer, so later rows on the same
                            ' layer reuse the first row's paths; a layer matching none of the five
                            ' names is never added and its rows do nothing.
                            If Not pathsByLayer.ContainsKey(toolIdent) Then
                                If toolIdent = StringTable.GetString317() Then
                                    pathsByLayer.Add(toolIdent, BuildPocketPaths(0))
                                ElseIf toolIdent = StringTable.GetString318() Then
                                    pathsByLayer.Add(toolIdent, BuildPocketPaths(1))
                                ElseIf toolIdent = StringTable.GetString320() Then
                                    pathsByLayer.Add(toolIdent, BuildPocketPaths(2))
                                ElseIf toolIdent = StringTable.GetString321() Then
                                    pathsByLayer.Add(toolIdent, BuildPocketPaths(3))
                                ElseIf toolIdent = StringTable.GetString323() Then
                                    pathsByLayer.Add(toolIdent, BuildPocketPaths(4))
                                End If
                            End If

                            If pathsByLayer.ContainsKey(toolIdent) Then
                                ToolpathOperations.ApplyPathOperation(pathsByLayer(toolIdent), row)
                            End If
                        End If
                    End If
                End If
            Next
        Next
        ' Saving happens once, after both grids have been processed.
        ToolpathOperations.SaveDrawing(activeDrawing)
    End Sub

    ''' <summary>
    ''' Processes at most one team-settings row: the first row whose two check cells are true and
    ''' whose type text matches one of three layer names; Exit For ends the row loop after it. The
    ''' layer outline and save at the end still run when no row qualifies, but not when tool-file
    ''' selection fails.
    ''' </summary>
    Public Sub GenerateMillingJob(ByVal width As Double, ByVal length As Double, ByVal thickness As Double, ByVal skipSave As Boolean, ByVal fileName As String)
        Dim bottomY, topY As Double

        ToolpathOperations.DrawPatternCircles(camApp, activeDrawing, mainWindow)
        For Each gridRow As DataGridViewRow In mainWindow.TeamSettingsGrid.Rows
            If gridRow.IsNewRow Then Continue For
            If Convert.ToBoolean(gridRow.Cells(StringTable.GetString324()).Value) AndAlso Convert.ToBoolean(gridRow.Cells(StringTable.GetString325()).Value) Then
                Dim text As String = Convert.ToString(gridRow.Cells(StringTable.GetString326()).Value)
                Dim kind As Integer = -1
                If text = StringTable.GetString317() Then
                    kind = 0
                ElseIf text = StringTable.GetString318() Then
                    kind = 1
                ElseIf text = StringTable.GetString320() Then
                    kind = 2
                End If

                If kind <> -1 Then
                    Dim toolOffset As Double = Convert.ToDouble(gridRow.Cells(StringTable.GetString327()).Value)
                    Dim cellDepth As Double = Convert.ToDouble(gridRow.Cells(StringTable.GetString328()).Value)
                    Dim cutFeed As Double = ToSingle(NumericText.ParseNumber(mainWindow.BottomMillingSpeed.Text))
                    ' One is added to the form's lambda value; it widens the pocket rectangle on
                    ' every side below.
                    Dim lambda As Double = NumericText.ParseNumber(mainWindow.LambdaValue.Text) + 1.0
                    Dim side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
                    Dim top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)
                    Dim bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)
                    ' lowerEdge and upperEdge mark the bottom and top of a middle band measured up
                    ' from the bottom margin, using two grid lookups.
                    Dim lowerEdge As Double = bottom + NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.CachedString700(), StringTable.GetString47()))
                    Dim upperEdge As Double = lowerEdge + NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString336(), StringTable.GetString47()))
                    Dim topEdge As Double = length - top
                    Dim pocketPaths As Paths = activeDrawing.CreatePathCollection()
                    Dim sourcePaths As Paths = BuildPocketPaths(kind)
                    ' An empty or missing path set also ends the row search, so no later row is
                    ' tried.
                    If sourcePaths Is Nothing OrElse sourcePaths.Count <= 0 Then Exit For
                    camApp.Run(StringTable.GetString257())
                    For Each source As Path In sourcePaths
                        ' Each source path is offset outward by the tool offset plus 1 and given
                        ' colour 12; the source is deleted even when the offset fails, so only
                        ' offset copies remain.
                        Dim offsetPath As Path = TryCast(camApp.Run(StringTable.GetString329(), source, toolOffset + 1.0, False, False, StringTable.GetString330()), Path)
                        If offsetPath IsNot Nothing Then
                            offsetPath.ToolInOut = CType(-1, AcamToolInOut)
                            offsetPath.Color = CType(12, AcamColor)
                            pocketPaths.Add(offsetPath)
                        End If

                        source.Delete()
                    Next

                    ' Worked example: side 20, tool offset 5 and lambda 2 give leftX 23; with
                    ' width 600, rightX is 600 - 20 - 5 + 2 = 577.
                    Dim leftX As Double = side + toolOffset - lambda
                    Dim rightX As Double = width - side - toolOffset + lambda
                    ' bottomY and topY are set in exactly one branch because kind was only
                    ' assigned for these three texts; each picks the band (above the middle band,
                    ' below it, or the whole height) that the rectangle covers.
                    If text = StringTable.GetString318() Then
                        bottomY = upperEdge + toolOffset - lambda
                        topY = topEdge - toolOffset + lambda
                    ElseIf text = StringTable.GetString320() Then
                        bottomY = bottom + toolOffset - lambda
                        topY = lowerEdge - toolOffset + lambda
                    ElseIf text = StringTable.GetString317() Then
                        bottomY = bottom + toolOffset - lambda
                        topY = topEdge - toolOffset + lambda
                    End If

                    ' A rectangle with no positive width or height is skipped, so narrow parts get
                    ' only the offset paths.
                    If rightX > leftX AndAlso topY > bottomY Then
                        Dim rect As Path = activeDrawing.CreateRectangle(leftX, bottomY, rightX, topY)
                        rect.Color = CType(12, AcamColor)
                        rect.ToolInOut = CType(1, AcamToolInOut)
                        pocketPaths.Add(rect)
                    End If

                    ' Every collected path is selected so the pocket operation applies to all of
                    ' them.
                    If pocketPaths.Count > 0 Then
                        For Each pocket As Path In pocketPaths
                            pocket.Selected = True
                        Next

                        If Not ToolpathOperations.SelectToolFile(camApp, mainWindow.BottomMilling.Text) Then Return
                        Dim mill As MillData = camApp.CreateMillData()
                        mill.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
                        mill.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
                        mill.MaterialTop = ToolpathOperations.GetMaterialTop()
                        ' Final depth is measured down from the material top: with top 18,
                        ' thickness 18 and cell depth 5 it is 18 - (18 - 5 + 1) = 4.
                        mill.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (thickness - cellDepth + 1.0))
                        mill.CutFeed = ToSingle(cutFeed)
                        mill.Pocket()
                        camApp.Run(StringTable.GetString257())
                    End If

                    Exit For
                End If
            End If
        Next

        ' The full part outline goes on its own named layer, and the layer is reset afterwards so
        ' later geometry is not added to it.
        Dim pocketLayer As Layer = activeDrawing.CreateLayer(StringTable.GetString331())
        activeDrawing.SetLayer(pocketLayer)
        activeDrawing.CreateRectangle(0.0, 0.0, width, length).Color = CType(12, AcamColor)
        activeDrawing.SetLayer(Nothing)
        If Not skipSave Then
            ' The file name is passed through TitleNormalizer before being combined with the data
            ' folder and a table suffix.
            activeDrawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
            camApp.Run(StringTable.GetString333())
        End If
    End Sub

    ''' <summary>
    ''' Returns closed pocket shapes for kinds 0 to 2, or hatch lines for kinds 3 and 4, built on
    ''' the active drawing from current form and grid values. Kinds 0, 1 and 3 use the upper band
    ''' and kinds 2 and 4 the lower band; kind 0 also adds the lower band. Either band may be
    ''' skipped when too small, so the collection can come back empty.
    ''' </summary>
    Private Function BuildPocketPaths(ByVal kind As Integer) As Paths
        Dim dwg As Drawing = camApp.ActiveDrawing
        Dim shapes As Paths = dwg.CreatePathCollection()
        Dim result As Paths = dwg.CreatePathCollection()
        Dim width As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text)
        Dim length As Double = NumericText.ParseNumber(mainWindow.PartLength.Text)
        Dim side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
        Dim top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)
        Dim bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)
        Dim hatchSpacing As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString338(), StringTable.GetString47()))
        ' Hatch offset and margin fall back through a second grid lookup when their own key has no
        ' value.
        Dim hatchOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString339(), CamUtilities.LookupGridValue(StringTable.GetString340(), StringTable.GetString47())))
        Dim hatchMargin As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString341(), CamUtilities.LookupGridValue(StringTable.GetString340(), StringTable.GetString47())))
        Dim topProfile As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString337(), StringTable.GetString47()))
        Dim bottomProfile As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.CachedString701(), StringTable.GetString47()))

        Dim profileMode As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.CachedString702(), StringTable.GetString47()))
        Dim leftX As Double = side
        Dim rightX As Double = width - side
        Dim topY As Double = length - top
        ' lowerY is the top of the lower band, capped at topY; upperY is the bottom of the upper
        ' band, never below the bottom margin.
        Dim lowerY As Double = Math.Min(bottom + NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.CachedString700(), StringTable.GetString47())), topY)
        Dim upperY As Double = Math.Max(bottom + NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.CachedString700(), StringTable.GetString47())) + NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString336(), StringTable.GetString47())), bottom)
        Select Case kind
            Case 0, 1, 3
                ' The upper band is built only when it is taller than the top profile; with a
                ' bottom profile it starts lower by that amount so the neck profile can shape its
                ' lower edge.
                If upperY < topY - topProfile Then
                    Dim startY As Double = upperY
                    If bottomProfile > 0.0 Then startY = upperY - bottomProfile
                    Dim pocket As Path = dwg.CreateRectangle(leftX, startY, rightX, topY)
                    Dim profile As Path = Nothing

                    If topProfile > 0.0 Then
                        If profileMode = 1.0 Then
                            ' Profile width modes: 1 spans the inner width plus 0.1 overlap each
                            ' side (width 600, side 20 gives 19.9 to 580.1); 2 doubles the span
                            ' from the same left edge; 3 doubles it but shifts left by the inner
                            ' width, so it runs from -540.1 to 580.1. Any other mode value adds no
                            ' profile.
                            profile = CreateProfileShape(width - side - side + 0.2, topProfile, side - 0.1, topY - topProfile - 0.1, True)
                        ElseIf profileMode = 2.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, topProfile, side - 0.1, topY - topProfile - 0.1, True)
                        ElseIf profileMode = 3.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, topProfile, side - 0.1 - (width - side - side), topY - topProfile - 0.1, True)
                        End If

                        If profile IsNot Nothing Then
                            ' Merging replaces the pocket only when the command returns a Path;
                            ' otherwise the plain rectangle is kept.
                            Dim merged = TryCast(camApp.Run(StringTable.GetString343(), profile, pocket, True, False, True, True), Path)
                            If merged IsNot Nothing Then pocket = merged
                        End If
                    End If

                    If bottomProfile > 0.0 Then
                        Dim neckProfile As Path = Nothing
                        If profileMode = 1.0 Then
                            ' closedTop False makes the outline hang below baseY, so this profile
                            ' shapes the bottom edge of the upper band from just above startY.
                            neckProfile = CreateProfileShape(width - side - side + 0.2, bottomProfile, side - 0.1, startY + 0.1, False)
                        ElseIf profileMode = 2.0 Then
                            neckProfile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1, startY + 0.1, False)
                        ElseIf profileMode = 3.0 Then
                            neckProfile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1 - (width - side - side), startY + 0.1, False)
                        End If
                        If neckProfile IsNot Nothing Then
                            Dim merged As Path = TryCast(camApp.Run(StringTable.GetString343(), neckProfile, pocket, True, False, True, True), Path)
                            If merged IsNot Nothing Then pocket = merged
                        End If
                    End If

                    shapes.Add(pocket)
                End If

                ' The lower band must be more than 10 units tall before a pocket is built for it.
                If kind = 0 AndAlso lowerY > bottom + 10.0 Then
                    Dim pocket As Path = dwg.CreateRectangle(leftX, bottom, rightX, lowerY)
                    Dim shaped As Path = pocket

                    If bottomProfile > 0.0 Then
                        Dim profile As Path = Nothing
                        If profileMode = 1.0 Then
                            profile = CreateProfileShape(width - side - side + 0.2, bottomProfile, side - 0.1, lowerY - bottomProfile - 0.1, True)
                        ElseIf profileMode = 2.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1, lowerY - bottomProfile - 0.1, True)
                        ElseIf profileMode = 3.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1 - (width - side - side), lowerY - bottomProfile - 0.1, True)
                        End If

                        If profile IsNot Nothing Then
                            Dim merged As Path = TryCast(camApp.Run(StringTable.GetString343(), profile, pocket, True, False, True, True), Path)
                            If merged IsNot Nothing Then shaped = merged
                        End If
                    End If

                    shapes.Add(shaped)
                End If
            Case 2, 4
                ' Same lower-band pocket and profile merge as for kind 0, used here as the only
                ' shape.
                If lowerY > bottom + 10.0 Then
                    Dim pocket As Path = dwg.CreateRectangle(leftX, bottom, rightX, lowerY)
                    Dim shaped As Path = pocket

                    If bottomProfile > 0.0 Then
                        Dim profile As Path = Nothing
                        If profileMode = 1.0 Then
                            profile = CreateProfileShape(width - side - side + 0.2, bottomProfile, side - 0.1, lowerY - bottomProfile - 0.1, True)
                        ElseIf profileMode = 2.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1, lowerY - bottomProfile - 0.1, True)
                        ElseIf profileMode = 3.0 Then
                            profile = CreateProfileShape((width - side - side) * 2.0 + 0.2, bottomProfile, side - 0.1 - (width - side - side), lowerY - bottomProfile - 0.1, True)
                        End If
                        If profile IsNot Nothing Then
                            Dim merged As Path = TryCast(camApp.Run(StringTable.GetString343(), profile, pocket, True, False, True, True), Path)
                            If merged IsNot Nothing Then shaped = merged
                        End If
                    End If

                    shapes.Add(shaped)
                End If
        End Select

        ' The handle path is built once and cut from every shape; a shape whose cut returns no
        ' Path is kept unchanged, and the handle geometry is deleted afterwards.
        If mainWindow.HandleEnabled.Checked AndAlso shapes.Count > 0 Then
            Dim handlePath As Path = ToolpathBuilder.BuildToolpath(camApp, mainWindow, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), True)
            If handlePath IsNot Nothing Then
                Dim cutShapes As Paths = dwg.CreatePathCollection()
                For Each shape As Path In shapes
                    shape.Selected = True
                    Dim cut = TryCast(camApp.Run(StringTable.GetString343(), shape, handlePath, False, True, True, False), Path)
                    cutShapes.Add(If(cut, shape))
                Next

                handlePath.Delete()
                shapes = cutShapes
            End If
        End If

        If kind = 3 OrElse kind = 4 Then
            ' Worked example: usable width 400 with spacing 30 gives 400/30 = 13.33, converted to
            ' 13 lines' worth, so the spacing becomes 400/13 ≈ 30.77 and divides the width evenly.
            Dim usableWidth As Double = width - 2.0 * side - 2.0 * hatchOffset
            If hatchSpacing > 0.0 Then
                hatchSpacing = usableWidth / Math.Max(1, CInt(Math.Round(usableWidth) / hatchSpacing))
            Else
                ' A zero or negative spacing is read as a count: -3 over 400 gives 400/4 = 100,
                ' and 0 gives the whole usable width.
                hatchSpacing = Math.Abs(usableWidth / (Math.Abs(hatchSpacing) + 1.0))
            End If

            For Each shape As Path In shapes
                ' Hatching runs inside each shape offset by the hatch offset plus 0.01, at 90
                ' degrees with the adjusted spacing.
                Dim boundary = TryCast(camApp.Run(StringTable.GetString329(), shape, hatchOffset + 0.01, False, False, StringTable.CachedString703()), Path)
                If boundary IsNot Nothing Then
                    Dim hatchLines As Paths = dwg.HatchPath(boundary, CType(0, AcamHatchStyle), 90.0, hatchSpacing, 20.0)
                    ' A near-zero margin keeps every hatch line; otherwise lines are clipped to a
                    ' rectangle inset by the margin inside the chosen band.
                    If Math.Abs(hatchMargin) < 0.000001 Then
                        For Each line As Path In hatchLines
                            result.Add(line)
                        Next
                    Else
                        Dim startHatch As Double, endHatch As Double
                        If kind = 3 Then
                            startHatch = upperY + hatchMargin
                            endHatch = topY - hatchMargin
                        Else
                            startHatch = bottom + hatchMargin
                            endHatch = lowerY - hatchMargin
                        End If

                        ' When the margins leave no room, nothing from this shape is added.
                        If endHatch > startHatch Then
                            Dim clip As Path = dwg.CreateRectangle(side, startHatch, width - side, endHatch)
                            For Each line As Path In hatchLines
                                Dim clipped = TryCast(camApp.Run(StringTable.GetString343(), line, clip, False, False, True, False), Path)
                                If clipped IsNot Nothing Then result.Add(clipped)
                            Next

                            Try
                                clip.Delete()
                            Catch
                            End Try

                            ' result is shared across shapes, so this fallback to unclipped lines
                            ' applies only while nothing has been added yet.
                            If result.Count = 0 Then
                                For Each line As Path In hatchLines
                                    result.Add(line)
                                Next
                            End If
                        End If
                    End If

                    boundary.Delete()
                End If
            Next
        Else
            For Each shape As Path In shapes
                result.Add(shape)
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Draws a closed outline whose lower edge is a wave: from (rightX, baseY) three arcs pass
    ''' through baseY + 0.13·height, rise to baseY + height at the middle of the span, and come back
    ''' down to (leftX, baseY). Each outer arc is a quarter of the span wide. With closedTop the
    ''' straight edge sits 2·height above baseY; without it, it drops by 4·height to 2·height below
    ''' baseY. For example, height 10 and baseY 100 put it at 120 or at 80.
    ''' </summary>
    Private Function CreateProfileShape(ByVal span As Double, ByVal height As Double, ByVal shiftX As Double, ByVal baseY As Double, ByVal closedTop As Boolean) As Path
        Dim dwg As Drawing = camApp.ActiveDrawing
        Dim leftX = 0.0 + shiftX
        Dim rightX = span + shiftX
        Dim topY = height * 2.0
        Dim arcWidth = span / 8.0 * 2.0
        Dim arcMid = arcWidth * 0.55
        Dim arcDrop = height * 0.87
        Dim lift = 0.0
        If Not closedTop Then
            lift = height * 4.0
        End If

        Dim geometry As Geo2D = dwg.Create2DGeometry(leftX, topY + baseY - lift)
        geometry.AddLine(rightX, topY + baseY - lift)
        geometry.AddLine(rightX, 0.0 + baseY)
        geometry.AddArc2Point(rightX - arcMid, height - arcDrop + baseY, rightX - arcWidth, height / 2.0 + baseY)
        geometry.AddArc2Point(leftX + span / 2.0, height + baseY, leftX + arcWidth, height / 2.0 + baseY)
        geometry.AddArc2Point(leftX + arcMid, height - arcDrop + baseY, leftX, 0.0 + baseY)
        geometry.AddLine(leftX, topY + baseY - lift)
        Return geometry.Finish()
    End Function
End Module
End Namespace
