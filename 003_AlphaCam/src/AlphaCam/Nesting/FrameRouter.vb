' Builds a frame job in a new router drawing from the part sizes on the main form and the rows of
' its two settings grids. RunFrameJob may first draw the part outline through SaveFrameDrawing. It
' then sends each enabled row either to the shared CAM session or to frame lines or an inner
' pocket. The frame lines and the pocket are each built at most once per run and then reused. The
' geometry helpers reread the form and grid values on every call.
#Region " Imports "

Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

#End Region

Namespace AlphaCam.Nesting
#Region " alphacam_konveyor_dekup "

Module FrameRouter

	Private ReadOnly camApp As AlphaCAMRouter.App = AppState.RouterApp
	''' <summary>
	''' Read through the app on every access, so after camApp.[New]() it returns the new drawing.
	''' </summary>
	Private ReadOnly Property camDrawing As Drawing
		Get
			Return camApp.ActiveDrawing
		End Get
	End Property
	Private ReadOnly partForm As MainForm = My.Forms.MainForm

	Private Function ToSingle(ByVal value As Double) As Single
		Return CSng(value)
	End Function

	Public Sub RunFrameJob()
		camApp.[New]()
		DrawingUpdateController.SuspendScreenUpdates(camApp)
		Dim framePaths As Paths = Nothing
		Dim pocketPaths As Paths = Nothing
		' IsDirty is passed as skipSave, so a dirty state both skips the SaveAs and ends the run
		' right after saving the drawing.
		If (Not AppState.IsRunning AndAlso partForm.BottomSurface.Checked) Then
			SaveFrameDrawing(NumericText.ParseNumber(partForm.PartWidthTextBox.Text), NumericText.ParseNumber(partForm.PartLength.Text), AppState.IsDirty, AppState.Log.ToString())
			If (AppState.IsDirty) Then
				ToolpathOperations.SaveDrawing(camDrawing)
				Return
			End If
		End If
		ToolpathBuilder.ApplyLeadsFromForm(camApp, partForm)
		Dim session As ToolpathOperations.CamSession = ToolpathOperations.CreateSession()

		' Team grid rows are handled before sizing grid rows. A row that IsEnabled accepts goes to
		' the session and skips the layer match.
		For Each grid As DataGridView In {partForm.TeamSettingsGrid, partForm.SizingGrid}
			For rowIndex = 0 To grid.Rows.Count - 1
				Dim settingsRow As CamUtilities.ToolRow = CamUtilities.ReadToolRow(grid, rowIndex)
				If ((settingsRow Is Nothing) OrElse (Not settingsRow.Enabled)) Then Continue For
				If ToolpathOperations.IsEnabled(settingsRow) Then
					ToolpathOperations.ProcessSession(camDrawing, session, settingsRow)
					Continue For
				End If
				Select Case settingsRow.Layer().ToString()
					Case StringTable.GetString317()
						If Not CamUtilities.ValidateSettings() Then Continue For
						' Built only when a validated row first needs it, so later rows on the
						' same layer reuse the same paths.
						If framePaths Is Nothing Then
							framePaths = CreateFrameLines()
						End If
						ToolpathOperations.ApplyPathOperation(framePaths, settingsRow)
					Case StringTable.GetString985()
						If Not CamUtilities.ValidateSettings() Then Continue For
						If pocketPaths Is Nothing Then
							pocketPaths = CreateInnerPocket()
						End If
						ToolpathOperations.ApplyPathOperation(pocketPaths, settingsRow)
					Case StringTable.GetString256()
						ToolpathOperations.DrawPocketRectangle(camDrawing, settingsRow)
				End Select
			Next
		Next

		ToolpathOperations.SaveDrawing(camDrawing)
	End Sub

	''' <summary>
	''' The outline rectangle runs from (0,0) to (partWidth, partLength) on its own layer, and
	''' SetLayer(Nothing) keeps later geometry off that layer. Unless skipSave is set, the drawing
	''' is saved under a file-safe form of outputName and a command is run. The drawing stays open,
	''' so RunFrameJob keeps adding to it.
	''' </summary>
	Public Sub SaveFrameDrawing(ByVal partWidth As Double, ByVal partLength As Double, ByVal skipSave As Boolean, ByVal outputName As String)
		ToolpathOperations.DrawPatternCircles(camApp, camDrawing, partForm)
		Dim outlineLayer As Layer = camDrawing.CreateLayer(StringTable.GetString331())
		camDrawing.SetLayer(outlineLayer)
		Dim outline As Path = camDrawing.CreateRectangle(0, 0, partWidth, partLength)
		outline.Color = CType(12, AcamColor)
		camDrawing.SetLayer(Nothing)

		If (Not skipSave) Then
			camDrawing.SaveAs(System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(outputName) & StringTable.GetString332()))
			camApp.Run(StringTable.GetString333())
		End If
	End Sub

	''' <summary>
	''' Makes four open lines, each inset by its edge value plus the grid gap. With width 600,
	''' length 800, side 50, bottom 40, top 30 and gap 5, vertical lines at x=55 and x=545 span y
	''' 0..800. Horizontal lines at y=45 and y=765 run between them.
	''' </summary>
	Private Function CreateFrameLines() As Paths
		Dim partWidth As Double = NumericText.ParseNumber(partForm.PartWidthTextBox.Text)
		Dim partLength As Double = NumericText.ParseNumber(partForm.PartLength.Text)
		Dim topEdge As Double = NumericText.ParseNumber(partForm.PartTop.Text)
		Dim bottomEdge As Double = NumericText.ParseNumber(partForm.PartBottom.Text)
		Dim sideEdge As Double = NumericText.ParseNumber(partForm.PartSide.Text)
		Dim edgeGap As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString346(), StringTable.GetString47()))
		Dim lines As Paths = camDrawing.CreatePathCollection()
		Dim geometry As Geo2D = camDrawing.Create2DGeometry(sideEdge + edgeGap, partLength)
		geometry.AddLine(sideEdge + edgeGap, 0)
		lines.Add(geometry.Finish())
		geometry = camDrawing.Create2DGeometry(sideEdge + edgeGap, bottomEdge + edgeGap)
		geometry.AddLine(partWidth - sideEdge - edgeGap, bottomEdge + edgeGap)
		lines.Add(geometry.Finish())
		geometry = camDrawing.Create2DGeometry(partWidth - sideEdge - edgeGap, 0)
		geometry.AddLine(partWidth - sideEdge - edgeGap, partLength)
		lines.Add(geometry.Finish())
		geometry = camDrawing.Create2DGeometry(partWidth - sideEdge - edgeGap, partLength - topEdge - edgeGap)
		geometry.AddLine(sideEdge + edgeGap, partLength - topEdge - edgeGap)
		lines.Add(geometry.Finish())
		Return lines
	End Function

	Private Function CreateInnerPocket() As Paths
		Dim partWidth As Double = NumericText.ParseNumber(partForm.PartWidthTextBox.Text)
		Dim partLength As Double = NumericText.ParseNumber(partForm.PartLength.Text)
		Dim topEdge As Double = NumericText.ParseNumber(partForm.PartTop.Text)
		Dim bottomEdge As Double = NumericText.ParseNumber(partForm.PartBottom.Text)
		Dim sideEdge As Double = NumericText.ParseNumber(partForm.PartSide.Text)
		Dim frameGap As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString870(), StringTable.GetString47()))
		Dim cornerFillet As Double = NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString874(), StringTable.GetString47()))
		Dim innerLeft = sideEdge + frameGap
		Dim innerBottom = bottomEdge + frameGap
		Dim innerRight = partWidth - sideEdge - frameGap
		Dim innerTop = partLength - topEdge - frameGap
		Dim pockets As Paths = camDrawing.CreatePathCollection()

		' Returns an empty collection when the inset leaves no width or height. With 600 by 800,
		' side 50, bottom 40, top 30 and gap 10, the pocket runs from (60,50) to (540,760).
		If (innerRight > innerLeft AndAlso innerTop > innerBottom) Then
			Dim pocket As Path = camDrawing.CreateRectangle(innerLeft, innerBottom, innerRight, innerTop)

			' A negative fillet value becomes a reverse fillet of its size, while zero still goes
			' to Fillet.
			If (cornerFillet < 0) Then
				pocket.ReverseFillet(Math.Abs(cornerFillet))
			Else
				pocket.Fillet(cornerFillet)
			End If

			pockets.Add(pocket)
		End If

		Return pockets
	End Function

End Module

#End Region
End Namespace
