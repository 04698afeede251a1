' Builds router pocketing and hatching toolpaths for a part whose width, length and margins are
' read from MainForm text boxes, then saves the drawing. RunPocketing is the entry point: it
' starts a new drawing, may first call SavePocketPlan for the bottom surface, then walks the
' enabled rows of two settings grids and sends each row to a session, a layer-specific path
' operation or a rectangle drawer. BuildPartOutline supplies the shared part shape, and
' BuildHatchPaths derives hatch lines from it. All of them read geometry from the same form
' fields, so changing a field's meaning affects every step.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module PocketCutter

    ''' <summary>
    ''' Captured once when the module is first used. Every method drives this same router instance.
    ''' </summary>
    Private ReadOnly cadApp As AlphaCAMRouter.App = AppState.RouterApp
    ''' <summary>
    ''' Read again on each access, so after cadApp.New it returns the new drawing rather than one
    ''' cached earlier.
    ''' </summary>
    Private ReadOnly Property activeDrawing As AlphaCAMRouter.Drawing
        Get
            Return cadApp.ActiveDrawing
        End Get
    End Property
    ''' <summary>
    ''' Bound to the MainForm default instance when the module initialises; all part dimensions and
    ''' grids are read through it.
    ''' </summary>
    Private ReadOnly ownerForm As MainForm = My.Forms.MainForm

    Private Function ToSingle(value As Double) As Single
        Return CSng(value)
    End Function

    ''' <summary>
    ''' Order matters: the new drawing and suspended updates come first, the optional bottom-surface
    ''' plan next, then the grid rows in grid order, and the save last.
    ''' </summary>
    Public Sub RunPocketing()
        cadApp.[New]()
        DrawingUpdateController.SuspendScreenUpdates(cadApp)
        Dim outlinePaths As AlphaCAMRouter.Paths = Nothing
        Dim hatchPaths As AlphaCAMRouter.Paths = Nothing
        ' The bottom-surface plan passes AppState.IsDirty as skipSave and the log text as the file
        ' name. When the state is dirty, the plan is drawn but not saved there; instead the
        ' drawing is saved below and the rest of the run is skipped.
        If Not AppState.IsRunning AndAlso ownerForm.BottomSurface.Checked Then
            SavePocketPlan(
                NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text),
                NumericText.ParseNumber(ownerForm.PartLength.Text),
                NumericText.ParseNumber(ownerForm.PlateThickness.Text),
                AppState.IsDirty,
                AppState.Log.ToString()
            )
            If AppState.IsDirty Then
                ToolpathOperations.SaveDrawing(activeDrawing)
                Exit Sub
            End If
        End If
        ToolpathBuilder.ApplyLeadsFromForm(cadApp, ownerForm)
        Dim session = ToolpathOperations.CreateSession()
        ' Rows are handled in the shown grid order, top to bottom. Rows that cannot be read or are
        ' disabled are skipped, and rows the session accepts never reach the layer switch.
        For Each grid As DataGridView In {ownerForm.TeamSettingsGrid, ownerForm.SizingGrid}
            For rowIndex = 0 To grid.Rows.Count - 1
                Dim toolRow = CamUtilities.ReadToolRow(grid, rowIndex)
                If toolRow Is Nothing OrElse Not toolRow.Enabled Then Continue For
                If ToolpathOperations.IsEnabled(toolRow) Then ToolpathOperations.ProcessSession(activeDrawing, session, toolRow) : Continue For
                Select Case toolRow.Layer.ToString()
                    Case StringTable.GetString317()
                        If Not CamUtilities.ValidateSettings() Then Continue For
                        ' The outline is built lazily and at most once per run, then shared by
                        ' every later outline or hatch row, so the rows all cut the same geometry.
                        If outlinePaths Is Nothing Then
                            Dim outline As AlphaCAMRouter.Path = BuildPartOutline()
                            outlinePaths = activeDrawing.CreatePathCollection()
                            outlinePaths.Add(outline)
                        End If
                        ToolpathOperations.ApplyPathOperation(outlinePaths, toolRow)
                    Case StringTable.GetString801()
                        If Not CamUtilities.ValidateSettings() Then Continue For
                        ' The hatch reuses the shared outline, building it first if no outline row
                        ' came earlier. If the collection is empty or BuildHatchPaths returns
                        ' Nothing, hatchPaths stays Nothing, is passed on as is, and a later hatch
                        ' row will try to build it again.
                        If hatchPaths Is Nothing Then
                            If outlinePaths Is Nothing Then
                                Dim outline As AlphaCAMRouter.Path = BuildPartOutline()
                                outlinePaths = activeDrawing.CreatePathCollection()
                                outlinePaths.Add(outline)
                            End If
                            If outlinePaths.Count > 0 Then
                                hatchPaths = BuildHatchPaths(DirectCast(outlinePaths.Cast(Of Object)()(0), AlphaCAMRouter.Path))
                            End If
                        End If
                        ToolpathOperations.ApplyPathOperation(hatchPaths, toolRow)
                    Case StringTable.GetString256()
                        ToolpathOperations.DrawPocketRectangle(activeDrawing, toolRow)
                End Select
            Next
        Next
        ToolpathOperations.SaveDrawing(activeDrawing)
    End Sub

    ''' <summary>
    ''' Returns Nothing if the offset step gives no path. It returns the raw hatch when clipping is
    ''' off or nothing survives clipping, and an empty collection when the clip band is empty.
    ''' </summary>
    Private Function BuildHatchPaths(outline As AlphaCAMRouter.Path) As AlphaCAMRouter.Paths

        ' Both offsets are looked up with a nested grid value as the key's context, while the step
        ' setting uses a single lookup.
        Dim hatchOffset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString339(), CamUtilities.LookupGridValue(StringTable.GetString802(), StringTable.GetString47())))
        Dim clipOffset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString341(), CamUtilities.LookupGridValue(StringTable.GetString802(), StringTable.GetString47())))
        Dim stepSetting = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString803(), StringTable.GetString47()))
        Dim partWidth = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partSide = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim partBottom = NumericText.ParseNumber(ownerForm.PartBottom.Text)
        Dim partTop = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim partLength = NumericText.ParseNumber(ownerForm.PartLength.Text)
        ' For example, width 300, side 20 and hatchOffset 5 give usableWidth 300 - 40 - 10 = 250.
        Dim usableWidth = partWidth - 2 * partSide - 2 * hatchOffset
        ' The command runs on a copy, which is deleted right after, so the caller's outline is
        ' left intact.
        Dim workCopy = outline.Copy()
        Dim offsetPath = TryCast(cadApp.Run(StringTable.GetString329(), workCopy, hatchOffset + 0.01, False, False, StringTable.GetString804()), AlphaCAMRouter.Path)
        workCopy.Delete()
        If offsetPath Is Nothing Then Return Nothing
        Dim spacing As Double
        ' A positive step is a target spacing: with 250 and a step of 30, CInt(250 / 30) = 8 lines
        ' gives a spacing of 31.25. Zero or a negative value -n divides by n + 1 instead, so -4
        ' gives 50 and 0 gives 250.
        If stepSetting > 0 Then
            spacing = usableWidth / Math.Max(1, CInt(Math.Round(usableWidth) / stepSetting))
        Else
            spacing = Math.Abs(usableWidth / (Math.Abs(stepSetting) + 1))
        End If
        Dim hatched = activeDrawing.HatchPath(offsetPath,
            CType(0, AlphaCAMRouter.AcamHatchStyle), 90, spacing, 20)
        offsetPath.Delete()
        If hatched Is Nothing Then Return hatched
        ' A clip offset within 0.000001 of zero counts as no clipping.
        If Math.Abs(clipOffset) < 0.000001 Then Return hatched
        ' The clip band runs from partBottom + clipOffset up to partLength - partTop - clipOffset.
        ' A large offset can flip it, which returns an empty collection.
        Dim clipLow = partBottom + clipOffset
        Dim clipHigh = partLength - partTop - clipOffset
        If clipHigh <= clipLow Then Return activeDrawing.CreatePathCollection()
        Dim clipRect = activeDrawing.CreateRectangle(partSide, clipLow, partWidth - partSide, clipHigh)
        Dim clippedPaths = activeDrawing.CreatePathCollection()
        ' The hatch collection is indexed from 1. Each line is run against the clip rectangle, and
        ' only non-null results are kept.
        For pathIndex = 1 To hatched.Count
            Dim hatchLine = hatched.Item(pathIndex)
            If hatchLine Is Nothing Then Continue For
            Dim clipped = TryCast(cadApp.Run(StringTable.GetString343(), hatchLine, clipRect, False, False, True, False), AlphaCAMRouter.Path)
            If clipped IsNot Nothing Then clippedPaths.Add(clipped)
        Next
        ' Any failure while deleting the temporary rectangle is swallowed, so the clipped result
        ' is still returned.
        Try : clipRect.Delete() : Catch : End Try
        If clippedPaths.Count = 0 Then Return hatched
        Return clippedPaths
    End Function

    ''' <summary>
    ''' Pockets at most one row, the first enabled and checked TeamSettingsGrid row on the outline
    ''' layer. It then draws the plate boundary on its own layer and, unless skipSave is set, saves
    ''' under DataFolder.
    ''' </summary>
    Public Sub SavePocketPlan(plateWidth As Double, plateLength As Double, plateThickness As Double, skipSave As Boolean, fileName As String)
        ToolpathOperations.DrawPatternCircles(cadApp, activeDrawing, ownerForm)
        For Each gridRow In ownerForm.TeamSettingsGrid.Rows
            Dim row = DirectCast(gridRow, DataGridViewRow)
            If row.IsNewRow Then Continue For
            If Not Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) OrElse Not Convert.ToBoolean(row.Cells(StringTable.GetString325()).Value) Then Continue For
            Dim layerName = Convert.ToString(row.Cells(StringTable.GetString326()).Value)
            If layerName <> StringTable.GetString317() Then Continue For
            Dim offset = Convert.ToDouble(row.Cells(StringTable.GetString327()).Value)
            Dim depth = Convert.ToDouble(row.Cells(StringTable.GetString328()).Value)
            Dim feed As Single = ToSingle(NumericText.ParseNumber(ownerForm.BottomMillingSpeed.Text))
            ' For example, side 20, offset 5 and a LambdaValue of 2 give lambda 3, so the outer
            ' rectangle starts at left = 20 + 5 - 3 = 22.
            Dim lambda = NumericText.ParseNumber(ownerForm.LambdaValue.Text) + 1
            Dim side = NumericText.ParseNumber(ownerForm.PartSide.Text)
            Dim top = NumericText.ParseNumber(ownerForm.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(ownerForm.PartBottom.Text)

            '-- Build center pocket
            Dim pocketPaths = activeDrawing.CreatePathCollection()

            Dim outline = BuildPartOutline()
            If outline IsNot Nothing Then
                Dim inner = TryCast(cadApp.Run(StringTable.GetString329(), outline, offset + 1, False, False, StringTable.GetString330()), AlphaCAMRouter.Path)
                If inner IsNot Nothing Then
                    ' The inner path (derived from the outline at offset + 1) and the outer
                    ' rectangle get opposite ToolInOut values (-1 and 1), and both are selected
                    ' together for one pocket operation.
                    inner.ToolInOut = CType(-1, AlphaCAMRouter.AcamToolInOut)
                    inner.Color = CType(12, AlphaCAMRouter.AcamColor)
                    pocketPaths.Add(inner)
                End If
                outline.Delete()
            End If

            '-- Build outer rectangle
            Dim left = side + offset - lambda
            Dim right = plateWidth - side - offset + lambda
            Dim lower = bottom + offset - lambda
            Dim upper = plateLength - top - offset + lambda
            ' The rectangle is dropped when its width or height is not positive. If neither path
            ' exists, the loop ends without pocketing.
            If right > left AndAlso upper > lower Then
                Dim outer = activeDrawing.CreateRectangle(left, lower, right, upper)
                outer.ToolInOut = CType(1, AlphaCAMRouter.AcamToolInOut)
                outer.Color = CType(12, AlphaCAMRouter.AcamColor)
                pocketPaths.Add(outer)
            End If

            If pocketPaths.Count <= 0 Then Exit For
            cadApp.Run(StringTable.GetString257())
            For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                pocketPath.Selected = True
            Next
            ' If the tool file cannot be selected, the method returns at once, so no plan layer is
            ' drawn and no save happens.
            If Not ToolpathOperations.SelectToolFile(cadApp, ownerForm.BottomMilling.Text) Then Return
            Dim millData As AlphaCAMRouter.MillData = cadApp.CreateMillData()
            millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
            millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
            millData.MaterialTop = ToolpathOperations.GetMaterialTop()
            ' For example, MaterialTop 0, thickness 18 and depth 5 give a final depth of 0 - (18 -
            ' 5 + 1) = -14.
            millData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (plateThickness - depth + 1))
            millData.CutFeed = feed
            millData.Pocket()
            cadApp.Run(StringTable.GetString257())
            Exit For 'cünkü bu işlem her bir row içinde yapılacak değil ama döngü içinde olduğu için ilkten kurtuluyoruz
        Next

        ' The plate-size rectangle goes on a separate layer, and the layer is reset to Nothing
        ' afterwards, so later geometry does not land on it.
        Dim planLayer = activeDrawing.CreateLayer(StringTable.GetString331())
        activeDrawing.SetLayer(planLayer)
        activeDrawing.CreateRectangle(0, 0, plateWidth, plateLength).Color = CType(12, AlphaCAMRouter.AcamColor)
        activeDrawing.SetLayer(Nothing)

        If Not skipSave Then
            activeDrawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
            cadApp.Run(StringTable.GetString333())
        End If
    End Sub

    ''' <summary>
    ''' Traces a closed shape clockwise from the left edge: up, across the top arc, down the right
    ''' edge, and back along the bottom arc.
    ''' </summary>
    Private Function BuildPartOutline() As AlphaCAMRouter.Path
        Dim drawing = cadApp.ActiveDrawing
        Dim partWidth = NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text)
        Dim partLength = NumericText.ParseNumber(ownerForm.PartLength.Text)
        Dim partSide = NumericText.ParseNumber(ownerForm.PartSide.Text)
        Dim partTop = NumericText.ParseNumber(ownerForm.PartTop.Text)
        Dim partBottom = NumericText.ParseNumber(ownerForm.PartBottom.Text)
        Dim topY = partLength - partTop
        Dim bottomY = partBottom
        Dim leftX = partSide
        Dim rightX = partWidth - partSide
        Dim centerX = partWidth / 2
        Dim maxBulge = (partWidth - 2 * partSide) / 2
        ' Bulges are clamped to half the inner width. For example, width 300 and side 20 give
        ' maxBulge 130, so an entry of 200 becomes 130.
        Dim topBulge = Math.Max(-maxBulge, Math.Min(maxBulge, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString805(), StringTable.GetString47()))))
        Dim bottomBulge = Math.Max(-maxBulge, Math.Min(maxBulge, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString806(), StringTable.GetString47()))))
        Dim startY = bottomY + Math.Max(0, bottomBulge)

        Dim geometry = drawing.Create2DGeometry(leftX, startY)
        geometry.AddLine(leftX, topY - Math.Max(0, topBulge))
        ' With a positive bulge, the arc peaks at topY and its ends drop by the bulge. With a
        ' negative bulge, the ends stay at topY and the middle dips by its size. The bottom arc
        ' mirrors this.
        If topBulge >= 0 Then
            geometry.AddArc2Point(centerX, topY, rightX, topY - topBulge)
        Else
            geometry.AddArc2Point(centerX, topY - Math.Abs(topBulge), rightX, topY)
        End If
        geometry.AddLine(rightX, bottomY + Math.Max(0, bottomBulge))
        If bottomBulge >= 0 Then
            geometry.AddArc2Point(centerX, bottomY, leftX, bottomY + bottomBulge)
        Else
            geometry.AddArc2Point(centerX, bottomY + Math.Abs(bottomBulge), leftX, bottomY)
        End If
        Dim outline = geometry.Finish()

        ' When the handle option is checked, the handle path is combined with the outline. The
        ' outline is replaced only if the command returns a path, and the handle path is always
        ' deleted afterwards.
        If ownerForm.HandleEnabled.Checked Then
            Dim handlePath = ToolpathBuilder.BuildToolpath(cadApp, ownerForm, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), True)
            If handlePath IsNot Nothing Then
                outline.Selected = True
                Dim combined = TryCast(cadApp.Run(StringTable.GetString343(), outline, handlePath, False, True, True, True), AlphaCAMRouter.Path)
                If combined IsNot Nothing Then outline = combined
                handlePath.Delete()
            End If
        End If

        Return outline
    End Function

End Module
End Namespace
