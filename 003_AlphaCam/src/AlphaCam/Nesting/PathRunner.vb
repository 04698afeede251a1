' Builds a part drawing from form dimensions with the same flow as DetailedPathRunner: new
' drawing, suspended updates, optional stock rectangle with early save, then the rows of both tool
' grids, then a save. Here only two layer cases build geometry: four straight cut lines and one
' inner pocket, each created once on first use and shared by later rows on that layer. A third
' case draws a rectangle per row, and session rows go to one shared session. Unlike the detailed
' runner, the stock rectangle's selection is left unchanged, and the pocket is skipped when its
' extent is not positive.
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    Friend Module PathRunner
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
        ''' CSng narrows to Single, keeping about seven significant digits.
        ''' </summary>
        Private Function ToSingle(value As Double) As Single
            Return CSng(value)
        End Function

        Public Sub RunPathGeneration()
            CType(routerApp, IAlphaCamApp).[New]()
            Call DrawingUpdateController.SuspendScreenUpdates(routerApp)
            ' Lazily built: created only when a row on that layer first passes validation, then
            ' reused by later rows.
            Dim cutLines As Paths = Nothing
            Dim pocketPaths As Paths = Nothing
            ' With IsDirty set, DrawStockRectangle skips its own save, and this branch saves the
            ' stock-only drawing and ends the run.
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
            ' Rows run grid by grid, top to bottom. Disabled rows, Nothing rows and rows on
            ' unmatched layers produce nothing.
            For Each grid In {form.TeamSettingsGrid, form.SizingGrid}
                For rowIndex = 0 To grid.Rows.Count - 1
                    Dim row = CamUtilities.ReadToolRow(grid, rowIndex)
                    If row Is Nothing OrElse Not row.Enabled Then Continue For
                    ' Session rows bypass the layer dispatch entirely.
                    If ToolpathOperations.IsEnabled(row) Then
                        ToolpathOperations.ProcessSession(activeDrawing, session, row)
                        Continue For
                    End If
                    Select Case row.Layer.ToString()
                        Case StringTable.GetString317()
                            ' A failed validation skips only this row, and the cut lines are not
                            ' built until some row passes.
                            If Not CamUtilities.ValidateSettings() Then Continue For
                            If cutLines Is Nothing Then cutLines = CreateCutLines()
                            ToolpathOperations.ApplyPathOperation(cutLines, row)
                            Continue For
                        Case StringTable.GetString985()
                            If Not CamUtilities.ValidateSettings() Then Continue For
                            If pocketPaths Is Nothing Then pocketPaths = CreatePocketPaths()
                            ToolpathOperations.ApplyPathOperation(pocketPaths, row)
                            Continue For
                        Case StringTable.GetString256()
                            ToolpathOperations.DrawPocketRectangle(activeDrawing, row)
                    End Select
                Next
            Next
            ToolpathOperations.SaveDrawing(activeDrawing)
        End Sub

        ''' <summary>
        ''' Same as in the detailed runner except that the rectangle's Selected state is not
        ''' changed.
        ''' </summary>
        Public Sub DrawStockRectangle(width As Double, length As Double, skipSave As Boolean, fileName As String)
            ToolpathOperations.DrawPatternCircles(routerApp, activeDrawing, form)
            Dim stockLayer = CType(activeDrawing, IDrawing).CreateLayer(StringTable.GetString331())
            CType(activeDrawing, IDrawing).SetLayer(stockLayer)
            With CType(CType(activeDrawing, IDrawing).CreateRectangle(0, 0, width, length), IPath)
                .Color = AcamColor.acamLIGHTRED
            End With
            CType(activeDrawing, IDrawing).SetLayer(Nothing)
            If Not skipSave Then
                CType(activeDrawing, IDrawing).SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
                CType(routerApp, IAlphaCamApp).Run(StringTable.GetString333())
            End If
        End Sub

        ''' <summary>
        ''' Builds four open lines spanning the whole sheet, each offset inward from a margin by
        ''' offset. With width 600, length 400, top 20, bottom 10, side 15 and offset 5: x=20 from y
        ''' 400 down to 0, y=15 from x 0 to 600, x=580 from y 0 up to 400, and y=375 from x 600 back
        ''' to 0.
        ''' </summary>
        Private Function CreateCutLines() As Paths
            Dim width = NumericText.ParseNumber(form.PartWidthTextBox.Text)
            Dim length = NumericText.ParseNumber(form.PartLength.Text)
            Dim top = NumericText.ParseNumber(form.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(form.PartBottom.Text)
            Dim side = NumericText.ParseNumber(form.PartSide.Text)
            Dim offset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
            Dim lines = CType(activeDrawing, IDrawing).CreatePathCollection()
            ' Each line starts at the Create2DGeometry point, is extended by AddLine and becomes a
            ' path at Finish. The geometry variable is reused for each new line.
            Dim geometry = CType(activeDrawing, IDrawing).Create2DGeometry(side + offset, length)
            CType(geometry, IGeo2D).AddLine(side + offset, 0)
            CType(lines, IPaths).Add(CType(geometry, IGeo2D).Finish())
            geometry = CType(activeDrawing, IDrawing).Create2DGeometry(0, bottom + offset)
            CType(geometry, IGeo2D).AddLine(width, bottom + offset)
            CType(lines, IPaths).Add(CType(geometry, IGeo2D).Finish())
            geometry = CType(activeDrawing, IDrawing).Create2DGeometry(width - side - offset, 0)
            CType(geometry, IGeo2D).AddLine(width - side - offset, length)
            CType(lines, IPaths).Add(CType(geometry, IGeo2D).Finish())
            geometry = CType(activeDrawing, IDrawing).Create2DGeometry(width, length - top - offset)
            CType(geometry, IGeo2D).AddLine(0, length - top - offset)
            CType(lines, IPaths).Add(CType(geometry, IGeo2D).Finish())
            Return lines
        End Function

        ''' <summary>
        ''' The pocket is the sheet inset by each margin plus offset. For example, width 600, length
        ''' 400, side 15, bottom 10, top 20 and offset 10 give (25,20)-(565,370). If width is 50
        ''' instead, right becomes 25, which equals left, so an empty collection is returned.
        ''' </summary>
        Private Function CreatePocketPaths() As Paths
            Dim width = NumericText.ParseNumber(form.PartWidthTextBox.Text)
            Dim length = NumericText.ParseNumber(form.PartLength.Text)
            Dim top = NumericText.ParseNumber(form.PartTop.Text)
            Dim bottom = NumericText.ParseNumber(form.PartBottom.Text)
            Dim side = NumericText.ParseNumber(form.PartSide.Text)
            Dim offset = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString870(), StringTable.GetString47()))
            Dim filletRadius = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString874(), StringTable.GetString47()))
            Dim left = side + offset
            Dim lower = bottom + offset
            Dim right = width - side - offset
            Dim upper = length - top - offset
            Dim pockets = CType(activeDrawing, IDrawing).CreatePathCollection()
            If right > left AndAlso upper > lower Then
                Dim pocket = CType(activeDrawing, IDrawing).CreateRectangle(left, lower, right, upper)
                ' A negative radius becomes a reverse fillet of its absolute value, and zero or
                ' positive goes to Fillet.
                If filletRadius < 0 Then CType(pocket, IPath).ReverseFillet(Math.Abs(filletRadius)) Else CType(pocket, IPath).Fillet(filletRadius)
                CType(pockets, IPaths).Add(pocket)
            End If
            Return pockets
        End Function
    End Module
End Namespace
