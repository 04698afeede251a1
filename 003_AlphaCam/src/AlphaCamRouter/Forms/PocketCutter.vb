' Builds the machining drawing for one part from the main form's inputs. CutAll starts a fresh
' drawing and may first run CutPocketLayer for the bottom surface. It then walks the enabled rows
' of two tool grids, sending each row either to the shared session or to the geometry that row's
' layer names. CreatePanelPath and CreateInsetPath rebuild their outlines from the form's current
' text each time they are called. The module reads the active drawing anew on each use, so it
' keeps working after CutPocketLayer saves the drawing and starts a new one.
Imports AlphaCAMRouter
Imports AlphaCam.Nesting
Imports App.Strings

Namespace AlphaCamRouter.Forms
    ' AlphaCAM'de frezelenecek Handle ve Cepleri oluşturur.
    Friend Module PocketCutter

        ''' <summary>
        ''' Captured once when the module is first used, so every method here drives the same
        ''' application instance.
        ''' </summary>
        ReadOnly camApp As App = AppState.RouterApp
        ''' <summary>
        ''' This is read from camApp on each use, so it follows later calls to New.
        ''' </summary>
        ReadOnly Property activeDrawing As Drawing
            Get
                Return camApp.ActiveDrawing
            End Get
        End Property
        ''' <summary>
        ''' This is the form's default instance, read once; every dimension and grid used below
        ''' comes from it.
        ''' </summary>
        ReadOnly mainWindow As MainForm = My.Forms.MainForm

        Public Sub CutAll()

            ' Starts from an empty drawing so geometry from an earlier run is not machined again.
            camApp.[New]()

            DrawingUpdateController.SuspendScreenUpdates(camApp)

            Dim panelPath As Path = Nothing
            Dim insetPath As Path = Nothing
            ' This depth is only used when building the handle toolpath inside CreatePanelPath.
            Dim depthSetting As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))

            ' The bottom-surface pocket is cut first. When IsDirty is set, it is also passed as
            ' keepOpen, so that drawing stays open, is saved here, and the top-side rows are
            ' skipped.
            If Not AppState.IsRunning AndAlso mainWindow.BottomSurface.Checked Then

                CutPocketLayer(NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), _
                       NumericText.ParseNumber(mainWindow.PartLength.Text), _
                       NumericText.ParseNumber(mainWindow.PlateThickness.Text), _
                       NumericText.ParseNumber(mainWindow.LambdaValue.Text), _
                       mainWindow.BottomMilling.Text, _
                       AppState.IsDirty, _
                       AppState.Log.ToString)

                If AppState.IsDirty Then
                    ToolpathOperations.SaveDrawing(activeDrawing)
                    Return
                End If
            End If

            ' Leads are applied before any operation is created so every toolpath below picks them
            ' up.
            ToolpathBuilder.ApplyLeadsFromForm(camApp, mainWindow)

            Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()

            ' Rows from both grids go through the same loop, the team settings grid first.
            For Each grid As DataGridView In {mainWindow.TeamSettingsGrid, mainWindow.SizingGrid}

                For rowIndex As Integer = 0 To grid.Rows.Count() - 1

                    Dim toolRow As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)

                    If toolRow IsNot Nothing AndAlso toolRow.Enabled Then

                        ' Rows the session accepts are processed there; all other enabled rows are
                        ' handled by layer name, and rows matching none of the three cases are
                        ' skipped.
                        If ToolpathOperations.IsEnabled(toolRow) Then

                            ToolpathOperations.ProcessSession(activeDrawing, session, toolRow)

                        Else

                            Select Case toolRow.Layer.ToString

                                Case StringTable.GetString345()
                                    If CamUtilities.ValidateSettings() Then
                                        ' The panel outline is built lazily and cached, so several
                                        ' rows on this layer all machine the same path instead of
                                        ' each creating a new one.
                                        If panelPath Is Nothing Then panelPath = CreatePanelPath(depthSetting)
                                        If panelPath IsNot Nothing Then
                                            ' Each row gets its own single-path collection
                                            ' wrapping the shared outline.
                                            Dim panelPaths As Paths = activeDrawing.CreatePathCollection

                                            panelPaths.Add(panelPath)
                                            ToolpathOperations.ApplyPathOperation(panelPaths, toolRow)
                                        End If
                                    End If

                                Case StringTable.GetString985()
                                    If CamUtilities.ValidateSettings() Then
                                        ' Cached in the same way as the panel outline.
                                        If insetPath Is Nothing Then insetPath = CreateInsetPath()
                                        If insetPath IsNot Nothing Then
                                            Dim insetPaths As Paths = activeDrawing.CreatePathCollection

                                            insetPaths.Add(insetPath)
                                            ToolpathOperations.ApplyPathOperation(insetPaths, toolRow)
                                        End If
                                    End If

                                Case StringTable.GetString256()
                                    ToolpathOperations.DrawPocketRectangle(activeDrawing, toolRow)

                            End Select
                        End If
                    End If
                Next
            Next

            ToolpathOperations.SaveDrawing(activeDrawing)

        End Sub

        ''' <summary>
        ''' Only the first enabled row on the panel layer whose offset succeeds is pocketed. If
        ''' selecting the tool file fails, the method returns before drawing the part rectangle or
        ''' saving.
        ''' </summary>
        Public Sub CutPocketLayer(width As Double, _
                                  length As Double, _
                                  thickness As Double, _
                                  lambda As Double, _
                                  toolName As String, _
                                  keepOpen As Boolean, _
                                  fileName As String)

            'Çizimi oluştur
            ToolpathOperations.DrawPatternCircles(camApp, activeDrawing, mainWindow)

            Dim depthSetting As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))

            'Handle larını aç
            For Each row As DataGridViewRow In mainWindow.TeamSettingsGrid.Rows

                ' Both check cells must be true for the row to be considered.
                If Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value) AndAlso Convert.ToBoolean(row.Cells(StringTable.GetString325()).Value) Then
                    Select Case Convert.ToString(row.Cells(StringTable.GetString326()).Value)

                        Case StringTable.GetString345()

                            Dim rowDepth As Double = NumericText.ParseObject(row.Cells(StringTable.GetString328()).Value)
                            Dim feed As Double = CSng(NumericText.ParseNumber(mainWindow.BottomMillingSpeed.Text))
                            Dim offsetValue As Double = NumericText.ParseObject(row.Cells(StringTable.GetString327()).Value)
                            ' Margin between the offset outline's bounding box and the outer
                            ' frame; for example, lambda 4 gives a frame 5 units larger on each
                            ' side.
                            Dim gap As Double = lambda + 1

                            Dim outline As Path = CreatePanelPath(depthSetting)

                            ' The outline is offset by one more than the row's value; if the call
                            ' does not return a Path, the next matching row is tried.
                            Dim offsetPath As Path = TryCast(camApp.Run(StringTable.GetString329(), outline, offsetValue + 1, False, False, StringTable.GetString984()), Path)

                            If offsetPath IsNot Nothing Then

                                camApp.Run(StringTable.GetString257())

                                ' The inner offset and outer frame get opposite tool sides, so the
                                ' pocket is cut between the two boundaries.
                                ToolpathOperations.SetToolSide(offsetPath, -1)

                                Dim frame As Path = activeDrawing.CreateRectangle(offsetPath.MinXL - gap, offsetPath.MinYL - gap, offsetPath.MaxXL + gap, offsetPath.MaxYL + gap)

                                ToolpathOperations.SetToolSide(frame, 1)

                                offsetPath.Color = AcamColor.acamLIGHTRED
                                frame.Color = AcamColor.acamLIGHTRED

                                ' Both boundaries must be selected before Pocket so it machines
                                ' them together.
                                frame.Selected = True
                                offsetPath.Selected = True

                                If Not ToolpathOperations.SelectToolFile(camApp, toolName) Then Exit Sub

                                Dim millData As MillData = camApp.CreateMillData

                                millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
                                millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()

                                millData.MaterialTop = ToolpathOperations.GetMaterialTop()
                                ' The final depth is measured down from the material top. For
                                ' example, a top of 0, a thickness of 18 and a row depth of 5 give
                                ' 0 - (18 - 5 + 1) = -14.
                                millData.FinalDepth = CSng(ToolpathOperations.GetMaterialTop() - (thickness - rowDepth + 1))
                                millData.CutFeed = CSng(feed)
                                millData.Pocket()

                                camApp.Run(StringTable.GetString257())

                                ' Stops after the first successful pocket.
                                Exit For

                            End If

                    End Select
                End If
            Next

            Dim layer As Layer = activeDrawing.CreateLayer(StringTable.GetString331())
            activeDrawing.SetLayer(layer)

            ' Full-size part outline, drawn on its own layer.
            activeDrawing.CreateRectangle(0, 0, width, length).Color = AcamColor.acamLIGHTRED

            ' Restores the default layer so geometry created afterwards does not land on this
            ' layer.
            activeDrawing.SetLayer(Nothing)

            If Not keepOpen Then

                ' The file name is built from the data folder, the sanitized name text and two
                ' table strings. The new drawing that follows is what CutAll continues working in.
                activeDrawing.SaveAs(AppState.DataFolder & StringTable.GetString12() & TitleNormalizer.ToSafeFileName(fileName) & StringTable.GetString332())
                camApp.[New]()

                DrawingUpdateController.SuspendScreenUpdates(camApp)

            End If

        End Sub

        ''' <summary>
        ''' Returns the sheet outline inset by the form's margins, with rounded corners, merged with
        ''' the handle shape when that is enabled.
        ''' </summary>
        Private Function CreatePanelPath(depth As Double) As Path
            'Sac

            Dim width As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text)
            Dim length As Double = NumericText.ParseNumber(mainWindow.PartLength.Text)
            Dim side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
            Dim top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)
            Dim bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)

            ' With width 600, length 400, side 20, top 30 and bottom 10, the corners are (20,10)
            ' and (580,370).
            Dim outline As Path = activeDrawing.CreateRectangle(side, bottom, width - side, length - top)

            Dim cornerRadius As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString881(), StringTable.GetString47()))

            ' A negative radius selects a reverse fillet of the same size, and zero still goes
            ' through Fillet.
            If cornerRadius < 0 Then
                outline.ReverseFillet(Math.Abs(cornerRadius))
            Else
                outline.Fillet(cornerRadius)
            End If

            If mainWindow.HandleEnabled.Checked Then

                Dim handlePath As Path = ToolpathBuilder.BuildToolpath(camApp, mainWindow, depth, True)

                If handlePath IsNot Nothing Then
                    ' The handle is merged into the outline; the handle path is deleted either
                    ' way, and if the merge fails the plain outline is kept.
                    Dim merged As Path = TryCast(camApp.Run(StringTable.GetString343(), outline, handlePath, False, True, True, True), Path)
                    handlePath.Delete()

                    If merged IsNot Nothing Then outline = merged
                End If

            End If

            Return outline

        End Function

        ''' <summary>
        ''' Uses the same rectangle as CreatePanelPath, shrunk by a further inset on every side,
        ''' with its own corner radius and no handle.
        ''' </summary>
        Private Function CreateInsetPath() As Path

            Dim width As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text)
            Dim length As Double = NumericText.ParseNumber(mainWindow.PartLength.Text)
            Dim side As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
            Dim top As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)
            Dim bottom As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)

            Dim inset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString870(), StringTable.GetString47()))

            ' With the example margins and an inset of 5, the corners become (25,15) and
            ' (575,365).
            Dim outline As Path = activeDrawing.CreateRectangle(side + inset, bottom + inset, width - side - inset, length - top - inset)

            Dim cornerRadius As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString874(), StringTable.GetString47()))

            If cornerRadius < 0 Then
                outline.ReverseFillet(Math.Abs(cornerRadius))
            Else
                outline.Fillet(cornerRadius)
            End If

            Return outline

        End Function

    End Module
End Namespace
