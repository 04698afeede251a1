' Builds a pocketing drawing in the router CAM application from the main form's settings.
' RunPocketing starts a new drawing and may first run GenerateToolpaths for the bottom-surface
' pass. It then walks the tool rows of two grids and sends each enabled row to a session, a path
' operation or a rectangle. GenerateToolpaths offsets a polygon pattern, encloses it in a
' clearance rectangle, pockets it, draws the sheet outline and may save the file. BuildInnerPaths
' and BuildPatternPaths build geometry from form margins and grid values, optionally trimmed
' against a handle toolpath, and CreateInsetPolygon shrinks each pattern polygon through
' SignedArea, OffsetEdge and IntersectLines. All methods share the module-level application,
' active drawing and form.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module PocketingModule

    ''' <summary>
    ''' Module fields are initialized once, on first use of the module, so AppState.RouterApp must
    ''' already be set before any member here is first called.
    ''' </summary>
    Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
    ''' <summary>
    ''' Re-read on every access, so after camApp.New() it returns the new drawing rather than the
    ''' one that was active when the module loaded.
    ''' </summary>
    Private ReadOnly Property activeDrawing As AlphaCAMRouter.Drawing
        Get
            Return camApp.ActiveDrawing
        End Get
    End Property
    Private ReadOnly ownerForm As MainForm = My.Forms.MainForm

    ''' <summary>
    ''' CSng narrows the Double and keeps only about seven significant digits; it is used where
    ''' values are written into MillData.
    ''' </summary>
    Private Function ToSingle(value As Double) As Single
        Return CSng(value)
    End Function


    ''' <summary>
    ''' Order matters: a fresh drawing is created, then the optional bottom-surface pass runs, then
    ''' leads are applied, then grid rows are processed, and finally the drawing is saved.
    ''' </summary>
    Public Sub RunPocketing() 'Main routine to call
        camApp.[New]()
        DrawingUpdateController.SuspendScreenUpdates(camApp)

        ' Pattern and inner geometry are built lazily on the first row that needs them and cached
        ' for the rest of this run, so several rows on the same layer reuse one set of paths.
        Dim patternPaths As AlphaCAMRouter.Paths = Nothing


        Dim innerPaths As AlphaCAMRouter.Paths = Nothing

        ' The bottom-surface pass runs only when no run is in progress and the checkbox is ticked;
        ' if AppState.IsDirty is set, the drawing is saved and the grid rows are skipped entirely.
        If AppState.IsRunning = False Then
            If ownerForm.BottomSurface.Checked = True Then
                ' AppState.Log text is passed as the file name; GenerateToolpaths calls SaveAs
                ' with it only when the dirty flag is False, which is also the case where
                ' execution continues below.
                GenerateToolpaths(NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text), NumericText.ParseNumber(ownerForm.PartLength.Text), NumericText.ParseNumber(ownerForm.PlateThickness.Text), AppState.IsDirty, AppState.Log.ToString)

                If AppState.IsDirty Then
                    ToolpathOperations.SaveDrawing(activeDrawing) 'Refresh and entitle
                    Exit Sub
                End If
            End If
        End If


        ToolpathBuilder.ApplyLeadsFromForm(camApp, ownerForm)

        Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()
        ' TeamSettingsGrid rows are handled before SizingGrid rows, each in row order, which fixes
        ' the order in which operations are added to the drawing.
        Dim grids As DataGridView() = {ownerForm.TeamSettingsGrid, ownerForm.SizingGrid}

        For Each grid As DataGridView In grids
            For rowIndex As Integer = 0 To grid.Rows.Count - 1
                Dim tool As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)

                ' ReadToolRow may return Nothing; such rows and disabled rows are skipped. Rows
                ' that ToolpathOperations.IsEnabled accepts go to the session, and all others are
                ' routed by layer name.
                If tool IsNot Nothing AndAlso tool.Enabled Then
                    If ToolpathOperations.IsEnabled(tool) Then
                        ToolpathOperations.ProcessSession(activeDrawing, session, tool)
                    Else
                        ' A layer name that matches none of the three table strings falls through
                        ' without doing anything.
                        Select Case tool.Layer.ToString()
                            Case StringTable.GetString345()
                                ' Validation runs before the cached paths are built, so a failing
                                ' row never triggers geometry creation.
                                If CamUtilities.ValidateSettings() Then
                                    If innerPaths Is Nothing Then
                                        innerPaths = BuildInnerPaths()
                                    End If
                                    ToolpathOperations.ApplyPathOperation(innerPaths, tool)
                                End If
                            Case StringTable.GetString317()
                                If CamUtilities.ValidateSettings() Then
                                    If patternPaths Is Nothing Then
                                        patternPaths = BuildPatternPaths()
                                    End If
                                    ToolpathOperations.ApplyPathOperation(patternPaths, tool)
                                End If
                            Case StringTable.GetString256()
                                ' Rectangle rows are drawn without the ValidateSettings check that
                                ' the other two layers require.
                                ToolpathOperations.DrawPocketRectangle(activeDrawing, tool)
                        End Select
                    End If
                End If
            Next
        Next

        ' Runs whether or not any row matched, so a run with no usable rows still saves the new
        ' drawing.
        ToolpathOperations.SaveDrawing(activeDrawing) 'Refresh and entitle


    End Sub

    ''' <summary>
    ''' Only the first TeamSettingsGrid row that passes the checks is used because of the Exit For
    ''' at the end of the loop body. The sheet outline and the optional save still happen when no
    ''' row qualifies.
    ''' </summary>
    Public Sub GenerateToolpaths(partWidth As Double, partLength As Double, plateThickness As Double, isDirty As Boolean, fileName As String)
        ToolpathOperations.DrawPatternCircles(camApp, activeDrawing, ownerForm)

        Dim sheetLayer As AlphaCAMRouter.Layer

        For Each row As DataGridViewRow In ownerForm.TeamSettingsGrid.Rows
            If row.IsNewRow Then Continue For
            ' A row qualifies when both boolean columns are true and its type column equals the
            ' same table string RunPocketing uses to route pattern rows.
            If Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) AndAlso
               Convert.ToBoolean(row.Cells(StringTable.GetString325()).Value) AndAlso
               Convert.ToString(row.Cells(StringTable.GetString326()).Value) = StringTable.GetString317() Then

                Dim offsetWidth As Double = Convert.ToDouble(row.Cells(StringTable.GetString327()).Value)
                Dim pocketDepth As Double = Convert.ToDouble(row.Cells(StringTable.GetString328()).Value)
                Dim feedRate As Double = ToSingle(NumericText.ParseNumber(ownerForm.BottomMillingSpeed.Text))
                ' The clearance is one unit larger than the form value; a LambdaValue of 4 gives a
                ' clearance of 5.
                Dim clearance As Double = NumericText.ParseNumber(ownerForm.LambdaValue.Text) + 1
                Dim sideMargin As Double = NumericText.ParseNumber(ownerForm.PartSide.Text)
                Dim topMargin As Double = NumericText.ParseNumber(ownerForm.PartTop.Text)
                Dim bottomMargin As Double = NumericText.ParseNumber(ownerForm.PartBottom.Text)
                Dim edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))

                Dim pocketPaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
                ' Builds a fresh pattern here instead of using the cache in RunPocketing. Each
                ' source shape is deleted after offsetting, so only the offset copies remain in
                ' the drawing.
                Dim sourcePaths As AlphaCAMRouter.Paths = BuildPatternPaths()

                If Not sourcePaths Is Nothing Then
                    camApp.Run(StringTable.GetString257())

                    For Each sourcePath As AlphaCAMRouter.Path In sourcePaths
                        ' Each shape is offset by offsetWidth + 1, so a width of 3 offsets by 4.
                        ' TryCast yields Nothing for a non-Path result; that shape then adds
                        ' nothing, but its source is still deleted.
                        Dim offsetPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString329(),
                                                               sourcePath,
                                                               offsetWidth + 1,
                                                               False,
                                                               False, StringTable.GetString347()), AlphaCAMRouter.Path)
                        If Not offsetPath Is Nothing Then
                            ' Offset shapes get ToolInOut -1, while the enclosing rectangle below
                            ' gets 1, so the rectangle and the shapes are cut from opposite sides.
                            offsetPath.ToolInOut = CType(-1, AlphaCAMRouter.AcamToolInOut)
                            offsetPath.Color = CType(12, AlphaCAMRouter.AcamColor)
                            pocketPaths.Add(offsetPath)
                        End If
                        sourcePath.Delete()
                    Next
                End If

                If pocketPaths.Count > 0 Then
                    ' The bounds start at the opposite extremes so the first path sets all four;
                    ' the check before the rectangle is created only fails if no entry
                    ' contributed.
                    Dim minX As Double = Double.MaxValue
                    Dim minY As Double = Double.MaxValue
                    Dim maxX As Double = Double.MinValue
                    Dim maxY As Double = Double.MinValue

                    For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                        If Not pocketPath Is Nothing Then
                            minX = Math.Min(minX, pocketPath.MinXL)
                            minY = Math.Min(minY, pocketPath.MinYL)
                            maxX = Math.Max(maxX, pocketPath.MaxXL)
                            maxY = Math.Max(maxY, pocketPath.MaxYL)
                        End If
                    Next

                    If minX <> Double.MaxValue AndAlso minY <> Double.MaxValue Then
                        ' Example: offsets spanning x 20 to 180 and y 30 to 270 with a clearance
                        ' of 5 give a rectangle from (15, 25) to (185, 275).
                        Dim boundary As AlphaCAMRouter.Path = activeDrawing.CreateRectangle(minX - clearance, minY - clearance, maxX + clearance, maxY + clearance)
                        boundary.ToolInOut = CType(1, AlphaCAMRouter.AcamToolInOut)
                        boundary.Color = CType(12, AlphaCAMRouter.AcamColor)
                        pocketPaths.Add(boundary)
                    End If
                Else

                    ' Fallback when no offset shapes exist: the sheet is shrunk by margin, edge
                    ' offset and offset width, then grown back by the clearance. With width 400,
                    ' side 10, edge 5, offset 3 and clearance 5, x runs from 13 to 387.
                    Dim innerBoundary As AlphaCAMRouter.Path = activeDrawing.CreateRectangle(sideMargin + edgeOffset + offsetWidth - clearance, bottomMargin + edgeOffset + offsetWidth - clearance, partWidth - sideMargin - edgeOffset - offsetWidth + clearance, partLength - topMargin - edgeOffset - offsetWidth + clearance)
                    innerBoundary.ToolInOut = CType(1, AlphaCAMRouter.AcamToolInOut)
                    innerBoundary.Color = CType(12, AlphaCAMRouter.AcamColor)
                    pocketPaths.Add(innerBoundary)

                End If

                If pocketPaths.Count > 0 Then
                    For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                        ' Every pocket path is selected so that MillData.Pocket acts on them. If
                        ' tool selection fails, the method returns before the sheet outline is
                        ' drawn or the file is saved.
                        pocketPath.Selected = True
                    Next
                    If ToolpathOperations.SelectToolFile(camApp, ownerForm.BottomMilling.Text) = False Then Exit Sub
                    Dim millData As AlphaCAMRouter.MillData = camApp.CreateMillData
                    millData.XYCorners = CType(1, AlphaCAMRouter.AcamCorners)

                    millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
                    millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
                    millData.MaterialTop = ToolpathOperations.GetMaterialTop()
                    ' Example: with a material top of 20, plate thickness 18 and pocket depth 6,
                    ' FinalDepth = 20 - (18 - 6 + 1) = 7.
                    millData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (plateThickness - pocketDepth + 1)) ' kesim toplam derinliği
                    millData.CutFeed = ToSingle(feedRate)
                    millData.Pocket()
                    camApp.Run(StringTable.GetString257())

                End If
                ' Leaves the loop after the first qualifying row, even when that row produced no
                ' pocket.
                Exit For
            End If
        Next row
        'parça dış çerçeve
        sheetLayer = activeDrawing.CreateLayer(StringTable.GetString331())
        ' The outline is drawn on its own layer, and the layer is reset afterwards so that later
        ' geometry is not placed on it.
        activeDrawing.SetLayer(sheetLayer)
        activeDrawing.CreateRectangle(0, 0, partWidth, partLength).Color = CType(12, AlphaCAMRouter.AcamColor) 'my sheet
        activeDrawing.SetLayer(Nothing)
        If isDirty = False Then
            ' The file is saved under AppState.DataFolder using the normalized name plus a table
            ' suffix.
            activeDrawing.SaveAs(IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
            camApp.Run(StringTable.GetString333())
        End If


    End Sub

    ''' <summary>
    ''' Returns a single rectangle inset from the sheet by the form margins. For example, 400 by 600
    ''' with side 10, bottom 15 and top 20 gives (10, 15) to (390, 580). When the handle option is
    ''' on, the rectangle is trimmed against a handle toolpath.
    ''' </summary>
    Private Function BuildInnerPaths() As AlphaCAMRouter.Paths
        Dim partWidth As Double = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partLength As Double = NumericText.ParseNumber(ownerForm.PartLength.Text)
        Dim sideMargin As Double = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim topMargin As Double = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim bottomMargin As Double = NumericText.ParseNumber(ownerForm.PartBottom.Text)

        Dim edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))

        Dim innerPaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
        Dim innerRectangle As AlphaCAMRouter.Path = activeDrawing.CreateRectangle(sideMargin, bottomMargin, partWidth - sideMargin, partLength - topMargin)
        innerPaths.Add(innerRectangle)

        If ownerForm.HandleEnabled.Checked = True Then

            Dim trimmedPaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection
            ' Unlike BuildPatternPaths, the handle size here does not add edgeOffset.
            Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, ownerForm, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())),
                                           True)

            If Not handlePath Is Nothing Then
                For Each innerPath As AlphaCAMRouter.Path In innerPaths
                    Dim trimmedPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(),
                                                           innerPath,
                                                           handlePath,
                                                           False,
                                                           True,
                                                           True,
                                                           False), AlphaCAMRouter.Path
                                                           )
                    ' When the trim command does not return a Path, the untrimmed rectangle is
                    ' kept, so the collection always has one entry per input path.
                    trimmedPaths.Add(If(trimmedPath, innerPath))
                Next
                ' The temporary handle path is deleted after trimming; if BuildToolpath returns
                ' Nothing, the untrimmed collection is returned instead.
                handlePath.Delete()
                Return trimmedPaths
            End If
        End If
        Return innerPaths

    End Function

    ''' <summary>
    ''' Lays out a pattern of triangles and diamonds inside the sheet area shrunk by margins plus
    ''' edgeOffset. Negative counts and gap values from the grid are clamped to zero.
    ''' </summary>
    Private Function BuildPatternPaths() As AlphaCAMRouter.Paths
        Dim partWidth As Double = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partLength As Double = NumericText.ParseNumber(ownerForm.PartLength.Text)
        Dim sideMargin As Double = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim topMargin As Double = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim bottomMargin As Double = NumericText.ParseNumber(ownerForm.PartBottom.Text)
        Dim edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
        Dim gapWidth As Double = Math.Max(0.0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString348(), StringTable.GetString47())))
        Dim columns As Integer = Math.Max(0, CInt(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString349(), StringTable.GetString350()))))
        Dim rows As Integer = Math.Max(0, CInt(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString351(), StringTable.GetString352()))))

        Dim minX As Double = sideMargin + edgeOffset
        Dim maxX As Double = partWidth - sideMargin - edgeOffset
        Dim minY As Double = bottomMargin + edgeOffset
        Dim maxY As Double = partLength - topMargin - edgeOffset

        Dim emptyPaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
        ' A degenerate area returns an empty collection rather than Nothing, which leads
        ' GenerateToolpaths to its fallback rectangle.
        If maxX <= minX OrElse maxY <= minY Then
            Return emptyPaths
        End If

        ' Columns are divided into columns + 1 cells because the half-shapes on the left and right
        ' edges take one cell between them. Example: width 300 with 2 columns gives cellWidth 100;
        ' height 240 with 3 rows gives cellHeight 80.
        Dim cellWidth As Double = If(columns > 0, (maxX - minX) / (columns + 1), maxX - minX)
        Dim cellHeight As Double = If(rows > 0, (maxY - minY) / rows, maxY - minY)
        If cellWidth <= 0 OrElse cellHeight <= 0 Then
            Return emptyPaths
        End If

        ' The inset is half the gap, capped at 22% of the smaller cell side. With a gap of 10 and
        ' cells of 100 by 80, min(5, 17.6) gives 5.
        Dim inset As Double = Math.Max(0.0, Math.Min(gapWidth / 2, Math.Min(cellWidth, cellHeight) * 0.22))
        Dim halfWidth As Double = cellWidth / 2
        Dim halfHeight As Double = cellHeight / 2
        If halfWidth <= 0 OrElse halfHeight <= 0 Then
            Return emptyPaths
        End If

        Dim shapes As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
        ' With both counts zero, four triangles are drawn, one pointing inward from the middle of
        ' each side of the area.
        If columns = 0 AndAlso rows = 0 Then
            Dim midY As Double = (minY + maxY) / 2
            Dim midX As Double = (minX + maxX) / 2
            shapes.Add(CreateInsetPolygon({Tuple.Create(minX, maxY), Tuple.Create(minX + halfWidth, midY), Tuple.Create(minX, minY)}, inset))
            shapes.Add(CreateInsetPolygon({Tuple.Create(maxX, maxY), Tuple.Create(maxX - halfWidth, midY), Tuple.Create(maxX, minY)}, inset))
            shapes.Add(CreateInsetPolygon({Tuple.Create(midX - halfWidth, maxY), Tuple.Create(midX + halfWidth, maxY), Tuple.Create(midX, maxY - halfHeight)}, inset))
            shapes.Add(CreateInsetPolygon({Tuple.Create(midX - halfWidth, minY), Tuple.Create(midX, minY + halfHeight), Tuple.Create(midX + halfWidth, minY)}, inset))
        Else
            ' Each row gets one diamond per column at x = minX + (c + 1) * cellWidth, plus
            ' half-triangles on the left and right edges. With minX 15, cellWidth 100 and 2
            ' columns, the centers are 115 and 215.
            For row As Integer = 0 To rows - 1
                Dim centerY As Double = maxY - (row + 0.5) * cellHeight
                Dim upperY As Double = centerY + cellHeight / 2
                Dim lowerY As Double = centerY - cellHeight / 2
                For column As Integer = 0 To columns - 1
                    Dim centerX As Double = minX + (column + 1) * cellWidth
                    shapes.Add(CreateInsetPolygon({Tuple.Create(centerX, upperY), Tuple.Create(centerX + halfWidth, centerY), Tuple.Create(centerX, lowerY), Tuple.Create(centerX - halfWidth, centerY)}, inset))
                Next
                shapes.Add(CreateInsetPolygon({Tuple.Create(minX, upperY), Tuple.Create(minX + halfWidth, centerY), Tuple.Create(minX, lowerY)}, inset))
                shapes.Add(CreateInsetPolygon({Tuple.Create(maxX, upperY), Tuple.Create(maxX - halfWidth, centerY), Tuple.Create(maxX, lowerY)}, inset))
            Next

            ' Staggered diamonds sit on the boundaries between rows, shifted half a cell sideways
            ' (x 65, 165, 265 in the example), with columns + 1 per boundary.
            For row As Integer = 1 To rows - 1
                Dim centerY As Double = maxY - row * cellHeight
                Dim upperY As Double = centerY + cellHeight / 2
                Dim lowerY As Double = centerY - cellHeight / 2
                For column As Integer = 0 To columns
                    Dim centerX As Double = minX + (column + 0.5) * cellWidth
                    shapes.Add(CreateInsetPolygon({Tuple.Create(centerX, upperY), Tuple.Create(centerX + halfWidth, centerY), Tuple.Create(centerX, lowerY), Tuple.Create(centerX - halfWidth, centerY)}, inset))
                Next
            Next

            ' Top and bottom edges get columns + 1 inward triangles each. With 3 rows and 2
            ' columns, the total is 12 + 6 + 6 = 24 shapes.
            For column As Integer = 0 To columns
                Dim centerX As Double = minX + (column + 0.5) * cellWidth
                shapes.Add(CreateInsetPolygon({Tuple.Create(centerX - halfWidth, maxY), Tuple.Create(centerX + halfWidth, maxY), Tuple.Create(centerX, maxY - halfHeight)}, inset))
                shapes.Add(CreateInsetPolygon({Tuple.Create(centerX - halfWidth, minY), Tuple.Create(centerX, minY + halfHeight), Tuple.Create(centerX + halfWidth, minY)}, inset))
            Next
        End If

        If ownerForm.HandleEnabled.Checked AndAlso shapes.Count > 0 Then
            Dim trimmedShapes As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
            ' The handle size here includes edgeOffset, and a shape keeps its untrimmed form when
            ' the trim command does not return a Path.
            Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, ownerForm, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())) + edgeOffset, True)
            If Not handlePath Is Nothing Then
                For Each shape As AlphaCAMRouter.Path In shapes
                    Dim trimmedShape As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(),
                                                           shape,
                                                           handlePath,
                                                           False,
                                                           True,
                                                           True,
                                                           False), AlphaCAMRouter.Path)
                    trimmedShapes.Add(If(trimmedShape, shape))
                Next
                handlePath.Delete()
                Return trimmedShapes
            End If
        End If
        Return shapes

    End Function

    ''' <summary>
    ''' Each vertex moves to the intersection of its two neighbouring edges, each shifted inward by
    ''' the inset. Example: the counterclockwise triangle (0,0), (10,0), (0,10) with inset 1 moves
    ''' (0,0) to (1,1).
    ''' </summary>
    Private Function CreateInsetPolygon(points As Tuple(Of Double, Double)(), inset As Double) As AlphaCAMRouter.Path
        If inset <= 0 Then
            Return CreatePolygon(points)
        End If

        Dim pointCount As Integer = points.Length
        ' The sign of the area gives the winding direction, so OffsetEdge can pick the inward
        ' normal for both clockwise and counterclockwise input.
        Dim area As Double = SignedArea(points)
        Dim insetPoints(pointCount - 1) As Tuple(Of Double, Double)

        For index As Integer = 0 To pointCount - 1
            Dim previousIndex As Integer = If(index = 0, pointCount - 1, index - 1)
            Dim nextIndex As Integer = If(index = pointCount - 1, 0, index + 1)
            Dim previousPoint As Tuple(Of Double, Double) = points(previousIndex)
            Dim currentPoint As Tuple(Of Double, Double) = points(index)
            Dim nextPoint As Tuple(Of Double, Double) = points(nextIndex)
            Dim incomingEdge As Tuple(Of Tuple(Of Double, Double), Tuple(Of Double, Double)) = OffsetEdge(previousPoint, currentPoint, area, inset)
            Dim outgoingEdge As Tuple(Of Tuple(Of Double, Double), Tuple(Of Double, Double)) = OffsetEdge(currentPoint, nextPoint, area, inset)
            insetPoints(index) = IntersectLines(incomingEdge.Item1, incomingEdge.Item2, outgoingEdge.Item1, outgoingEdge.Item2, currentPoint)
        Next

        Return CreatePolygon(insetPoints)
    End Function

    ''' <summary>
    ''' Shoelace formula: positive for counterclockwise vertices and negative for clockwise ones.
    ''' The triangle above gives 50, and collinear points give 0.
    ''' </summary>
    Private Function SignedArea(points As Tuple(Of Double, Double)()) As Double
        Dim area As Double = 0
        For index As Integer = 0 To points.Length - 1
            Dim nextIndex As Integer = If(index = points.Length - 1, 0, index + 1)
            area += points(index).Item1 * points(nextIndex).Item2 - points(nextIndex).Item1 * points(index).Item2
        Next
        Return area / 2
    End Function

    Private Function OffsetEdge(startPoint As Tuple(Of Double, Double), endPoint As Tuple(Of Double, Double), area As Double, distance As Double) As Tuple(Of Tuple(Of Double, Double), Tuple(Of Double, Double))
        Dim dx As Double = endPoint.Item1 - startPoint.Item1
        Dim dy As Double = endPoint.Item2 - startPoint.Item2
        Dim length As Double = Math.Sqrt(dx * dx + dy * dy)
        ' Edges shorter than 0.001 are returned unshifted to avoid dividing by a near-zero length.
        If length <= 0.001 Then
            Return Tuple.Create(startPoint, endPoint)
        End If

        Dim normalX As Double
        Dim normalY As Double
        ' For positive area the left-hand normal (-dy, dx) points inward; otherwise the right-hand
        ' normal is used. Zero area takes the right-hand branch.
        If area > 0 Then
            normalX = -dy / length
            normalY = dx / length
        Else
            normalX = dy / length
            normalY = -dx / length
        End If

        Return Tuple.Create(Tuple.Create(startPoint.Item1 + normalX * distance, startPoint.Item2 + normalY * distance), Tuple.Create(endPoint.Item1 + normalX * distance, endPoint.Item2 + normalY * distance))
    End Function

    ''' <summary>
    ''' Intersects the infinite line through p1 and p2 with the line through p3 and p4 using
    ''' determinants. The lines x = 1 and y = 1 meet at (1, 1).
    ''' </summary>
    Private Function IntersectLines(p1 As Tuple(Of Double, Double), p2 As Tuple(Of Double, Double), p3 As Tuple(Of Double, Double), p4 As Tuple(Of Double, Double), fallback As Tuple(Of Double, Double)) As Tuple(Of Double, Double)
        Dim x1 As Double = p1.Item1
        Dim y1 As Double = p1.Item2
        Dim x2 As Double = p2.Item1
        Dim y2 As Double = p2.Item2
        Dim x3 As Double = p3.Item1
        Dim y3 As Double = p3.Item2
        Dim x4 As Double = p4.Item1
        Dim y4 As Double = p4.Item2

        Dim denominator As Double = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)
        ' Near-parallel edges return the fallback, which is the original vertex, so that vertex is
        ' left uninset.
        If Math.Abs(denominator) < 0.000001 Then
            Return fallback
        End If

        Dim x As Double = ((x1 * y2 - y1 * x2) * (x3 - x4) - (x1 - x2) * (x3 * y4 - y3 * x4)) / denominator
        Dim y As Double = ((x1 * y2 - y1 * x2) * (y3 - y4) - (y1 - y2) * (x3 * y4 - y3 * x4)) / denominator
        Return Tuple.Create(x, y)
    End Function

    ''' <summary>
    ''' Expects at least one point, since it reads points(0); every caller here passes three or
    ''' four. The final line back to the first point closes the shape before Finish.
    ''' </summary>
    Private Function CreatePolygon(points As Tuple(Of Double, Double)()) As AlphaCAMRouter.Path
        Dim geometry As AlphaCAMRouter.Geo2D = activeDrawing.Create2DGeometry(points(0).Item1, points(0).Item2)
        For index As Integer = 1 To points.Length - 1
            geometry.AddLine(points(index).Item1, points(index).Item2)
        Next
        geometry.AddLine(points(0).Item1, points(0).Item2)
        Return geometry.Finish()
    End Function
End Module
End Namespace
