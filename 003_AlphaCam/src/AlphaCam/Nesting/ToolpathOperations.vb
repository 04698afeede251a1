' Turns a tool row and values typed on the main form into AlphaCAM router machining on the active
' drawing. CreateSettings converts a ToolRow into OperationSettings. ApplyPathOperation or
' ApplyPathsByIndex then chooses the paths (originals or temporary copies), sets their tool side
' and selects them. RunOperation then loads the tool file and runs a rough/finish, pocket or
' engrave through MillData, whose levels all come from GetTopLevel. The module-level
' currentSession is set by CreateSession and PrepareSessionPaths and read by AddContainedPaths.
' Contained paths are therefore only added to a pocket after a session has been committed, for
' example through ProcessSession. The module also draws and machines a part rectangle, places and
' drills hinge circles, cuts a named polyline layer and saves the drawing.
Imports System.IO
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module ToolpathOperations
    ''' <summary>
    ''' Captured once when the module initializes, so members using this field keep that reference;
    ''' CutWavesLayer and the methods taking a camApp argument use their own reference instead.
    ''' </summary>
    Private ReadOnly routerApp As AlphaCAMRouter.App = AppState.RouterApp
    Private ReadOnly hostForm As MainForm = My.Forms.MainForm
    ''' <summary>
    ''' Written by CreateSession and PrepareSessionPaths and read only by AddContainedPaths, so
    ''' pocketing pulls in contained paths from whichever session was created or prepared last.
    ''' </summary>
    Private currentSession As CamSession
    ''' <summary>
    ''' Parsed once at module initialization, so later edits to the bottom-hinge drill box do not
    ''' change the depth DrillBottomHinge uses.
    ''' </summary>
    Private ReadOnly drillDepth As Double = NumericText.ParseNumber(hostForm.BottomHingeDrill.Text)
    ''' <summary>
    ''' Matches the trimmed, lower-cased text against fixed groups of strings and returns 1, 2 or 3,
    ''' which CreateSettings casts to OperationKind; Nothing is treated as GetString8, and unmatched
    ''' text falls back to 1, the same as the first group.
    ''' </summary>
    Private Function ParseOperationKind(ByVal kindText As String) As Integer
        Select Case (If(kindText, StringTable.GetString8()).Trim().ToLowerInvariant())
            Case StringTable.GetString248(), StringTable.GetString249(), StringTable.GetString250()
                Return 1
            Case StringTable.GetString251(), StringTable.GetString252(), StringTable.GetString253()
                Return 2
            Case StringTable.GetString254(), StringTable.GetString255()
                Return 3
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Returns Nothing for a missing tool, which every caller treats as a reason to stop. Tool
    ''' columns are copied as the code pairs them: Corners picks the kind, the sign of Direction
    ''' later gives the tool side, Diameter becomes the depth below the top level, and Depth becomes
    ''' the stock. Clearance is only read by the Verify check in RunOperation.
    ''' </summary>
    Private Function CreateSettings(ByVal tool As CamUtilities.ToolRow,
                       Optional ByVal mode As OperationMode = OperationMode.Normal,
                       Optional ByVal clearance As Double = 18.0) As OperationSettings
        If tool Is Nothing Then
            Return Nothing
        End If

        Dim settings As New OperationSettings()
        settings.Label = (If(tool.ToolName, StringTable.GetString8())).Trim()
        settings.Kind = CType(ParseOperationKind(tool.Corners), OperationKind)
        settings.Mode = mode
        settings.ToolNumber = tool.Direction
        settings.StartDepth = tool.Diameter
        settings.CutFeed = tool.Feedrate
        settings.Stock = tool.Depth
        settings.NumberOfCuts = tool.Passes
        settings.Clearance = clearance
        Return settings
    End Function
    ''' <summary>
    ''' Levels are fixed offsets from GetTopLevel: with cut 0 and thickness 18, safe rapid is 38,
    ''' rapid down is 23 and material top is 18. A zero or negative feed leaves MillData's own
    ''' CutFeed untouched.
    ''' </summary>
    Private Function CreateMillData(ByVal settings As OperationSettings,
                       ByVal finalDepth As Single) As AlphaCAMRouter.MillData
        Dim millData As AlphaCAMRouter.MillData = routerApp.CreateMillData()
        With millData
            .XYCorners = CType(1, AcamCorners)
            .SafeRapidLevel = GetSafeRapidLevel()
            .RapidDownTo = GetRapidDownLevel()
            .MaterialTop = GetMaterialTop()
            .FinalDepth = finalDepth
            If settings.CutFeed > 0 Then
                .CutFeed = CSng(settings.CutFeed)
            End If
            ' Tells rough/finish to take earlier machining into account; stock and cut count come
            ' straight from the tool row.
            .RoughFinishUsePreviousMachining = True
            .Stock = CSng(settings.Stock)
            .NumberOfCuts = settings.NumberOfCuts
        End With
        Return millData
    End Function
    ''' <summary>
    ''' Machines whatever the caller has already selected. If the tool file cannot be selected the
    ''' call returns quietly, leaving the selection for the caller to clear.
    ''' </summary>
    Private Sub RunOperation(ByVal settings As OperationSettings)
        If settings Is Nothing OrElse Not SelectToolFile(routerApp, settings.Label) Then
            Return
        End If

        Try
            Dim materialTop As Double = GetMaterialTop()
            Dim finalDepth As Double = GetFinalDepth(settings.StartDepth)
            Dim millData As AlphaCAMRouter.MillData = CreateMillData(settings, CSng(finalDepth))
            Dim toolPaths As AlphaCAMRouter.Paths = Nothing

            ' Only RoughFinish's returned paths are kept; for pocketing and engraving toolPaths
            ' stays Nothing, so RenamePaths below does nothing for them.
            Select Case settings.Kind
                Case OperationKind.Pocketing
                    millData.Pocket()
                Case OperationKind.Engraving
                    millData.Engrave()
                Case Else
                    toolPaths = millData.RoughFinish()
            End Select
            ' Because finalDepth is the top level minus StartDepth, the difference is StartDepth,
            ' up to Single rounding that the 0.01 tolerance absorbs. With clearance 18, a
            ' StartDepth of 18 gives 18 >= 17.99 and the paths are renamed, while 17.5 is not.
            If (settings.Mode = OperationMode.Verify AndAlso (materialTop - finalDepth) >= settings.Clearance - 0.01) Then
                RenamePaths(toolPaths)
            End If
        Catch ex As Exception
            ' MillData failures are shown to the user and not rethrown, so callers carry on with
            ' their clean-up steps.
            MsgBox(Messages.Format(Messages.Text70, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Walks the collection with indexes 1 to Count and gives every path the same name, the string
    ''' DrawPocketRectangle also uses for its cut layer name.
    ''' </summary>
    Private Sub RenamePaths(ByVal toolPaths As AlphaCAMRouter.Paths)
        If toolPaths Is Nothing Then
            Return
        End If

        For index As Integer = 1 To toolPaths.Count
            Dim pathItem As AlphaCAMRouter.Path = toolPaths.Item(index)
            If pathItem IsNot Nothing Then
                pathItem.Name = StringTable.GetString256()
            End If
        Next
    End Sub
    ''' <summary>
    ''' When the tool layer carries the path prefix, the given paths are machined and keep their new
    ''' tool side. Otherwise each path is copied, the copies are machined, and all copies are
    ''' deleted afterwards. Duplicates are dropped through ContainsPath.
    ''' </summary>
    Public Sub ApplyPathOperation(ByVal sourcePaths As AlphaCAMRouter.Paths,
                ByVal tool As CamUtilities.ToolRow)
        If sourcePaths Is Nothing OrElse sourcePaths.Count() = 0 Then
            Exit Sub
        End If
        Dim settings As OperationSettings = CreateSettings(tool)
        If settings Is Nothing Then
            Exit Sub
        End If
        Dim usesOriginal As Boolean = HasPathPrefix(tool.Layer)
        Dim targetPaths As New List(Of AlphaCAMRouter.Path)()
        Dim copiedPaths As New List(Of AlphaCAMRouter.Path)()
        For Each sourcePath As AlphaCAMRouter.Path In sourcePaths
            If sourcePath Is Nothing Then
                Continue For
            End If
            Dim workPath As AlphaCAMRouter.Path = sourcePath
            If Not usesOriginal Then
                workPath = sourcePath.Copy()
                If workPath IsNot Nothing Then
                    copiedPaths.Add(workPath)
                End If
            End If
            If workPath IsNot Nothing Then
                ' Only the sign of ToolNumber matters; in original mode this changes the source
                ' path itself.
                SetToolSide(workPath, settings.ToolNumber)
                If Not ContainsPath(targetPaths, workPath) Then
                    targetPaths.Add(workPath)
                End If
            End If
        Next
        ' Only copy mode pulls in closed session paths that lie inside the targets, and those
        ' copies are added to copiedPaths so they are deleted with the rest.
        If settings.Kind = OperationKind.Pocketing AndAlso Not usesOriginal Then
            AddContainedPaths(targetPaths, copiedPaths)
        End If
        If targetPaths.Count = 0 Then
            Exit Sub
        End If

        ' The same router command is run just before the targets are selected and again after
        ' machining, the same bracket DrawPocketRectangle and CutWavesLayer use.
        routerApp.Run(StringTable.GetString257())
        For Each targetPath As AlphaCAMRouter.Path In targetPaths
            targetPath.Selected = True
        Next
        RunOperation(settings)
        routerApp.Run(StringTable.GetString257())
        ' Deletes the newest copies first; each failure is swallowed so one bad path does not keep
        ' the remaining copies in the drawing.
        For index As Integer = copiedPaths.Count() - 1 To 0 Step -1
            Dim copiedPath As AlphaCAMRouter.Path = copiedPaths(index)
            If copiedPath IsNot Nothing Then
                Try
                    copiedPath.Delete()
                Catch
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' True only when the tool's layer, after NormalizeText, starts with the path prefix.
    ''' </summary>
    Public Function IsEnabled(ByVal tool As CamUtilities.ToolRow) As Boolean
        If tool Is Nothing Then
            Return False
        End If

        Return HasPathPrefix(tool.Layer)
    End Function
    ''' <summary>
    ''' Starts the import without committing it; WorkPaths stays empty until PrepareSessionPaths
    ''' commits the profile.
    ''' </summary>
    Public Function CreateSession() As CamSession
        Dim session As New CamSession
        session.Profile = DrawingImporter.BeginImportSession(False)
        currentSession = session
        Return session
    End Function
    Public Sub ProcessSession(ByVal drawing As AlphaCAMRouter.Drawing,
                   ByVal session As CamSession,
                   ByVal tool As CamUtilities.ToolRow)
        Dim sessionPaths As AlphaCAMRouter.Paths = PrepareSessionPaths(drawing, session)
        ApplyPathsByIndex(drawing, sessionPaths, tool)
    End Sub
    ''' <summary>
    ''' A layer equal to the prefix applies the tool to all source paths. Otherwise every occurrence
    ''' of the prefix is removed and the rest must parse as an integer, so prefix followed by 3
    ''' gives pathIndex 3. Text that does not parse ends the call silently.
    ''' </summary>
    Public Sub ApplyPathsByIndex(ByVal drawing As AlphaCAMRouter.Drawing,
                    ByVal sourcePaths As AlphaCAMRouter.Paths,
                    ByVal tool As CamUtilities.ToolRow)
        If drawing Is Nothing OrElse tool Is Nothing OrElse sourcePaths Is Nothing OrElse sourcePaths.Count() = 0 Then
            Exit Sub
        End If

        Dim layerText As String = NormalizeText(tool.Layer)
        If layerText = StringTable.GetString258() Then
            ApplyPathOperation(sourcePaths, tool)
            Exit Sub
        End If

        Dim pathIndex As Integer
        If Not Integer.TryParse(layerText.Replace(StringTable.GetString258(), StringTable.GetString8()).Trim(), pathIndex) Then
            Exit Sub
        End If
        ' The chosen paths go through ApplyPathOperation, which re-checks the prefix itself to
        ' decide between originals and copies.
        Dim selectedPaths As AlphaCAMRouter.Paths = DrawingImporter.GetPathAt(drawing, sourcePaths, pathIndex)
        If selectedPaths IsNot Nothing AndAlso selectedPaths.Count > 0 Then
            ApplyPathOperation(selectedPaths, tool)
        End If
    End Sub
    ''' <summary>
    ''' Trims and lower-cases, then applies a fixed chain of replacements that folds several
    ''' spellings onto shared forms and strips others. The order matters because each Replace sees
    ''' the output of the one before it.
    ''' </summary>
    Public Function NormalizeText(ByVal text As String) As String
        Return (If(text, StringTable.GetString8())).Trim().ToLowerInvariant().Replace(StringTable.GetString259(), StringTable.GetString260()).Replace(StringTable.GetString261(), StringTable.GetString260()).Replace(StringTable.GetString262(), StringTable.GetString263()).Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString265(), StringTable.GetString266()).Replace(StringTable.GetString267(), StringTable.GetString266()).Replace(StringTable.GetString268(), StringTable.GetString269()).Replace(StringTable.GetString270(), StringTable.GetString269()).Replace(StringTable.GetString271(), StringTable.GetString272()).Replace(StringTable.GetString273(), StringTable.GetString272()).Replace(StringTable.GetString274(), StringTable.GetString275()).Replace(StringTable.GetString276(), StringTable.GetString275()).Replace(StringTable.GetString277(), StringTable.GetString266()).Replace(StringTable.GetString114(), StringTable.GetString266()).Replace(StringTable.GetString278(), StringTable.GetString263()).Replace(StringTable.GetString106(), StringTable.GetString263()).Replace(StringTable.GetString118(), StringTable.GetString8()).Replace(StringTable.GetString279(), StringTable.GetString8()).Replace(StringTable.GetString119(), StringTable.GetString8())
    End Function
    Private Function HasPathPrefix(ByVal text As String) As Boolean
        Return NormalizeText(text).StartsWith(StringTable.GetString258(), StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Commits the import only once per session; IsPrepared makes repeated calls reuse the same
    ''' WorkPaths. It also makes this session the one AddContainedPaths reads.
    ''' </summary>
    Private Function PrepareSessionPaths(ByVal drawing As AlphaCAMRouter.Drawing,
                       ByVal session As CamSession) As AlphaCAMRouter.Paths
        If drawing Is Nothing OrElse session Is Nothing Then
            Return Nothing
        End If
        If Not session.IsPrepared Then
            session.WorkPaths = DrawingImporter.CommitImportSession(session.Profile)
            session.IsPrepared = True
        End If
        currentSession = session
        Return session.WorkPaths
    End Function
    ''' <summary>
    ''' Each closed session path lying inside any closed target is copied and given tool side -1.
    ''' The copy is recorded for deletion and added as a target. Targets added this way also count
    ''' as outer paths for the session paths checked after them.
    ''' </summary>
    Private Sub AddContainedPaths(ByVal targetPaths As List(Of AlphaCAMRouter.Path),
                  ByVal copiedPaths As List(Of AlphaCAMRouter.Path))
        If currentSession Is Nothing OrElse Not currentSession.IsPrepared OrElse currentSession.WorkPaths Is Nothing OrElse currentSession.WorkPaths.Count() = 0 Then
            Exit Sub
        End If
        For Each sessionPath As AlphaCAMRouter.Path In currentSession.WorkPaths
            If sessionPath IsNot Nothing AndAlso sessionPath.Closed AndAlso IsInsideAny(sessionPath, targetPaths) Then
                Dim copiedPath As AlphaCAMRouter.Path = sessionPath.Copy()
                If copiedPath IsNot Nothing Then
                    SetToolSide(copiedPath, -1)
                    copiedPaths.Add(copiedPath)
                    If Not ContainsPath(targetPaths, copiedPath) Then
                        targetPaths.Add(copiedPath)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only closed outer paths are tested, and a result of 1 counts as inside. A test that throws
    ''' just skips that outer path.
    ''' </summary>
    Private Function IsInsideAny(ByVal candidate As AlphaCAMRouter.Path,
                       ByVal targetPaths As List(Of AlphaCAMRouter.Path)) As Boolean
        If candidate Is Nothing OrElse targetPaths Is Nothing Then
            Return False
        End If
        For Each outerPath As AlphaCAMRouter.Path In targetPaths
            If outerPath IsNot Nothing AndAlso outerPath.Closed Then
                Try
                    If candidate.TestInsidePath(outerPath) = CType(1, AcamResult) Then
                        Return True
                    End If
                Catch
                End Try
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Compares with IsSame and falls back to reference equality only for entries whose IsSame call
    ''' throws.
    ''' </summary>
    Private Function ContainsPath(ByVal targetPaths As List(Of AlphaCAMRouter.Path),
                       ByVal candidate As AlphaCAMRouter.Path) As Boolean
        If targetPaths Is Nothing OrElse candidate Is Nothing Then
            Return False
        End If
        For Each existingPath As AlphaCAMRouter.Path In targetPaths
            If existingPath IsNot Nothing Then
                Try
                    If existingPath.IsSame(candidate) Then
                        Return True
                    End If
                Catch
                    If ReferenceEquals(existingPath, candidate) Then
                        Return True
                    End If
                End Try
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Runs in Verify mode with the plate thickness as clearance, so the result is renamed when the
    ''' tool depth reaches the full thickness. The width-by-length filleted rectangle is drawn
    ''' twice: once on the new cut layer to be machined, then again on the default layer as an
    ''' unselected outline carrying the material block.
    ''' </summary>
    Public Sub DrawPocketRectangle(ByVal drawing As AlphaCAMRouter.Drawing,
                    ByVal tool As CamUtilities.ToolRow)
        Dim thickness As Double = NumericText.ParseNumber(hostForm.PlateThickness.Text)
        Dim settings As OperationSettings = CreateSettings(tool, OperationMode.Verify, thickness)
        If settings Is Nothing Then
            Exit Sub
        End If
        routerApp.Run(StringTable.GetString257())
        Try
            drawing.SetGeosSelected(False)
        Catch
        End Try
        Dim cutLayer As AlphaCAMRouter.Layer = drawing.CreateLayer(StringTable.GetString256())
        cutLayer.Color = CType(12, AcamColor)
        drawing.SetLayer(cutLayer)
        Dim rectangle As AlphaCAMRouter.Path = drawing.CreateRectangle(0.0, 0.0, NumericText.ParseNumber(hostForm.PartWidthTextBox.Text), NumericText.ParseNumber(hostForm.PartLength.Text))
        rectangle.Fillet(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString280(), StringTable.GetString47())))
        ' The rectangle is closed, so only the sign of ToolNumber picks the tool in/out value.
        SetToolSide(rectangle, settings.ToolNumber)
        rectangle.Selected = True
        RunOperation(settings)
        routerApp.Run(StringTable.GetString257())
        Try
            drawing.SetGeosSelected(False)
        Catch
        End Try
        drawing.SetLayer(Nothing)
        Dim outline As AlphaCAMRouter.Path = drawing.CreateRectangle(0.0, 0.0, NumericText.ParseNumber(hostForm.PartWidthTextBox.Text), NumericText.ParseNumber(hostForm.PartLength.Text))
        outline.Fillet(NumericText.ParseNumber(CamUtilities.LookupGridValue(StringTable.GetString280(), StringTable.GetString47())))
        outline.Selected = False
        ' Material runs from the top level down by one plate thickness: with cut 0 and thickness
        ' 18 it spans 18 to 0.
        outline.SetMaterial(GetMaterialTop(), GetMaterialTop() - NumericText.ParseNumber(hostForm.PlateThickness.Text))
    End Sub
    ''' <summary>
    ''' A missing layer makes Layers.Item throw, which ends the call quietly. Every geometry on the
    ''' layer is selected before the tool file is checked, so if that check fails the geometries
    ''' stay selected.
    ''' </summary>
    Public Sub CutWavesLayer(ByVal tool As CamUtilities.ToolRow,
                    Optional ByVal layerName As String = "Z_WAVES")
        Dim camApp As AlphaCAMRouter.App = AppState.RouterApp
        Dim settings As OperationSettings = CreateSettings(tool)
        If settings Is Nothing Then
            Exit Sub
        End If
        Dim activeDrawing As AlphaCAMRouter.Drawing = camApp.ActiveDrawing
        Dim wavesLayer As AlphaCAMRouter.Layer = Nothing
        Try
            wavesLayer = activeDrawing.Layers.Item(layerName)
        Catch
            Exit Sub
        End Try
        camApp.Run(StringTable.GetString257())
        Dim selectedCount As Integer = 0
        ' selectedCount distinguishes an empty layer, which ends the call before any machining.
        For Each geometry As AlphaCAMRouter.Path In wavesLayer.Geometries
            geometry.Selected = True
            selectedCount += 1
        Next
        If selectedCount = 0 OrElse Not SelectToolFile(camApp, settings.Label) Then
            Exit Sub
        End If

        Try
            ' StartDepth is subtracted from the top level here, as in RunOperation, and only the
            ' sign of ToolNumber gives the tool side, as in SetToolSide.
            Dim millData As AlphaCAMRouter.MillData = CreateMillData(settings, GetFinalDepth(settings.StartDepth))
            millData.PolylineToolSide = CType(Math.Sign(settings.ToolNumber), AcamToolSide)
            ' CutPolylines follows the selected geometries with the tool side set on MillData
            ' rather than on each path.
            millData.ChordError = 0.05F
            millData.CutPolylines()
        Catch ex As Exception
            MsgBox(Messages.Format(Messages.Text70, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Saves only while AppState.IsDirty is False, using the log text made safe for a file name.
    ''' The flag is then cleared in every case, so a call made while it is True skips the save and
    ''' the next call saves.
    ''' </summary>
    Public Sub SaveDrawing(ByVal drawing As AlphaCAMRouter.Drawing)
        If Not AppState.IsDirty Then
            Dim fileName As String = System.IO.Path.Combine(AppState.DataFolder, TitleNormalizer.ToSafeFileName(AppState.Log.ToString()) & StringTable.GetString281())
            drawing.SaveAs(fileName)
        End If
        AppState.IsDirty = False
        drawing.ZoomAll()
    End Sub
    ''' <summary>
    ''' Closed paths get ToolInOut and open paths get ToolSide, each from the sign of side alone: 5
    ''' gives 1, -2 gives -1 and 0 gives 0.
    ''' </summary>
    Public Sub SetToolSide(ByVal pathItem As AlphaCAMRouter.Path,
                  ByVal side As Integer)
        If pathItem Is Nothing Then
            Exit Sub
        End If

        If pathItem.Closed Then
            Select Case Math.Sign(side)
                Case -1
                    pathItem.ToolInOut = CType(-1, AcamToolInOut)
                Case 1
                    pathItem.ToolInOut = CType(1, AcamToolInOut)
                Case Else
                    pathItem.ToolInOut = CType(0, AcamToolInOut)
            End Select
            Return
        End If
        Select Case Math.Sign(side)
            Case -1
                pathItem.ToolSide = CType(-1, AcamToolSide)
            Case 1
                pathItem.ToolSide = CType(1, AcamToolSide)
            Case Else
                pathItem.ToolSide = CType(0, AcamToolSide)
        End Select
    End Sub
    ''' <summary>
    ''' Hinge positions are evenly spaced between the bottom and top gaps. With width 600, both gaps
    ''' 100 and count 3, the step is 200, giving positions 100, 300 and 500. The circles are left
    ''' selected for DrillBottomHinge. A selector text matching neither pair draws and drills
    ''' nothing and leaves the new layer current.
    ''' </summary>
    Public Sub DrawPatternCircles(ByVal camApp As AlphaCAMRouter.App,
                 ByVal drawing As AlphaCAMRouter.Drawing,
                 ByVal ownerForm As MainForm)
        Dim circleLayer As AlphaCAMRouter.Layer
        circleLayer = drawing.CreateLayer(StringTable.GetString282())
        circleLayer.Color = CType(12, AcamColor)
        drawing.SetLayer(circleLayer)

        If ownerForm.HingeSelector.Text = StringTable.GetString58() OrElse ownerForm.HingeSelector.Text = StringTable.GetString57() Then
            Dim stepSize As Double = (NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text) - NumericText.ParseNumber(ownerForm.HingeTopGap.Text) - NumericText.ParseNumber(ownerForm.HingeBottomGap.Text)) / (NumericText.ParseNumber(ownerForm.HingeCount.Text) - 1.0)
            ' The 0.001 added to the end keeps the last position in the loop despite rounding in
            ' the accumulated step.
            For position As Double = NumericText.ParseNumber(ownerForm.HingeBottomGap.Text) To NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text) - NumericText.ParseNumber(ownerForm.HingeTopGap.Text) + 0.001 Step stepSize
                ' Circles sit 22.5 in from one length edge, and the selector text decides which
                ' edge.
                Dim offset As Double = If(ownerForm.HingeSelector.Text = StringTable.GetString58(), NumericText.ParseNumber(ownerForm.PartLength.Text) - 22.5, 22.5)
                drawing.CreateCircle(35.0, position, offset).Selected = True
            Next
            DrillBottomHinge(camApp, ownerForm)
            drawing.SetLayer(Nothing)
        ElseIf ownerForm.HingeSelector.Text = StringTable.GetString53() OrElse ownerForm.HingeSelector.Text = StringTable.GetString55() Then
            Dim stepSize As Double = (NumericText.ParseNumber(ownerForm.PartLength.Text) - NumericText.ParseNumber(ownerForm.HingeBottomGap.Text) - NumericText.ParseNumber(ownerForm.HingeTopGap.Text)) / (NumericText.ParseNumber(ownerForm.HingeCount.Text) - 1.0)
            For position As Double = NumericText.ParseNumber(ownerForm.HingeBottomGap.Text) To NumericText.ParseNumber(ownerForm.PartLength.Text) - NumericText.ParseNumber(ownerForm.HingeTopGap.Text) + 0.001 Step stepSize
                ' This branch spaces positions along the length and sets them 22.5 in from one
                ' width edge.
                Dim offset As Double = If(ownerForm.HingeSelector.Text = StringTable.GetString53(), 22.5, NumericText.ParseNumber(ownerForm.PartWidthTextBox.Text) - 22.5)
                drawing.CreateCircle(35.0, offset, position).Selected = True
            Next
            DrillBottomHinge(camApp, ownerForm)
            drawing.SetLayer(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Drills whatever is currently selected with the bottom-hinge tool. The final depth is the top
    ''' level minus drillDepth: top 18 and drillDepth 13 give 5.
    ''' </summary>
    Private Sub DrillBottomHinge(ByVal camApp As AlphaCAMRouter.App,
                 ByVal ownerForm As MainForm)
        If Not SelectToolFile(camApp, ownerForm.BottomHinge.Text) Then
            Exit Sub
        End If

        Dim millData As AlphaCAMRouter.MillData = camApp.CreateMillData()
        millData.DrillType = CType(0, AcamDrillType)
        millData.SafeRapidLevel = GetSafeRapidLevel()
        millData.RapidDownTo = GetRapidDownLevel()
        millData.MaterialTop = GetMaterialTop()
        millData.FinalDepth = CSng(GetMaterialTop() - drillDepth)
        millData.DrillTap()
    End Sub
    ''' <summary>
    ''' Searches the tool folder under LicomdatPath and all its subfolders for a file whose name
    ''' matches, ignoring case. A missing folder, a blank or invalid name, no match, or any
    ''' exception (including from SelectTool) shows a message and returns False.
    ''' </summary>
    Public Function SelectToolFile(ByVal camApp As AlphaCAMRouter.App,
                      ByVal toolName As String) As Boolean
        Dim toolFolder As String = System.IO.Path.Combine(camApp.LicomdatPath, StringTable.GetString283())
        Dim trimmedName As String = (If(toolName, StringTable.GetString8())).Trim()
        If Not Directory.Exists(toolFolder) Then
            MsgBox(Messages.Text27)
            Return False
        End If

        ' Rejecting invalid file-name characters also rules out directory separators, so the name
        ' cannot point outside the folder.
        If trimmedName = StringTable.GetString8() OrElse trimmedName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
            MsgBox(Messages.Format(Messages.Text26, trimmedName))
            Return False
        End If

        Dim toolFileName As String = trimmedName & StringTable.GetString133()
        Dim toolFile As String = StringTable.GetString8()
        Try
            ' The first match in enumeration order wins when the same file name exists in several
            ' subfolders.
            For Each candidate As String In Directory.EnumerateFiles(toolFolder, StringTable.GetString134(), SearchOption.AllDirectories)
                If String.Equals(System.IO.Path.GetFileName(candidate), toolFileName, StringComparison.OrdinalIgnoreCase) Then
                    toolFile = candidate
                    Exit For
                End If
            Next
            If toolFile = StringTable.GetString8() Then
                MsgBox(Messages.Format(Messages.Text26, trimmedName))
                Return False
            End If
            camApp.SelectTool(toolFile)
        Catch ex As Exception
            MsgBox(Messages.Format(Messages.Text28, ex.Message))
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' The top level is the cut value plus the plate thickness, and every level below is a fixed
    ''' offset from it. With cut 2 and thickness 18, top is 20, safe rapid 40, rapid down 25, and a
    ''' depth of 18 gives a final depth of 2.
    ''' </summary>
    Private Function GetTopLevel() As Double
        If My.Forms.MainForm.CutTextBox() Is Nothing Then
            Return 0.0
        End If

        Return NumericText.ParseNumber(My.Forms.MainForm.CutTextBox().Text) + NumericText.ParseNumber(My.Forms.MainForm.PlateThickness.Text)
    End Function
    Public Function GetSafeRapidLevel() As Single
        Return CSng(GetTopLevel() + 20.0)
    End Function
    Public Function GetRapidDownLevel() As Single
        Return CSng(GetTopLevel() + 5.0)
    End Function
    Public Function GetMaterialTop() As Single
        Return CSng(GetTopLevel())
    End Function
    Public Function GetFinalDepth(ByVal depth As Double) As Single
        Return CSng(GetTopLevel() - depth)
    End Function

    ''' <summary>
    ''' Holds one import: Profile comes from BeginImportSession, WorkPaths is filled on commit, and
    ''' IsPrepared stops a second commit.
    ''' </summary>
    Public Class CamSession
        Friend Property Profile As DrawingImporter.ImportSession
        Friend Property WorkPaths As AlphaCAMRouter.Paths
        Friend Property IsPrepared As Boolean
    End Class
    ''' <summary>
    ''' Carries one tool row's values from CreateSettings to RunOperation, CutWavesLayer and
    ''' DrawPocketRectangle.
    ''' </summary>
    Private NotInheritable Class OperationSettings
        Public Property Label As String
        Public Property Kind As OperationKind
        Public Property Mode As OperationMode
        Public Property ToolNumber As Integer
        Public Property StartDepth As Double
        Public Property CutFeed As Double
        Public Property Stock As Double
        Public Property NumberOfCuts As Short
        Public Property Clearance As Double
    End Class
    ''' <summary>
    ''' Verify lets RunOperation rename rough/finish paths once the depth reaches Clearance.
    ''' </summary>
    Public Enum OperationMode As Integer
        Normal = 0
        Verify = 1
    End Enum
    ''' <summary>
    ''' The values 1 to 3 match what ParseOperationKind returns, so its casts always land on one of
    ''' these members.
    ''' </summary>
    Public Enum OperationKind As Integer
        Roughing = 1
        Pocketing = 2
        Engraving = 3
    End Enum
End Module
End Namespace
