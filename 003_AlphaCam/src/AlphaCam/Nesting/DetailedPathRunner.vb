' Builds a part drawing from dimensions typed into the main form. It starts a new drawing and
' suspends screen updates, optionally draws a stock rectangle and may stop there, then walks the
' enabled rows of two tool grids and saves the drawing. Rows accepted by
' ToolpathOperations.IsEnabled go to one shared session. Other rows are dispatched by layer name
' to one of three geometry builders, or draw a rectangle directly. Each builder reads width,
' length and top, bottom and side margins from the form text, plus values looked up in a settings
' grid. Its result is built at most once per run and reused by later rows on that layer.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    Friend Module DetailedPathRunner
        ''' <summary>
        ''' routerApp and form are read once, when the module is first used, while activeDrawing
        ''' is read from routerApp on each use. Later changes to AppState.RouterApp or the form
        ''' instance are not seen here.
        ''' </summary>
        Private ReadOnly routerApp As AlphaCAMRouter.App = AppState.RouterApp
        Private ReadOnly Property activeDrawing As AlphaCAMRouter.Drawing
            Get
                Return CType(routerApp, IAlphaCamApp).ActiveDrawing
            End Get
        End Property
        Private ReadOnly form As MainForm = My.Forms.MainForm

        ''' <summary>
        ''' CSng narrows the Double to Single, so precision beyond about seven significant digits is
        ''' lost.
        ''' </summary>
        Private Function ToSingle(value As Double) As Single
            Return CSng(value)
        End Function

        ''' <summary>
        ''' The order matters here: New gives a fresh drawing and updates are suspended before any
        ''' geometry is drawn, and leads are applied before any row is processed.
        ''' </summary>
        Public Sub RunPathGeneration()
            CType(routerApp, IAlphaCamApp).[New]()
            Call DrawingUpdateController.SuspendScreenUpdates(routerApp)
            ' These start as Nothing and are built only when the first row for their layer passes
            ' validation. Layers with no such row create no geometry, and several rows on one
            ' layer share one collection.
            Dim outerPaths As Paths = Nothing
            Dim cornerHolePaths As Paths = Nothing
            Dim innerPocketPaths As Paths = Nothing
            ' IsDirty is passed as skipSave, so DrawStockRectangle skips its own save when it is
            ' set. The SaveDrawing call below then stores the stock-only drawing and the run ends
            ' without touching the grids.
            If Not AppState.IsRunning Then
                If form.BottomSurface.Checked Then
                    DrawStockRectangle(NumericText.ParseNumber(form.PartWidthTextBox.Text), NumericText.ParseNumber(form.PartLength.Text), AppState.IsDirty, AppState.Log.ToString())
                    If AppState.IsDirty Then
                        ToolpathOperations.SaveDrawing(activeDrawing)
                        Exit Sub
                    End If
                End If
            End If
            ToolpathBuilder.ApplyLeadsFromForm(routerApp, form)
            Dim session = ToolpathOperations.CreateSession()
            ' TeamSettingsGrid rows are handled before SizingGrid rows, each grid from top to
            ' bottom, so operations reach the session and path collections in that order.
            For Each grid In {form.TeamSettingsGrid, form.SizingGrid}
                For rowIndex = 0 To grid.Rows.Count - 1
                    Dim row = CamUtilities.ReadToolRow(grid, rowIndex)
                    If row Is Nothing OrElse Not row.Enabled Then Continue For
                    ' Rows taken by the session never reach the layer dispatch below.
                    If ToolpathOperations.IsEnabled(row) Then
                        ToolpathOperations.ProcessSession(activeDrawing, session, row)
                        Continue For
                    End If
                    ' A layer name matching none of the cases is ignored. In the first three cases
                    ' a row that fails ValidateSettings is skipped alone, and the geometry is not
                    ' built until some row on that layer passes.
                    Select Case row.Layer.ToString()
                        Case StringTable.GetString345()
                            If Not CamUtilities.ValidateSettings() Then Continue For
                            If outerPaths Is Nothing Then outerPaths = CreateOuterPaths()
                            ToolpathOperations.ApplyPathOperation(outerPaths, row)
                            Continue For
                        Case StringTable.GetString317()
                            If Not CamUtilities.ValidateSettings() Then Continue For
                            If cornerHolePaths Is Nothing Then cornerHolePaths = CreateCornerHolePaths()
                            ToolpathOperations.ApplyPathOperation(cornerHolePaths, row)
                            Continue For
                        Case StringTable.GetString985()
                            If Not CamUtilities.ValidateSettings() Then Continue For
                            If innerPocketPaths Is Nothing Then innerPocketPaths = CreateInnerPocketPaths()
                            ToolpathOperations.ApplyPathOperation(innerPocketPaths, row)
                            Continue For
                        ' This case draws its own rectangle for each row instead of using a cached
                        ' collection.
                        Case StringTable.GetString256()
                            ToolpathOperations.DrawPocketRectangle(activeDrawing, row)
                    End Select
                Next
            Next
            ' The drawing is saved even when no row produced any output.
            ToolpathOperations.SaveDrawing(activeDrawing)
        End Sub

        ''' <summary>
        ''' Draws the pattern circles first, then a stock rectangle from (0,0) to (width,length) on
        ''' its own layer, colored light red and left deselected. Unless skipSave is set, it saves
        ''' under DataFolder, using fileName made file-safe plus a string-table suffix, and then
        ''' runs a named command.
        ''' </summary>
        Public Sub DrawStockRectangle(width As Double, length As Double, skipSave As Boolean, fileName As String)
            ToolpathOperations.DrawPatternCircles(routerApp, activeDrawing, form)
            Dim stockLayer = CType(activeDrawing, IDrawing).CreateLayer(StringTable.GetString331())
            CType(activeDrawing, IDrawing).SetLayer(stockLayer)
            Dim stock = CType(activeDrawing, IDrawing).CreateRectangle(0, 0, width, length)
            With CType(stock, IPath)
                .Color = AcamColor.acamLIGHTRED
                .Selected = False
            End With
            ' Clearing the layer keeps later geometry off the stock layer.
            CType(activeDrawing, IDrawing).SetLayer(Nothing)
            If Not skipSave Then
                CType(activeDrawing, IDrawing).SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
                CType(routerApp, IAlphaCamApp).Run(StringTable.GetString333())
            End If
        End Sub

        ''' <summary>
        ''' The outline is the sheet inset by side on left and right, bottom below and top above.
        ''' For example, width 600, length 400, top 20, bottom 10 and side 15 give corners (15,10)
        ''' and (585,380). With the handle on, a handle toolpath is merged into the outline, and the
        ''' handle path is then deleted whether or not the merge worked.
        ''' </summary>
        Private Function CreateOuterPaths() As Paths
            Dim width = NumericText.ParseNumber(form.PartWidthTextBox.Text)
            Dim length = NumericText.ParseNumber(form.PartLength.Text)
            Dim top = NumericText.ParseNumber(form.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(form.PartBottom.Text)
            Dim side = NumericText.ParseNumber(form.PartSide.Text)
            Dim handleOffset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))
            Dim outline = CType(activeDrawing, IDrawing).CreateRectangle(side, bottom, width - side, length - top)
            Dim result = CType(activeDrawing, IDrawing).CreatePathCollection()
            If form.HandleEnabled.Checked Then
                Dim handlePath = ToolpathBuilder.BuildToolpath(routerApp, form, handleOffset, True)
                If handlePath IsNot Nothing Then
                    ' TryCast turns any result that is not a Path into Nothing, and the If below
                    ' then falls back to the unmerged outline.
                    Dim merged = TryCast(CType(routerApp, IAlphaCamApp).Run(StringTable.GetString343(), outline, handlePath, False, True, True, True), Path)
                    CType(result, IPaths).Add(If(merged, outline))
                    CType(handlePath, IPath).Delete()
                Else
                    CType(result, IPaths).Add(outline)
                End If
            Else
                CType(result, IPaths).Add(outline)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Puts four holeSize squares at the corners of the sheet inset by margin plus offset, then
        ''' adds an inner rectangle. With width 600, length 400, top 20, bottom 10, side 15, offset
        ''' 5, holeSize 30 and innerInset 4: left 20, right 580, lower 15, upper 375. The squares
        ''' are (20,15)-(50,45), (20,375)-(50,345), (580,15)-(550,45) and (580,375)-(550,345). The
        ''' inner rectangle is (554,349)-(46,41), reaching innerInset past each square's inner edge.
        ''' </summary>
        Private Function CreateCornerHolePaths() As Paths
            Dim length = NumericText.ParseNumber(form.PartLength.Text)
            Dim width = NumericText.ParseNumber(form.PartWidthTextBox.Text)
            Dim top = NumericText.ParseNumber(form.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(form.PartBottom.Text)
            Dim side = NumericText.ParseNumber(form.PartSide.Text)
            Dim offset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
            Dim holeSize = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString986(), StringTable.GetString47()))
            Dim innerInset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString873(), StringTable.GetString47()))
            Dim handleOffset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))
            Dim result = CType(activeDrawing, IDrawing).CreatePathCollection()
            Dim holes As New List(Of Path)
            Dim left = side + offset
            Dim right = width - side - offset
            Dim lower = bottom + offset
            Dim upper = length - top - offset
            holes.Add(CType(activeDrawing, IDrawing).CreateRectangle(left, lower, left + holeSize, lower + holeSize))
            holes.Add(CType(activeDrawing, IDrawing).CreateRectangle(left, upper, left + holeSize, upper - holeSize))
            holes.Add(CType(activeDrawing, IDrawing).CreateRectangle(right, lower, right - holeSize, lower + holeSize))
            holes.Add(CType(activeDrawing, IDrawing).CreateRectangle(right, upper, right - holeSize, upper - holeSize))
            Dim innerRect = CType(activeDrawing, IDrawing).CreateRectangle(right - holeSize + innerInset, upper - holeSize + innerInset, left + holeSize - innerInset, lower + holeSize - innerInset)
            holes.Add(innerRect)
            Dim handlePath As Path = Nothing
            ' One handle path is built, offset by handleOffset plus offset. Each hole merges with
            ' its own copy, so the original stays usable for every hole and is deleted only after
            ' the loop.
            If form.HandleEnabled.Checked Then handlePath = ToolpathBuilder.BuildToolpath(routerApp, form, handleOffset + offset, True)
            For Each hole In holes
                If hole Is Nothing Then Continue For
                Dim finalPath = hole
                If handlePath IsNot Nothing Then
                    Dim handleCopy = CType(handlePath, IPath).Copy()
                    Dim merged = TryCast(CType(routerApp, IAlphaCamApp).Run(StringTable.GetString343(), hole, handleCopy, False, True, True, False), Path)
                    If merged IsNot Nothing Then finalPath = merged
                    ' Errors while deleting the copy are swallowed, so one failed delete does not
                    ' stop the remaining holes.
                    Try : CType(handleCopy, IPath).Delete() : Catch : End Try
                End If
                CType(result, IPaths).Add(finalPath)
            Next
            If handlePath IsNot Nothing Then CType(handlePath, IPath).Delete()
            Return result
        End Function

        ''' <summary>
        ''' Each edge is inset by its margin plus pocketOffset, holeSize and offset. For example,
        ''' side 15, pocketOffset 10, holeSize 30 and offset 5 give left 60, and with width 600 the
        ''' right edge is 540. A negative radius is applied as a reverse fillet of its absolute
        ''' value, while zero or positive uses Fillet.
        ''' </summary>
        Private Function CreateInnerPocketPaths() As Paths
            Dim width = NumericText.ParseNumber(form.PartWidthTextBox.Text)
            Dim length = NumericText.ParseNumber(form.PartLength.Text)
            Dim top = NumericText.ParseNumber(form.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(form.PartBottom.Text)
            Dim side = NumericText.ParseNumber(form.PartSide.Text)
            Dim pocketOffset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString870(), StringTable.GetString47()))
            Dim holeSize = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString986(), StringTable.GetString47()))
            Dim offset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
            Dim filletRadius = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString874(), StringTable.GetString47()))
            Dim result = CType(activeDrawing, IDrawing).CreatePathCollection()
            Dim pocket = CType(activeDrawing, IDrawing).CreateRectangle(side + pocketOffset + holeSize + offset, bottom + pocketOffset + holeSize + offset, width - side - pocketOffset - holeSize - offset, length - top - pocketOffset - holeSize - offset)
            If filletRadius < 0 Then
                CType(pocket, IPath).ReverseFillet(Math.Abs(filletRadius))
            Else
                CType(pocket, IPath).Fillet(filletRadius)
            End If
            CType(result, IPaths).Add(pocket)
            Return result
        End Function
    End Module
End Namespace
