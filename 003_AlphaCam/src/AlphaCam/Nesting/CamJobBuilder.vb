' Builds a router drawing for the current part from the main form's text fields and its two tool
' grids, then saves it. RunJob opens a fresh drawing, may lay out a bottom-surface pocket through
' BuildPocketLayout, and then walks the grid rows. Each enabled row goes either to a shared
' session or to one of three layer-specific operations. CreateBottomPaths and CreateWavePaths turn
' the part dimensions into outline geometry, optionally cut by a handle toolpath. Every step reads
' the application's active drawing, so all geometry lands in the drawing RunJob opened.
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    Module CamJobBuilder
        ''' <summary>
        ''' These fields are read once, when the module is first used. The drawing is read from the
        ''' application on each use, so it follows RunJob's new drawing.
        ''' </summary>
        Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
        Private ReadOnly Property activeDrawing As AlphaCAMRouter.Drawing
            Get
                Return camApp.ActiveDrawing
            End Get
        End Property
        Private ReadOnly mainWindow As MainForm = My.Forms.MainForm

        ''' <summary>
        ''' Narrows to Single precision, which is what the mill data's numeric properties are given
        ''' below.
        ''' </summary>
        Private Function ToSingle(value As Double) As Single
            Return Convert.ToSingle(value)
        End Function
        ''' <summary>
        ''' Convert.ToInt16 throws an OverflowException for values outside -32768 to 32767 rather
        ''' than wrapping.
        ''' </summary>
        Private Function ToShort(value As Integer) As Short
            Return Convert.ToInt16(value)
        End Function

        ''' <summary>
        ''' The drawing must be created first, because every later call reaches it through
        ''' activeDrawing.
        ''' </summary>
        Public Sub RunJob()
            camApp.[New]()
            DrawingUpdateController.SuspendScreenUpdates(camApp)
            Dim wavePaths As AlphaCAMRouter.Paths = Nothing, bottomPaths As AlphaCAMRouter.Paths = Nothing
            Dim skipTools As Boolean = False

            ' The pocket layout runs only when the application is not already running and the
            ' bottom-surface box is ticked.
            If Not AppState.IsRunning AndAlso mainWindow.BottomSurface.Checked = True Then
                BuildPocketLayout(NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), NumericText.ParseNumber(mainWindow.PartLength.Text), NumericText.ParseNumber(mainWindow.PlateThickness.Text), AppState.IsDirty, AppState.Log.ToString)
                ' When the state is dirty, BuildPocketLayout skips its save and RunJob skips all
                ' tool rows below, going straight to the final save.
                skipTools = AppState.IsDirty
            End If

            If Not skipTools Then
                ToolpathBuilder.ApplyLeadsFromForm(camApp, mainWindow)
                Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()


                ' Rows are taken from the team settings grid first and then from the sizing grid,
                ' so operations reach the drawing in that order.
                For Each grid As DataGridView In {mainWindow.TeamSettingsGrid, mainWindow.SizingGrid}
                    For rowIndex As Integer = 0 To grid.Rows.Count - 1
                        ' ReadToolRow can yield Nothing for a row, and such rows are passed over
                        ' by the check below.
                        Dim toolRow As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)

                        If Not toolRow Is Nothing AndAlso toolRow.Enabled Then
                            If ToolpathOperations.IsEnabled(toolRow) Then
                                ' Rows that the session accepts all share the single session
                                ' created above.
                                ToolpathOperations.ProcessSession(activeDrawing, session, toolRow)
                            Else
                                Select Case toolRow.Layer.ToString
                                    Case StringTable.GetString345()
                                        If CamUtilities.ValidateSettings() Then
                                            ' The bottom outline is built once, on the first
                                            ' matching row that passes validation, and later rows
                                            ' of the same layer reuse that collection.
                                            If bottomPaths Is Nothing Then bottomPaths = CreateBottomPaths()
                                            ToolpathOperations.ApplyPathOperation(bottomPaths, toolRow)
                                        End If
                                    Case StringTable.GetString317()
                                        If CamUtilities.ValidateSettings() Then
                                            ' The wave geometry is likewise built once per run;
                                            ' the collection is created here so that
                                            ' CreateWavePaths fills it rather than allocating its
                                            ' own.
                                            If wavePaths Is Nothing Then
                                                wavePaths = activeDrawing.CreatePathCollection()
                                                CreateWavePaths(wavePaths)
                                            End If
                                            ToolpathOperations.ApplyPathOperation(wavePaths, toolRow)
                                        End If
                                    Case StringTable.GetString256()
                                        ToolpathOperations.DrawPocketRectangle(activeDrawing, toolRow)
                                End Select
                            End If
                        End If
                    Next
                Next
            End If
            ToolpathOperations.SaveDrawing(activeDrawing)
        End Sub
        ''' <summary>
        ''' Only the first team-settings row that has both flag cells set and the wave layer name
        ''' produces a pocket. If its wave geometry comes out empty, the next matching row is tried.
        ''' </summary>
        Public Sub BuildPocketLayout(width As Double, length As Double, thickness As Double, isDirty As Boolean, fileName As String)
            Dim edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))

            ToolpathOperations.DrawPatternCircles(camApp, activeDrawing, mainWindow)

            For Each row As DataGridViewRow In mainWindow.TeamSettingsGrid.Rows
                If Not row.IsNewRow AndAlso Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) AndAlso Convert.ToBoolean(row.Cells(StringTable.GetString325()).Value) AndAlso Convert.ToString(row.Cells(StringTable.GetString326()).Value) = StringTable.GetString317() Then
                    ' overlap is the form's value plus one and widens the outer rectangle below.
                    ' feed is rounded to Single precision here and again when it is assigned to
                    ' CutFeed.
                    Dim toolOffset As Double = Convert.ToDouble(row.Cells(StringTable.GetString327()).Value), cutDepth As Double = Convert.ToDouble(row.Cells(StringTable.GetString328()).Value), feed As Double = ToSingle(NumericText.ParseNumber(mainWindow.BottomMillingSpeed.Text)), overlap As Double = NumericText.ParseNumber(mainWindow.LambdaValue.Text) + 1
                    Dim wavePaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()
                    CreateWavePaths(wavePaths)

                    If wavePaths.Count <> 0 Then
                        Dim pocketPaths As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()

                        camApp.Run(StringTable.GetString257())

                        ' The path collection is 1-based. Each source wave path is deleted whether
                        ' or not its offset succeeded, so only the offset copies remain in the
                        ' drawing.
                        For index As Integer = 1 To wavePaths.Count
                            Dim wavePath As AlphaCAMRouter.Path = wavePaths.Item(index)

                            If Not wavePath Is Nothing Then
                                ' The offset distance is the tool offset plus one.
                                Dim offsetPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString329(), wavePath, toolOffset + 1, False, False, StringTable.GetString987()), AlphaCAMRouter.Path)

                                If Not offsetPath Is Nothing Then
                                    offsetPath.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamOUTSIDE
                                    offsetPath.Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
                                    pocketPaths.Add(offsetPath)
                                End If
                                wavePath.Delete()
                            End If
                        Next
                        ' The outline is inset by side (or bottom or top) plus edgeOffset plus
                        ' toolOffset, then pushed back out by overlap. For example, width 600,
                        ' side 20, edgeOffset 5, toolOffset 6 and overlap 3 give x from 20+5+6-3 =
                        ' 28 to 600-20-5-6+3 = 572.
                        Dim outline As AlphaCAMRouter.Path = activeDrawing.CreateRectangle(NumericText.ParseNumber(mainWindow.PartSide.Text) + edgeOffset + toolOffset - overlap, NumericText.ParseNumber(mainWindow.PartBottom.Text) + edgeOffset + toolOffset - overlap, width - NumericText.ParseNumber(mainWindow.PartSide.Text) - edgeOffset - toolOffset + overlap, length - NumericText.ParseNumber(mainWindow.PartTop.Text) - edgeOffset - toolOffset + overlap)
                        outline.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamINSIDE
                        outline.Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
                        pocketPaths.Add(outline)

                        ' Every pocket path, both the outside offsets and the inside outline, is
                        ' selected so that the pocket operation below acts on them together.
                        For Each pocketPath As AlphaCAMRouter.Path In pocketPaths
                            pocketPath.Selected = True
                        Next

                        ' If the tool file cannot be selected, the whole method returns here,
                        ' skipping the boundary layer and the save below.
                        If Not ToolpathOperations.SelectToolFile(camApp, mainWindow.BottomMilling.Text) Then Exit Sub

                        Dim millData As AlphaCAMRouter.MillData = camApp.CreateMillData()
                        millData.XYCorners = CType(1, AlphaCAMRouter.AcamCorners)
                        millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
                        millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
                        millData.MaterialTop = ToolpathOperations.GetMaterialTop()
                        ' The final depth lies thickness minus cutDepth plus one below the
                        ' material top. For example, top 20, thickness 18 and cutDepth 5 give 20 -
                        ' (18 - 5 + 1) = 6.
                        millData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (thickness - cutDepth + 1))
                        millData.CutFeed = ToSingle(feed)
                        millData.Pocket()
                        camApp.Run(StringTable.GetString257())

                        ' Leaving the loop here ensures that a single pocket is machined, even if
                        ' later rows also match.
                        Exit For
                    End If
                End If
            Next

            ' The full part boundary, from 0,0 to width,length, is drawn on its own layer, and the
            ' layer is reset afterwards so later geometry is not placed on it.
            Dim layer As AlphaCAMRouter.Layer = activeDrawing.CreateLayer(StringTable.GetString331())

            activeDrawing.SetLayer(layer)
            With activeDrawing.CreateRectangle(0, 0, width, length)
                .Color = AlphaCAMRouter.AcamColor.acamLIGHTRED
            End With
            activeDrawing.SetLayer(Nothing)

            If Not isDirty Then
                ' The file name is passed through ToSafeFileName before it is combined with the
                ' data folder and the fixed suffix.
                activeDrawing.SaveAs(IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332()))
                camApp.Run(StringTable.GetString333())
            End If
        End Sub

        ''' <summary>
        ''' Returns a collection that always holds exactly one path. It is the margin rectangle, or
        ''' that rectangle cut by the handle toolpath when handles are on and the cut returns a
        ''' path.
        ''' </summary>
        Private Function CreateBottomPaths() As AlphaCAMRouter.Paths
            Dim width As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), length As Double = NumericText.ParseNumber(mainWindow.PartLength.Text), side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text), top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text), bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text), edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
            Dim outline As AlphaCAMRouter.Path = activeDrawing.CreateRectangle(side, bottom, width - side, length - top)
            Dim result As AlphaCAMRouter.Paths = activeDrawing.CreatePathCollection()

            If mainWindow.HandleEnabled.Checked Then
                Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, mainWindow, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())), True)

                If Not handlePath Is Nothing Then
                    Dim cutPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(), outline, handlePath, False, True, True, True), AlphaCAMRouter.Path)

                    ' If the cut returns no path, the uncut outline is used instead. The handle
                    ' toolpath is deleted either way, so it does not stay in the drawing.
                    result.Add(If(cutPath Is Nothing, outline, cutPath))
                    handlePath.Delete()
                Else
                    result.Add(outline)
                End If
            Else
                result.Add(outline)
            End If

            Return result
        End Function
        ''' <summary>
        ''' ByRef lets a Nothing argument be replaced by a new collection that the caller then
        ''' receives. Paths are appended to target and nothing already in it is removed.
        ''' </summary>
        Private Sub CreateWavePaths(ByRef target As AlphaCAMRouter.Paths)
            If target Is Nothing Then target = activeDrawing.CreatePathCollection()
            Dim length As Double = NumericText.ParseNumber(mainWindow.PartLength.Text), width As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text), bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text), side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text), edgeOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
            Dim waveCount As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString876(), StringTable.GetString47()))
            Dim waveGap As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString348(), StringTable.GetString47()))
            Dim attributeValue As String, attributeName As String, sourcePaths As AlphaCAMRouter.Paths, widthFactor As Double, waveWidth As Double, innerRect As AlphaCAMRouter.Path, leftEllipse As AlphaCAMRouter.Path, rightEllipse As AlphaCAMRouter.Path, wavePaths As AlphaCAMRouter.Paths, taggedPaths As AlphaCAMRouter.Paths, keptPaths As AlphaCAMRouter.Paths, pathIndex As Integer

            ' A fresh GUID per call makes the attribute value unique. As a result, the lookup
            ' below finds only the paths tagged in this call and not those left from an earlier
            ' call in the same drawing.
            attributeValue = System.Guid.NewGuid.ToString(StringTable.GetString372())
            attributeName = StringTable.GetString988()
            sourcePaths = activeDrawing.CreatePathCollection()

            widthFactor = 0

            ' The wave count selects what share of the inner width one wave spans. Counts other
            ' than 1 to 4 leave the factor at 0, which gives zero-width ellipses.
            Select Case CInt(waveCount)
                Case 1
                    widthFactor = 1
                Case 2
                    widthFactor = 0.75
                Case 3
                    widthFactor = 0.5
                Case 4
                    widthFactor = 0.25
            End Select

            ' For example, width 600, side 20 and edgeOffset 5 with a count of 2 give (600 - 40 -
            ' 10) * 0.75 = 412.5.
            waveWidth = (width - (2 * side) - (2 * edgeOffset)) * widthFactor

            innerRect = activeDrawing.CreateRectangle(side + edgeOffset, bottom + edgeOffset, width - side - edgeOffset, length - top - edgeOffset)
            ' Both ellipses are centred vertically at the middle of the part's top and bottom
            ' margins: length 400 with top and bottom 30 gives 340 / 2 + 30 = 200. They sit on the
            ' left and right inner edges, with a major axis of twice the wave width.
            leftEllipse = activeDrawing.CreateEllipse(waveWidth * 2, length - top - bottom - (2 * edgeOffset), 4, 8, side + edgeOffset, ((length - top - bottom) / 2) + bottom)
            rightEllipse = activeDrawing.CreateEllipse(waveWidth * 2, length - top - bottom - (2 * edgeOffset), 4, 8, width - side - edgeOffset, ((length - top - bottom) / 2) + bottom)
            wavePaths = TryCast(camApp.Run(StringTable.GetString989(), innerRect, leftEllipse, rightEllipse, waveGap), AlphaCAMRouter.Paths)

            If Not wavePaths Is Nothing Then
                For index As Integer = 1 To wavePaths.Count
                    sourcePaths.Add(wavePaths.Item(index))
                Next
            End If
            ' The ellipses serve only as construction input to the command above and are removed
            ' once its result has been collected. The inner rectangle joins the result set so that
            ' it is tagged with it.
            leftEllipse.Delete()
            rightEllipse.Delete()
            sourcePaths.Add(innerRect)

            ' The same attribute name and value are passed to FindPathsByAttribute next, so that
            ' call returns the paths tagged here.
            camApp.Run(StringTable.GetString990(), sourcePaths, attributeName, attributeValue, 4, 0.02)

            taggedPaths = CamUtilities.FindPathsByAttribute(camApp, attributeName, attributeValue)
            keptPaths = activeDrawing.CreatePathCollection()
            pathIndex = 0

            ' pathIndex counts every tagged path, including deleted ones. The removal positions
            ' therefore depend on the order in which the lookup returns the paths.
            For Each wavePath As AlphaCAMRouter.Path In taggedPaths
                Dim removePath As Boolean = False

                ' Each wave count has its own fixed set of positions to delete. For counts outside
                ' 1 to 4, every tagged path is kept.
                Select Case CInt(waveCount)
                    Case 1
                        Select Case pathIndex
                            Case 0, 2, 4, 6, 8, 10, 12, 14, 16, 19, 22, 25, 27, 30, 33, 35
                                removePath = True
                        End Select
                    Case 2
                        Select Case pathIndex
                            Case 0, 2, 4, 6, 8, 10, 12, 15, 17, 20, 22, 25, 27, 29
                                removePath = True
                        End Select
                    Case 3
                        Select Case pathIndex
                            Case 0, 2, 4, 6, 8, 12, 13, 18, 19
                                removePath = True
                        End Select
                    Case 4
                        Select Case pathIndex
                            Case 0, 2, 4, 6, 8
                                removePath = True
                        End Select
                End Select
                If removePath Then
                    wavePath.Delete()
                Else
                    keptPaths.Add(wavePath)
                End If
                pathIndex += 1
            Next
            camApp.Run(StringTable.GetString257())
            ' The surviving pieces are joined where their ends fall within 0.05 of each other,
            ' which can change keptPaths.Count.
            keptPaths.JoinGeosQuick(0.05)

            If mainWindow.HandleEnabled.Checked AndAlso keptPaths.Count > 0 Then
                ' Here the handle toolpath is built with edgeOffset added to the grid value,
                ' unlike in CreateBottomPaths.
                Dim handlePath As AlphaCAMRouter.Path = ToolpathBuilder.BuildToolpath(camApp, mainWindow, NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47())) + edgeOffset, True)

                ' The kept paths are copied into a list first, so the cutting loop does not walk
                ' the collection while new paths are being created in the drawing.
                Dim pathList As New List(Of AlphaCAMRouter.Path)

                For index As Integer = 1 To keptPaths.Count
                    pathList.Add(keptPaths.Item(index))
                Next

                If Not handlePath Is Nothing Then
                    For Each item As AlphaCAMRouter.Path In pathList
                        Dim cutPath As AlphaCAMRouter.Path = TryCast(camApp.Run(StringTable.GetString343(), item, handlePath, False, True, True, False), AlphaCAMRouter.Path)

                        ' If a cut returns no path, the uncut path is kept in its place, so target
                        ' gains one entry per kept path.
                        target.Add(If(cutPath Is Nothing, item, cutPath))
                    Next
                    handlePath.Delete()
                Else
                    For Each item As AlphaCAMRouter.Path In pathList
                        target.Add(item)
                    Next
                End If
            Else
                For index As Integer = 1 To keptPaths.Count
                    target.Add(keptPaths.Item(index))
                Next
            End If
        End Sub
    End Module
End Namespace
