' Builds a fresh CAM drawing from the part dimensions and tool grids on the main form, then saves
' it. GenerateAllToolpaths either produces a bottom pocket and print-area layer through
' GeneratePocketLayer and stops, or walks every enabled tool row and applies it. A tool is applied
' through a session, or as a path operation on a generated frame outline, or as a pocket
' rectangle. The two frame builders read the same form fields and grid lookups to place a closed
' outline inside the part margins. DrawingUpdateController switches the active drawing's screen
' refresh, selection display and project bar off and back on, each step guarded on its own.
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module ToolpathBuilder2
    ''' <summary>
    ''' Captured once, when the module first initializes. Later calls reuse this same application
    ''' object even though camApp.New replaces its active drawing.
    ''' </summary>
    Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
    ''' <summary>
    ''' This is read from camApp on each use, so it follows camApp.New in GenerateAllToolpaths.
    ''' </summary>
    Private ReadOnly Property camDrawing As AlphaCAMRouter.Drawing
        Get
            Return camApp.ActiveDrawing
        End Get
    End Property
    ''' <summary>
    ''' All dimensions, checkboxes and grids are read from this single form instance, so every
    ''' builder sees the current UI values.
    ''' </summary>
    Private ReadOnly ownerForm As MainForm = My.Forms.MainForm

    ''' <summary>
    ''' Narrows a value to single precision. The result keeps that rounding even when it is stored
    ''' back into a Double, as the feed value is.
    ''' </summary>
    Private Function ToSingle(value As Double) As Single
        Return CSng(value)
    End Function

    ''' <summary>
    ''' Secili dizaynlari cizer.
    ''' </summary>
    Public Sub GenerateAllToolpaths()
        ' Starting a new drawing first means every later camDrawing read returns this empty
        ' drawing rather than a previous one.
        camApp.[New]()
        DrawingUpdateController.SuspendScreenUpdates(camApp)

        ' Built lazily, on the first tool row that needs them, and then shared by every later row
        ' of the same layer. The frame geometry is therefore created at most once per run.
        Dim slottedPaths As AlphaCAMRouter.Paths = Nothing
        Dim notchedPaths As AlphaCAMRouter.Paths = Nothing

        ' The bottom-surface branch runs only when no other run is in progress. AppState.IsDirty
        ' serves as the skipSave flag, and the log text serves as the file name.
        If Not AppState.IsRunning AndAlso ownerForm.BottomSurface.Checked Then
            GeneratePocketLayer(NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text), NumericText.ParseNumber(ownerForm.PartLength.Text), NumericText.ParseNumber(ownerForm.PlateThickness.Text), AppState.IsDirty, AppState.Log.ToString())
            ' When IsDirty is set, GeneratePocketLayer skipped its own save, so the drawing is
            ' saved here and the grid tools are never applied.
            If AppState.IsDirty Then
                ToolpathOperations.SaveDrawing(camDrawing)
                Exit Sub
            End If
        End If

        ' Leads must be set before any tool is processed, because the session and path operations
        ' below use the application's current settings.
        ToolpathBuilder.ApplyLeadsFromForm(camApp, ownerForm)

        Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()
        ' TeamSettingsGrid rows are all handled before SizingGrid rows, so tools are applied in
        ' grid order, then row order.
        For Each grid As DataGridView In New DataGridView() {ownerForm.TeamSettingsGrid, ownerForm.SizingGrid}
            For rowIndex As Integer = 0 To grid.Rows.Count - 1
                Dim tool As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)
                If tool IsNot Nothing AndAlso tool.Enabled Then
                    ' Tools accepted by ToolpathOperations.IsEnabled go through the shared
                    ' session. Only the rest are dispatched by their layer name.
                    If ToolpathOperations.IsEnabled(tool) Then
                        ToolpathOperations.ProcessSession(camDrawing, session, tool)
                    Else
                        ' Dispatch compares the tool's layer text with three StringTable entries.
                        ' A layer that matches none of them is silently skipped.
                        Select Case tool.Layer().ToString()
                            Case StringTable.GetString353()
                                If CamUtilities.ValidateSettings() Then
                                    ' If CamUtilities.ValidateSettings fails, the frame is not
                                    ' built and this tool is skipped. A later row on the same
                                    ' layer may still build it.
                                    If slottedPaths Is Nothing Then slottedPaths = GetSlottedFramePaths()
                                    ToolpathOperations.ApplyPathOperation(slottedPaths, tool)
                                End If
                            Case StringTable.GetString354()
                                If CamUtilities.ValidateSettings() Then
                                    If notchedPaths Is Nothing Then notchedPaths = GetNotchedFramePaths()
                                    ToolpathOperations.ApplyPathOperation(notchedPaths, tool)
                                End If
                            ' Pocket-rectangle tools need no frame; they draw directly into the
                            ' active drawing.
                            Case StringTable.GetString256()
                                ToolpathOperations.DrawPocketRectangle(camDrawing, tool)
                        End Select
                    End If
                End If
            Next rowIndex

        Next grid

        ' Saved once, after all grids are processed. This is the only save on the path that does
        ' not exit early.
        ToolpathOperations.SaveDrawing(camDrawing)
    End Sub

    ''' <param name="areaWidth">Print alanı</param>
    Public Sub GeneratePocketLayer(areaWidth As Double, areaHeight As Double, thickness As Double, skipSave As Boolean, fileName As String)
        ' Pattern circles are drawn before the pocket, whether or not any grid row qualifies.
        ToolpathOperations.DrawPatternCircles(camApp, camDrawing, ownerForm)

        For Each row As DataGridViewRow In ownerForm.TeamSettingsGrid.Rows
            ' A row qualifies only when it is not the new-row placeholder, both boolean cells are
            ' true, and its layer cell equals the slotted-frame layer name.
            If row.IsNewRow _
                OrElse Not Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) _
                    OrElse Not Convert.ToBoolean(row.Cells(StringTable.GetString325()).Value) _
                OrElse Convert.ToString(row.Cells(StringTable.GetString326()).Value) <> StringTable.GetString353() Then Continue For

            Dim moveDepth As Double = Convert.ToDouble(row.Cells(StringTable.GetString327()).Value)
            Dim cutDepth As Double = Convert.ToDouble(row.Cells(StringTable.GetString328()).Value)
            Dim feed As Double = ToSingle(NumericText.ParseNumber(ownerForm.BottomMillingSpeed.Text))
            ' Adds 1 to the form value. For example, LambdaValue 3 gives a margin of 4 around the
            ' pocket bounding box.
            Dim margin As Double = NumericText.ParseNumber(ownerForm.LambdaValue.Text) + 1

            ' A fresh slotted frame is built here, independent of the lazily cached one in
            ' GenerateAllToolpaths.
            Dim sourcePaths As AlphaCAMRouter.Paths = GetSlottedFramePaths()
            Dim pocketPaths As AlphaCAMRouter.Paths = camDrawing.CreatePathCollection
            If sourcePaths IsNot Nothing AndAlso sourcePaths.Count > 0 Then
                camApp.Run(StringTable.GetString257())

                For Each sourcePath As AlphaCAMRouter.Path In sourcePaths
                    If sourcePath Is Nothing Then Continue For
                    ' Each frame path is passed to the command with moveDepth + 1. Only a result
                    ' that casts to a Path is kept.
                    Dim movedPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString329(), sourcePath, moveDepth + 1, False, False, StringTable.GetString355()), AlphaCAMRouter.Path)
                    If movedPath IsNot Nothing Then
                        ' Marked with tool side -1 and color 12. The surrounding box below gets
                        ' side 1, so the pocket is cut between the box and these paths.
                        movedPath.ToolInOut = CType(-1, AlphaCAMRouter.AcamToolInOut)
                        movedPath.Color = CType(12, AlphaCAMRouter.AcamColor)
                        pocketPaths.Add(movedPath)
                    End If
                    ' The source path is removed whether or not a moved copy was produced, and any
                    ' deletion error is ignored.
                    Try
                        sourcePath.Delete()
                    Catch
                    End Try
                Next sourcePath
            End If

            ' With no usable paths nothing is pocketed. Exit For still falls through to drawing
            ' the print layer and the optional save.
            If pocketPaths.Count <= 0 Then Exit For

            ' Sekillerin min-max-dortgeni bulunur
            Dim minX As Double = Double.MaxValue
            ' Seeded with extreme values so the first path's extents replace them.
            Dim minY As Double = Double.MaxValue
            Dim maxX As Double = Double.MinValue
            Dim maxY As Double = Double.MinValue
            For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                If pocketPath Is Nothing Then Continue For
                minX = Math.Min(minX, pocketPath.MinXL)
                minY = Math.Min(minY, pocketPath.MinYL)
                maxX = Math.Max(maxX, pocketPath.MaxXL)
                maxY = Math.Max(maxY, pocketPath.MaxYL)
            Next pocketPath

            ' minX still holding MaxValue means every entry was Nothing. A single check covers
            ' both axes, since they are updated together.
            If minX <> Double.MaxValue AndAlso minY <> Double.MaxValue Then
                ' Example: paths spanning x 20 to 280 and y 20 to 480 with margin 4 give a
                ' rectangle from (16,16) to (284,484).
                Dim boxPath As AlphaCAMRouter.Path = camDrawing.CreateRectangle(minX - margin, minY - margin, maxX + margin, maxY + margin)
                boxPath.ToolInOut = CType(1, AlphaCAMRouter.AcamToolInOut)
                boxPath.Color = CType(12, AlphaCAMRouter.AcamColor)

                pocketPaths.Add(boxPath)
            End If

            ' Selection marks exactly these paths as the input of the Pocket call below.
            For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                pocketPath.Selected = True
            Next pocketPath

            ' If the tool file cannot be selected, the sub returns at once. The print-area layer
            ' and the save are then skipped too.
            If Not ToolpathOperations.SelectToolFile(camApp, ownerForm.BottomMilling.Text) Then Return

            Dim millData As AlphaCAMRouter.MillData = camApp.CreateMillData()
            millData.XYCorners = CType(1, AlphaCAMRouter.AcamCorners)
            millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
            millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
            millData.MaterialTop = ToolpathOperations.GetMaterialTop()
            ' Cuts down to thickness minus cutDepth, plus 1, below the material top. Example: top
            ' 18, thickness 18 and cutDepth 5 give a final depth of 18 - 14 = 4.
            millData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (thickness - cutDepth + 1))
            millData.CutFeed = ToSingle(feed)
            millData.Pocket()

            camApp.Run(StringTable.GetString257())

            ' Only the first qualifying row is pocketed; any later matching rows are ignored.
            Exit For
        Next row

        ' The print-area rectangle goes on its own layer, spanning the origin to areaWidth by
        ' areaHeight.
        Dim printLayer As AlphaCAMRouter.Layer = camDrawing.CreateLayer(StringTable.GetString331())
        camDrawing.SetLayer(printLayer)

        camDrawing.CreateRectangle(0, 0, areaWidth, areaHeight).Color = CType(12, AlphaCAMRouter.AcamColor)

        ' Resets the current layer so that later geometry does not land on the print layer.
        camDrawing.SetLayer(Nothing)

        ' The file name is normalized before use and saved into AppState.DataFolder with the
        ' suffix from StringTable.
        If Not skipSave Then
            camDrawing.SaveAs(IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
            camApp.Run(StringTable.GetString333())
        End If
    End Sub

    Private Function GetNotchedFramePaths() As AlphaCAMRouter.Paths
        Return BuildNotchedFrame()
    End Function

    ''' <summary>
    ''' Builds a closed outline inset from the part edges by the gap, plate thickness and edge
    ''' offset. A stepped notch is cut into each corner. It is returned in a collection, which is
    ''' empty when the inset leaves no area.
    ''' </summary>
    Private Function BuildNotchedFrame() As AlphaCAMRouter.Paths
        Dim partWidth As Double = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partLength As Double = NumericText.ParseNumber(ownerForm.PartLength.Text)
        Dim sideGap As Double = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim topGap As Double = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim bottomGap As Double = NumericText.ParseNumber(ownerForm.PartBottom.Text)

        Dim plateThickness As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
        ' Negative grid values are clamped to 0, so neither the edge offset nor the notch can grow
        ' the outline outward.
        Dim edgeOffset As Double = Math.Max(0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString356(), StringTable.GetString357())))
        Dim notch As Double = Math.Max(0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString358(), StringTable.GetString359())))

        ' Example: width 300, side gap 10, plate thickness 5 and edge offset 2 give left 17 and
        ' right 283.
        Dim left As Double = sideGap + plateThickness + edgeOffset

        Dim right As Double = partWidth - sideGap - plateThickness - edgeOffset
        Dim bottom As Double = bottomGap + plateThickness + edgeOffset
        Dim top As Double = partLength - topGap - plateThickness - edgeOffset

        Dim result As AlphaCAMRouter.Paths = camDrawing.CreatePathCollection
        ' An empty collection is returned when the insets meet or cross. Callers then have no
        ' paths to operate on.
        If right <= left OrElse top <= bottom Then Return result

        ' Starts at the bottom of the left edge, just above the bottom-left notch. The lines then
        ' run clockwise and close at the same point.
        Dim geometry As AlphaCAMRouter.Geo2D = camDrawing.Create2DGeometry(left, bottom + notch)

        ' Sol kenar ve sol üst köşe
        geometry.AddLine(left, top - notch)
        ' Each corner steps in by notch / 2 twice. With notch 10 at top 400, the corner passes
        ' through y 390 and 395 to reach (left + 10, 400).
        geometry.AddLine(left + notch / 2, top - notch)
        geometry.AddLine(left + notch / 2, top - notch / 2)
        geometry.AddLine(left + notch, top - notch / 2)
        geometry.AddLine(left + notch, top)

        ' Üst kenar ve sağ üst köşe
        geometry.AddLine(right - notch, top)
        geometry.AddLine(right - notch, top - notch / 2)
        geometry.AddLine(right - notch / 2, top - notch / 2)
        geometry.AddLine(right - notch / 2, top - notch)
        geometry.AddLine(right, top - notch)

        ' Sağ kenar ve sağ alt köşe
        geometry.AddLine(right, bottom + notch)
        geometry.AddLine(right - notch / 2, bottom + notch)
        geometry.AddLine(right - notch / 2, bottom + notch / 2)
        geometry.AddLine(right - notch, bottom + notch / 2)
        geometry.AddLine(right - notch, bottom)

        ' Alt kenar ve sol alt köşe
        geometry.AddLine(left + notch, bottom)
        geometry.AddLine(left + notch, bottom + notch / 2)
        geometry.AddLine(left + notch / 2, bottom + notch / 2)
        geometry.AddLine(left + notch / 2, bottom + notch)
        geometry.AddLine(left, bottom + notch)

        ' The finished path is the frame. The fillet and handle intersection below may change or
        ' replace it.
        Dim framePath As AlphaCAMRouter.Path = geometry.Finish()

        ' filet veya fillet uygula
        ApplyFillet(framePath, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString280(), StringTable.GetString47())))

        ' The notched frame adds the edge offset to the box offset, so the handle toolpath tracks
        ' the smaller outline. The slotted frame does not add it.
        Dim boxOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))
        boxOffset += edgeOffset

        ' When a handle toolpath is built, the frame is replaced by the command's combined result.
        ' The temporary handle path is always deleted, and the original frame is kept if the
        ' command returns no Path.
        If ownerForm.HandleEnabled.Checked Then
            Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, ownerForm, boxOffset, True)
            If handlePath IsNot Nothing Then
                Dim intersected As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(), framePath, handlePath, False, True, True, True), AlphaCAMRouter.Path)
                handlePath.Delete()
                If intersected IsNot Nothing Then framePath = intersected
            End If
        End If

        result.Add(framePath)

        Return result
    End Function

    Private Function GetSlottedFramePaths() As AlphaCAMRouter.Paths
        Return BuildSlottedFrame()
    End Function

    ''' <summary>
    ''' Builds the frame inset by the gap and plate thickness only. Slots sit near each corner along
    ''' every edge, and optional square magnet pockets sit at the four corners.
    ''' </summary>
    Private Function BuildSlottedFrame() As AlphaCAMRouter.Paths
        Dim partWidth As Double = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partLength As Double = NumericText.ParseNumber(ownerForm.PartLength.Text)
        Dim sideGap As Double = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim topGap As Double = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim bottomGap As Double = NumericText.ParseNumber(ownerForm.PartBottom.Text)

        Dim plateThickness As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
        ' Slot width and slot length are clamped at 0. A zero slot length makes each slot collapse
        ' onto its corner step.
        Dim slot As Double = Math.Max(0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString358(), StringTable.GetString359())))
        Dim slotLength As Double = Math.Max(0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString360(), StringTable.GetString361())))
        ' The bottom edge uses halfSlot while the other edges write slot / 2. Both give the same
        ' slot depth.
        Dim halfSlot As Double = slot / 2

        Dim magnetSize As Double = Math.Max(0, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString362(), StringTable.GetString363())))

        ' No edge offset is used here, so this outline is larger than the notched one by that
        ' offset on every side.
        Dim left As Double = sideGap + plateThickness
        Dim right As Double = partWidth - sideGap - plateThickness
        Dim bottom As Double = bottomGap + plateThickness
        Dim top As Double = partLength - topGap - plateThickness

        Dim result As AlphaCAMRouter.Paths = camDrawing.CreatePathCollection
        If right <= left OrElse top <= bottom Then Return result

        ' Starts at the bottom-left corner and runs clockwise, ending back at the same corner.
        Dim geometry As AlphaCAMRouter.Geo2D = camDrawing.Create2DGeometry(left, bottom)

        ' Sol alt
        geometry.AddLine(left, bottom + slot)
        ' Each slot is cut slot / 2 deep and slotLength long, starting slot away from the corner.
        ' Example: bottom 15, slot 10 and length 40 give a left-side slot from y 25 to 65, 5 deep.
        geometry.AddLine(left + slot / 2, bottom + slot)
        geometry.AddLine(left + slot / 2, bottom + slot + slotLength)
        geometry.AddLine(left, bottom + slot + slotLength)

        ' Sol üst
        geometry.AddLine(left, top - slot - slotLength)
        geometry.AddLine(left + slot / 2, top - slot - slotLength)
        geometry.AddLine(left + slot / 2, top - slot)
        geometry.AddLine(left, top - slot)
        geometry.AddLine(left, top)

        ' Üst sol
        geometry.AddLine(left + slot, top)
        geometry.AddLine(left + slot, top - slot / 2)
        geometry.AddLine(left + slot + slotLength, top - slot / 2)
        geometry.AddLine(left + slot + slotLength, top)

        ' Üst sağ
        geometry.AddLine(right - slot - slotLength, top)
        geometry.AddLine(right - slot - slotLength, top - slot / 2)
        geometry.AddLine(right - slot, top - slot / 2)
        geometry.AddLine(right - slot, top)

        ' Sağ üst
        geometry.AddLine(right, top)
        geometry.AddLine(right, top - slot)
        geometry.AddLine(right - slot / 2, top - slot)
        geometry.AddLine(right - slot / 2, top - slot - slotLength)
        geometry.AddLine(right, top - slot - slotLength)

        ' Sağ alt
        geometry.AddLine(right, bottom + slot + slotLength)
        geometry.AddLine(right - slot / 2, bottom + slot + slotLength)
        geometry.AddLine(right - slot / 2, bottom + slot)
        geometry.AddLine(right, bottom + slot)
        geometry.AddLine(right, bottom)

        ' Alt sağ
        geometry.AddLine(right - slot, bottom)
        ' Bottom slots mirror the top ones: slot / 2 deep, spanning from slot to slot + slotLength
        ' in from each corner.
        geometry.AddLine(right - slot, bottom + halfSlot)
        geometry.AddLine(right - slot - slotLength, bottom + halfSlot)
        geometry.AddLine(right - slot - slotLength, bottom)

        ' Alt sol
        geometry.AddLine(left + slot + slotLength, bottom)
        geometry.AddLine(left + slot + slotLength, bottom + halfSlot)
        geometry.AddLine(left + slot, bottom + halfSlot)
        geometry.AddLine(left + slot, bottom)
        geometry.AddLine(left, bottom)

        Dim framePath As AlphaCAMRouter.Path = geometry.Finish()

        ' filet veya fillet uygula
        ApplyFillet(framePath, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString280(), StringTable.GetString47())))

        ' Unlike the notched frame, the handle offset is used exactly as read from the grid.
        Dim boxOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))

        If ownerForm.HandleEnabled.Checked Then
            Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, ownerForm, boxOffset, True)
            If handlePath IsNot Nothing Then
                Dim intersected As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(), framePath, handlePath, False, True, True, True), AlphaCAMRouter.Path)
                handlePath.Delete()
                If intersected IsNot Nothing Then framePath = intersected
            End If
        End If

        result.Add(framePath)

        ' Magnet pockets are added only above a 0.01 threshold, as separate paths after the frame
        ' in the result.
        If magnetSize > 0.01 Then
            Dim size As Double = magnetSize
            ' Centers the square magnet within the slot width at each corner. Example: slot 10 and
            ' size 6 give inset 2, a square from left + 2 to left + 8. A magnet wider than the
            ' slot gives inset 0.
            Dim inset As Double = Math.Max(0, (slot - size) / 2)
            ' Magnet yuvasi Sol alt
            result.Add(camDrawing.CreateRectangle(left + inset, bottom + inset, left + inset + size, bottom + inset + size))
            ' Magnet yuvasi Sag alt
            result.Add(camDrawing.CreateRectangle(right - inset - size, bottom + inset, right - inset, bottom + inset + size))
            ' Magnet yuvasi Sag ust
            result.Add(camDrawing.CreateRectangle(right - inset - size, top - inset - size, right - inset, top - inset))
            ' Magnet yuvasi Sol ust
            result.Add(camDrawing.CreateRectangle(left + inset, top - inset - size, left + inset + size, top - inset))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds a closed path through the given points, adding a final line back to the first point.
    ''' The array must hold at least one point.
    ''' </summary>
    Private Function CreatePolygon(points As Tuple(Of Double, Double)()) As AlphaCAMRouter.Path
        Dim geometry As AlphaCAMRouter.Geo2D = camDrawing.Create2DGeometry(points(0).Item1, points(0).Item2)
        For i As Integer = 1 To points.Length - 1
            geometry.AddLine(points(i).Item1, points(i).Item2)
        Next
        geometry.AddLine(points(0).Item1, points(0).Item2)
        Return geometry.Finish
    End Function

    ''' <param name="radius">Negatif olabilir.</param>
    Private Sub ApplyFillet(targetPath As AlphaCAMRouter.Path, radius As Double)
        ' Near-zero radii are ignored, which also makes a missing grid value (parsed as 0) leave
        ' the path unfilleted.
        If targetPath Is Nothing OrElse Math.Abs(radius) < 0.0001 Then Exit Sub

        ' The sign picks the operation: -3 applies ReverseFillet(3), while 3 applies Fillet(3).
        If radius < 0 Then
            targetPath.ReverseFillet(Math.Abs(radius))
        Else
            targetPath.Fillet(radius)
        End If
    End Sub

End Module

Module DrawingUpdateController
    ''' <summary>
    ''' Turns off screen refresh and selection display on the active drawing. The shared
    ''' AppState.RouterApp is used when no application is passed.
    ''' </summary>
    Public Sub SuspendScreenUpdates(Optional camApp As AlphaCAMRouter.App = Nothing)
        Dim targetApp As AlphaCAMRouter.App = If(camApp Is Nothing, AppState.RouterApp, camApp)
        If targetApp Is Nothing Then Exit Sub

        Dim drawing As AlphaCAMRouter.Drawing = Nothing
        Try
            drawing = targetApp.ActiveDrawing
        Catch

        End Try

        ' Nothing to suspend when no drawing is active, or when reading ActiveDrawing threw.
        If drawing Is Nothing Then Exit Sub

        ' Each property is set in its own Try, so a failure on one still lets the other be
        ' changed.
        Try
            drawing.ScreenUpdating = False

        Catch

        End Try

        Try
            drawing.ShowSelection = False

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Undoes SuspendScreenUpdates and also re-enables project bar updating. When redraw is true,
    ''' it refreshes and redraws the drawing.
    ''' </summary>
    Public Sub ResumeScreenUpdates(Optional camApp As AlphaCAMRouter.App = Nothing, Optional redraw As Boolean = True)
        Dim targetApp As AlphaCAMRouter.App = If(camApp Is Nothing, AppState.RouterApp, camApp)
        If targetApp Is Nothing Then Exit Sub

        ' ürün ağacının kilidini açar.
        Try
            ' Runs before the drawing check, so the project bar is unlocked even when no drawing
            ' is active.
            targetApp.Frame.ProjectBarUpdating = True
        Catch

        End Try

        ' kilidi aç.
        Dim drawing As AlphaCAMRouter.Drawing = Nothing
        Try
            drawing = targetApp.ActiveDrawing
        Catch

        End Try

        If drawing Is Nothing Then Exit Sub
        Try
            drawing.ScreenUpdating = True

        Catch

        End Try

        Try
            drawing.ShowSelection = True

        Catch

        End Try

        ' Refresh and Redraw are tried separately; a failure in one does not skip the other.
        If redraw Then
            Try
                drawing.Refresh()

            Catch

            End Try

            Try
                drawing.Redraw()

            Catch

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Wraps a suspend/resume pair for use in a Using block. It also turns project bar updating off
    ''' for the same span.
    ''' </summary>
    Public NotInheritable Class ScreenUpdateSuspension
        Implements IDisposable

        Private ReadOnly targetApp As AlphaCAMRouter.App
        Private ReadOnly redrawOnDispose As Boolean
        ''' <summary>
        ''' Guards Dispose so that repeated calls resume only once.
        ''' </summary>
        Private disposed As Boolean

        Public Sub New(camApp As AlphaCAMRouter.App, Optional redraw As Boolean = True)
            targetApp = camApp
            redrawOnDispose = redraw

            ' The project bar is locked before screen updates are suspended.
            SetProjectBarUpdating(False)

            SuspendScreenUpdates(targetApp)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If disposed Then Exit Sub
            disposed = True

            ' Resume runs first and already re-enables the project bar. The call after it
            ' re-enables it again through the same guarded setter.
            ResumeScreenUpdates(targetApp, redrawOnDispose)

            SetProjectBarUpdating(True)
        End Sub

        Private Sub SetProjectBarUpdating(enabled As Boolean)
            If targetApp Is Nothing Then Exit Sub
            Try
                targetApp.Frame.ProjectBarUpdating = enabled
            Catch

            End Try
        End Sub
    End Class

End Module
End Namespace
