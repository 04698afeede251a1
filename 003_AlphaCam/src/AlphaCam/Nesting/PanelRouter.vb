' Builds a panel job in a new router drawing: an outline that is either rectangular or arched and
' may be trimmed by a handle, plus a grid of pockets inside it. The main form and its settings
' grids drive both. RouteGridPaths may first run ProcessPockets for the bottom face. It then
' dispatches each enabled grid row by its normalized layer name to the shared CAM session, the
' outline, the pockets or a pocket rectangle. CreatePanelPaths builds both the single outline and
' the pocket collection, and ProcessPockets reuses that pocket geometry to cut a bottom pocket
' around it.
#Region " Imports "

Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

#End Region

Namespace AlphaCam.Nesting
#Region " alphacam_islenc_dekup "

Module PanelRouter

	''' <summary>
	''' The app and form fields are read once, when the module is first used. The drawing is
	''' read from the app on each use, so it follows camApp.[New]().
	''' </summary>
	Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
	Private ReadOnly Property camDrawing As Drawing
		Get
			Return camApp.ActiveDrawing
		End Get
	End Property
	Private ReadOnly partForm As MainForm = My.Forms.MainForm
	Private Function ToSingle(ByVal value As Double) As Single
		Return CSng(value)
	End Function

	Public Sub RouteGridPaths()
		camApp.[New]()
		DrawingUpdateController.SuspendScreenUpdates(camApp)
		Dim outlinePaths As Paths = Nothing
		Dim pocketPaths As Paths = Nothing
		' IsDirty both suppresses the save inside ProcessPockets and ends the run here after
		' saving. When IsDirty is false, ProcessPockets saves and opens a new drawing, so the rows
		' below build into that new drawing through camDrawing.
		If (Not AppState.IsRunning AndAlso partForm.BottomSurface.Checked) Then
			ProcessPockets(NumericText.ParseNumber(partForm.PartWidthTextBox.Text), NumericText.ParseNumber(partForm.PartLength.Text), NumericText.ParseNumber(partForm.PlateThickness.Text), NumericText.ParseNumber(partForm.LambdaValue.Text), AppState.IsDirty, AppState.Log.ToString())
			If (AppState.IsDirty) Then
				ToolpathOperations.SaveDrawing(camDrawing)
				Return
			End If
		End If
		ToolpathBuilder.ApplyLeadsFromForm(camApp, partForm)
		Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()

		For Each grid As DataGridView In {partForm.TeamSettingsGrid, partForm.SizingGrid}
			For rowIndex = 0 To grid.Rows.Count - 1
				Dim settingsRow As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)
				If ((settingsRow Is Nothing) OrElse (Not settingsRow.Enabled)) Then Continue For
				If ToolpathOperations.IsEnabled(settingsRow) Then
					ToolpathOperations.ProcessSession(camDrawing, session, settingsRow)
					Continue For
				End If
				Select Case NormalizeLayerName(settingsRow.Layer())
					Case StringTable.GetString961()
						If Not CamUtilities.ValidateSettings() Then Continue For
						' CreatePanelPaths(False) returns one Path, which is wrapped in a
						' collection once and reused by later outline rows. The pocket case gets a
						' ready collection from CreatePanelPaths(True).
						If outlinePaths Is Nothing Then
							outlinePaths = camDrawing.CreatePathCollection()
							Dim firstPath As Path = CType(CreatePanelPaths(False), Path)
							If firstPath IsNot Nothing Then
								outlinePaths.Add(firstPath)
							End If
						End If
						ToolpathOperations.ApplyPathOperation(outlinePaths, settingsRow)
					Case StringTable.GetString976()
						If Not CamUtilities.ValidateSettings() Then Continue For
						If pocketPaths Is Nothing Then
							pocketPaths = CType(CreatePanelPaths(True), Paths)
						End If
						ToolpathOperations.ApplyPathOperation(pocketPaths, settingsRow)
					Case StringTable.GetString962()
						ToolpathOperations.DrawPocketRectangle(camDrawing, settingsRow)
				End Select
			Next
		Next

		ToolpathOperations.SaveDrawing(camDrawing)
	End Sub

	''' <summary>
	''' Replaces Nothing first, then trims and lowercases the text. A chain of replacements follows,
	''' in which several source strings are each rewritten to one shared target, so differently
	''' written names reach the same Case. The replacements run in order and each sees the text left
	''' by those before it, so reordering them can change the result.
	''' </summary>
	Private Function NormalizeLayerName(ByVal text As String) As String
		Return If(text, StringTable.GetString8()).Trim().ToLowerInvariant().Replace(StringTable.GetString977(), StringTable.GetString266()).Replace(StringTable.GetString265(), StringTable.GetString266()).Replace(StringTable.GetString267(), StringTable.GetString266()).Replace(StringTable.GetString978(), StringTable.GetString263()).Replace(StringTable.GetString262(), StringTable.GetString263()).Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString979(), StringTable.GetString263()).Replace(StringTable.GetString980(), StringTable.GetString269()).Replace(StringTable.GetString268(), StringTable.GetString269()).Replace(StringTable.GetString270(), StringTable.GetString269()).Replace(StringTable.GetString981(), StringTable.GetString272()).Replace(StringTable.GetString271(), StringTable.GetString272()).Replace(StringTable.GetString273(), StringTable.GetString272()).Replace(StringTable.GetString982(), StringTable.GetString260()).Replace(StringTable.GetString259(), StringTable.GetString260()).Replace(StringTable.GetString261(), StringTable.GetString260()).Replace(StringTable.GetString983(), StringTable.GetString275()).Replace(StringTable.GetString274(), StringTable.GetString275()).Replace(StringTable.GetString276(), StringTable.GetString275()).Replace(StringTable.GetString118(), StringTable.GetString8()).Replace(StringTable.GetString279(), StringTable.GetString8()).Replace(StringTable.GetString119(), StringTable.GetString8())
	End Function

	Public Sub ProcessPockets(ByVal partWidth As Double, ByVal partLength As Double, ByVal plateThickness As Double, ByVal lambda As Double, ByVal skipSave As Boolean, ByVal outputName As String)
		ToolpathOperations.DrawPatternCircles(camApp, camDrawing, partForm)

		' Only the first team grid row with both check cells true and layer cell equal to
		' GetString317 drives the bottom pocket. Exit For ends the loop after that row.
		For Each row As DataGridViewRow In partForm.TeamSettingsGrid.Rows

			If (Convert.ToBoolean(row.Cells.Item(StringTable.GetString324()).Value) AndAlso Convert.ToBoolean(row.Cells.Item(StringTable.GetString325()).Value) AndAlso Convert.ToString(row.Cells.Item(StringTable.GetString326()).Value) = StringTable.GetString317()) Then
				Dim offsetValue As Double = NumericText.ParseObject(row.Cells.Item(StringTable.GetString327()).Value)
				Dim cutDepth As Double = NumericText.ParseObject(row.Cells.Item(StringTable.GetString328()).Value)
				Dim feedValue As Double = NumericText.ParseNumber(partForm.BottomMillingSpeed.Text)
				Dim margin As Double = lambda + 1
				Dim panelPaths = CreatePanelPaths(True)
				If (panelPaths Is Nothing) Then
					Continue For
				End If

				Dim sourcePaths = CType(panelPaths, Paths)
				Dim pocketPaths As Paths = camDrawing.CreatePathCollection()
				' The bounds start inverted so the first offset path sets them. If no offset
				' returns a Path, maxX stays below minX and the row is skipped at the check below.
				Dim minX As Double = Double.MaxValue
				Dim minY As Double = Double.MaxValue
				Dim maxX As Double = Double.MinValue
				Dim maxY As Double = Double.MinValue

				' Each pocket shape is offset by the row's offset value plus one through an app
				' command. The source shape is deleted whether or not the offset succeeded.
				For Each sourcePath As Path In sourcePaths
					Dim offsetPath As Path = TryCast(camApp.Run(StringTable.GetString329(), sourcePath, offsetValue + 1, False, False, StringTable.GetString342()),
						Path)
					If (offsetPath IsNot Nothing) Then
						If (offsetPath.MinXL() < minX) Then minX = offsetPath.MinXL()
						If (offsetPath.MinYL() < minY) Then minY = offsetPath.MinYL()
						If (offsetPath.MaxXL() > maxX) Then maxX = offsetPath.MaxXL()
						If (offsetPath.MaxYL() > maxY) Then maxY = offsetPath.MaxYL()
						offsetPath.Color = CType(12, AcamColor)
						offsetPath.ToolInOut = CType(-1, AcamToolInOut)
						pocketPaths.Add(offsetPath)
					End If
					sourcePath.Delete()
				Next

				If (maxX < minX) Then Continue For
				' The offsets' bounding box is widened by margin = lambda + 1 on each side.
				' Offsets spanning (60,50)-(540,760) with lambda 4 give a rectangle from (55,45)
				' to (545,765). The rectangle gets ToolInOut 1 where the offsets got -1, and all
				' of these paths are then selected for the pocket.
				Dim boundary As Path = camDrawing.CreateRectangle(minX - margin, minY - margin, maxX + margin, maxY + margin)
				boundary.Color = CType(12, AcamColor)
				boundary.ToolInOut = CType(1, AcamToolInOut)
				pocketPaths.Add(boundary)
				camApp.Run(StringTable.GetString257())

				For Each pth As Path In pocketPaths
					pth.Selected = True
				Next

				' If the tool file cannot be selected, the whole method returns, skipping the
				' outline rectangle and the save.
				If (Not ToolpathOperations.SelectToolFile(camApp, partForm.BottomMilling.Text)) Then Return
				Dim pocketData As MillData = camApp.CreateMillData()
				pocketData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
				pocketData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
				pocketData.MaterialTop = ToolpathOperations.GetMaterialTop()
				' The depth is material top minus (plateThickness - cutDepth + 1). With top 18,
				' thickness 18 and cut depth 6, it is 18 - 13 = 5.
				pocketData.FinalDepth = ToSingle(ToolpathOperations.GetMaterialTop() - (plateThickness - cutDepth + 1))
				pocketData.CutFeed = ToSingle(feedValue)
				pocketData.Pocket()
				camApp.Run(StringTable.GetString257())
				Exit For
			End If
		Next

		Dim outlineLayer As Layer = camDrawing.CreateLayer(StringTable.GetString331())
		camDrawing.SetLayer(outlineLayer)
		Dim outline As Path = camDrawing.CreateRectangle(0, 0, partWidth, partLength)
		outline.Color = CType(12, AcamColor)
		camDrawing.SetLayer(Nothing)

		' After saving, a new drawing is opened and screen updates are suspended again, so
		' RouteGridPaths continues in a fresh drawing.
		If (Not skipSave) Then
			camDrawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(outputName) & StringTable.GetString332()))
			camApp.[New]()
			DrawingUpdateController.SuspendScreenUpdates(camApp)
		End If
	End Sub

	''' <summary>
	''' Builds the inner outline from the part size, less the edge values and the edge gap. With
	''' asPockets False it returns that single Path. With asPockets True it returns a Paths
	''' collection of grid cells clipped to an offset of the outline, and the helper geometry is
	''' deleted.
	''' </summary>
	Private Function CreatePanelPaths(ByVal asPockets As Boolean) As Object
		Dim partLength As Double = NumericText.ParseNumber(partForm.PartLength.Text)
		Dim partWidth As Double = NumericText.ParseNumber(partForm.PartWidthTextBox.Text)
		Dim topEdge As Double = NumericText.ParseNumber(partForm.PartTop.Text)
		Dim bottomEdge As Double = NumericText.ParseNumber(partForm.PartBottom.Text)
		Dim sideEdge As Double = NumericText.ParseNumber(partForm.PartSide.Text)
		Dim archHeight As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString880(), StringTable.GetString47()))
		Dim handleOffset As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString344(), StringTable.GetString47()))
		Dim frameWidth As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString871(), StringTable.GetString47()))
		Dim edgeGap As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
		Dim outerFillet As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString881(), StringTable.GetString47()))
		Dim innerFillet As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString882(), StringTable.GetString47()))
		Dim innerLeft = sideEdge + edgeGap
		Dim innerRight = partWidth - sideEdge - edgeGap
		Dim innerBottom = bottomEdge + edgeGap
		Dim innerTop = partLength - topEdge - edgeGap
		Dim outline As Path

		' A non-positive arch height gives a plain rectangle; otherwise the top is three arcs.
		' With inner span 480 and arch height 100: span/8*2 = 120, arcInset = 66 and arcDrop = 87.
		' The sides rise to innerTop - 100, and the outer arcs meet the middle one at innerTop -
		' 50, 120 in from each side. The middle arc passes through (partWidth/2, innerTop), which
		' is the inner centre because the side inset is the same on both sides.
		If (archHeight <= 0) Then
			outline = camDrawing.CreateRectangle(innerLeft, innerBottom, innerRight, innerTop)
		Else
			Dim span = innerRight - innerLeft
			Dim arcInset = ((span / 8) * 2 * 0.55)
			Dim arcDrop = archHeight * 0.87
			Dim geometry As Geo2D = camDrawing.Create2DGeometry(innerLeft, innerBottom)
			geometry.AddLine(innerRight, innerBottom)
			geometry.AddLine(innerRight, innerTop - archHeight)
			geometry.AddArc2Point(innerRight - arcInset, innerTop - arcDrop, innerRight - ((span / 8) * 2), innerTop - (archHeight / 2))
			geometry.AddArc2Point((partWidth / 2), innerTop, innerLeft + ((span / 8) * 2), innerTop - (archHeight / 2))
			geometry.AddArc2Point(innerLeft + arcInset, innerTop - arcDrop, innerLeft, innerTop - archHeight)
			geometry.AddLine(innerLeft, innerBottom)
			outline = geometry.Finish()
		End If

		If (Not asPockets) Then

			' A zero outer fillet leaves the corners as they are, and a negative one becomes a
			' reverse fillet of its size.
			If (outerFillet <> 0) Then
				If (outerFillet < 0) Then
					outline.ReverseFillet(Math.Abs(outerFillet))
				Else
					outline.Fillet(outerFillet)
				End If
			End If

			If (partForm.HandleEnabled.Checked) Then
				Dim handlePath As Path = ToolpathBuilder.BuildToolpath(camApp, partForm, handleOffset, True)

				If (handlePath IsNot Nothing) Then
					' The combined result replaces the outline only when it is a Path. The handle
					' helper is then deleted, and any failure of that Delete is ignored.
					Dim trimmed As Path = TryCast(camApp.Run(StringTable.GetString343(), outline, handlePath, False, True, True, True), Path)

					If (trimmed IsNot Nothing) Then
						outline = trimmed
					End If

					Try
						handlePath.Delete()
					Catch
					End Try
				End If
			End If

			Return outline
		End If

		Dim gap As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString878(), StringTable.GetString47()))
		Dim rowCount As Integer = CInt(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString351(), StringTable.GetString47())))
		Dim columnCount As Integer = CInt(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString349(), StringTable.GetString47())))
		' Cells share the inner area less one frame width on each side and the gaps between cells.
		' Inner width 480, frame 40, gap 20 and 3 columns give (480 - 80 - 40) / 3 = 120, with
		' cells starting at innerLeft + 40 + i * 140. With a count of zero, the loops below run no
		' iterations.
		Dim cellWidth = ((innerRight - innerLeft - 2 * frameWidth - gap * (columnCount - 1)) / columnCount)
		Dim cellHeight = ((innerTop - innerBottom - 2 * frameWidth - gap * (rowCount - 1)) / rowCount)
		Dim pockets As Paths = camDrawing.CreatePathCollection()
		' The clip boundary is the outline offset by frameWidth - 0.01, and the pocket handle cut
		' is built with handleOffset + frameWidth.
		Dim boundary As Path = TryCast(camApp.Run(StringTable.GetString329(), outline, frameWidth - 0.01, False, False, StringTable.GetString984()), Path)
		Dim handleCut As Path = Nothing

		If (partForm.HandleEnabled.Checked) Then
			handleCut = ToolpathBuilder.BuildToolpath(camApp, partForm, handleOffset + frameWidth, True)
		End If

		For columnIndex As Integer = 0 To columnCount - 1

			For rowIndex As Integer = 0 To rowCount - 1
				Dim cellX = innerLeft + frameWidth + (columnIndex * (cellWidth + gap))
				Dim cellY = innerBottom + frameWidth + (rowIndex * (cellHeight + gap))
				Dim cell As Path = camDrawing.CreateRectangle(cellX, cellY, (cellX + cellWidth), (cellY + cellHeight))
				' A cell that the clip does not return as a Path is deleted. Any other cell gets
				' the inner fillet, with the same sign rule as the outer one, and is trimmed by
				' the handle cut before being added.
				Dim clipped As Path = TryCast(camApp.Run(StringTable.GetString343(), cell, boundary, False, False, True, False), Path)

				If (clipped IsNot Nothing) Then

					If (innerFillet <> 0) Then
						If (innerFillet < 0) Then
							clipped.ReverseFillet(Math.Abs(innerFillet))
						Else
							clipped.Fillet(innerFillet)
						End If
					End If

					If (handleCut IsNot Nothing) Then
						Dim trimmed As Path = TryCast(camApp.Run(StringTable.GetString343(), clipped, handleCut, False, True, True, False), Path)

						If (trimmed IsNot Nothing) Then
							clipped = trimmed
						End If
					End If

					pockets.Add(clipped)
				Else

					Try
						cell.Delete()
					Catch
					End Try
				End If
			Next
		Next

		' Helper geometry is removed so only the pockets stay in the drawing. A failing Delete
		' does not stop the Deletes that follow it.
		Try
			outline.Delete()
		Catch
		End Try
		Try
			If (boundary IsNot Nothing) Then
				boundary.Delete()
			End If
		Catch
		End Try
		Try
			If (handleCut IsNot Nothing) Then
				handleCut.Delete()
			End If
		Catch
		End Try

		Return pockets
	End Function

End Module

#End Region
End Namespace
