' Brings the paths, tool paths and 3D items of a source drawing into the host CAM drawing and fits
' them onto a plate whose size, edge allowances, scaling flags, rotation and alignment come from
' the main form. Every import flow follows the same steps: snapshot the target drawing's paths,
' solids, surfaces, workpieces and STL parts; insert the file; diff the snapshot into an
' ImportResult; rotate about the combined bounds; then scale and move into the plate area and mark
' affected operations for regeneration. ExportSelectionToTemp runs these steps in a temporary
' drawing and saves it to a temp file, which ImportFilePaths (reached through ImportSelectedPaths)
' then inserts into the active drawing. BeginImportSession fits directly in the active drawing and
' parks the plain geometry in a temporary drawing until CommitImportSession moves it back. Module
' fields carry state between calls: the busy flag, the last exported temp path with its result,
' and a one-entry path-count cache.
Imports AlphaCAMRouter
Imports AlphaCAMSTL
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    Friend Module DrawingImporter

        ''' <summary>
        ''' Changed only through SetBusy. ImportFilePaths clears it on entry and sets it again only
        ''' when the inserted file produced tool paths, so after an import it tells whether that
        ''' import brought tool paths.
        ''' </summary>
        Private busy As Boolean
        ''' <summary>
        ''' Written only after SaveAs succeeds in ExportToTempDrawing. RestorePreviousSolids
        ''' compares each later imported file path against it, case-insensitively, to decide whether
        ''' lastTempResult describes the file being inserted.
        ''' </summary>
        Private lastTempPath As String = StringTable.GetString8()
        ''' <summary>
        ''' The ImportResult of the last successful export. Its 3D item lists refer to objects in
        ''' the temporary drawing after they were rotated and fitted, and RestorePreviousSolids
        ''' copies from them.
        ''' </summary>
        Private lastTempResult As ImportResult = Nothing
        ''' <summary>
        ''' One-entry cache for CountFilePaths, keyed by the full path (compared case-insensitively)
        ''' together with cachedCountTime. Only a count that reached the end of the counting loop is
        ''' stored here.
        ''' </summary>
        Private cachedCountPath As String = StringTable.GetString8()
        ''' <summary>
        ''' UTC last-write time of the cached file. A file rewritten after counting gets a different
        ''' time, which misses the cache and forces a recount.
        ''' </summary>
        Private cachedCountTime As DateTime = DateTime.MinValue
        Private cachedCount As Integer = 0

        ''' <summary>
        ''' Reads the module-wide flag that ImportFilePaths maintains. Callers should read it after
        ''' an import, not during one.
        ''' </summary>
        Public Function GetBusy() As Boolean
            Return busy
        End Function

        Public Sub SetBusy(ByVal value As Boolean)
            busy = value
        End Sub

        ''' <summary>
        ''' Builds one display name per countable path in the file. Each name is the GetString365
        ''' text followed by a 1-based number, so a count of 3 gives names ending in 1, 2 and 3.
        ''' </summary>
        Public Function GetPageNames(ByVal filePath As String) As String()
            Dim pageCount As Integer = CountFilePaths(filePath)
            ' An existing file that yields no countable paths gives an empty array. This also
            ' covers the cases where CountFilePaths returns 0 because the host is missing or
            ' opening the file threw.
            If pageCount <= 0 AndAlso Not String.IsNullOrWhiteSpace(filePath) AndAlso IO.File.Exists(filePath) Then
                Return Array.Empty(Of String)()
            End If
            ' Reached only when the path is blank or the file does not exist. The caller then gets
            ' a single placeholder entry from GetString364 instead of an empty list.
            If pageCount <= 0 Then
                Return {StringTable.GetString364()}
            End If
            Dim names As New List(Of String)()
            For i As Integer = 1 To pageCount
                names.Add(StringTable.GetString365() & i.ToString())
            Next
            Return names.ToArray()
        End Function

        ''' <summary>
        ''' Counts the plain geometry paths in a file without touching the active drawing. The file
        ''' is opened as a temporary drawing, and each path is tested with IsRawGeometryPath against
        ''' that drawing's tool paths. The result is cached per file and write time, so repeated
        ''' calls (for example from GetPageNames) do not reopen an unchanged file.
        ''' </summary>
        Public Function CountFilePaths(ByVal filePath As String) As Integer
            If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                Return 0
            End If
            ' Without a host application nothing can be opened. Returning 0 here leaves the cache
            ' untouched.
            If AppState.RouterApp Is Nothing Then
                Return 0
            End If

            Try
                Dim fullPath As String = IO.Path.GetFullPath(filePath)
                Dim writeTime As DateTime = IO.File.GetLastWriteTimeUtc(fullPath)

                ' A cache hit needs the same normalized path and the same last-write time. Either
                ' a different file or a touched file falls through to a fresh count.
                If String.Equals(cachedCountPath, fullPath, StringComparison.OrdinalIgnoreCase) AndAlso cachedCountTime = writeTime Then
                    Return cachedCount
                End If

                Dim drw As Drawing
                ' Files whose extension matches the GetString366 entry go through OpenTempDxfFile.
                ' Everything else goes through OpenTempDrawing. Both return a Drawing that is
                ' separate from the active one.
                If IO.Path.GetExtension(fullPath).ToLowerInvariant() = StringTable.GetString366() Then
                    drw = AppState.RouterApp.OpenTempDxfFile(fullPath)
                Else
                    drw = AppState.RouterApp.OpenTempDrawing(fullPath)
                End If

                ' A drawing with no geometry collection returns 0 before the cache is written, so
                ' the next call tries the file again.
                If drw Is Nothing OrElse drw.Geometries Is Nothing Then
                    Return 0
                End If

                Dim pathCount As Integer = 0
                Dim toolPaths As Paths = Nothing
                ' Reading ToolPaths can throw for some drawings. When it does, toolPaths stays
                ' Nothing, PathsContains then finds nothing, and only the type and operation tests
                ' in IsRawGeometryPath decide.
                Try
                    toolPaths = drw.ToolPaths
                Catch
                End Try

                ' Host path collections are 1-based, so indexes run from 1 to Count inclusive.
                For i As Integer = 1 To drw.Geometries.Count
                    If IsRawGeometryPath(drw.Geometries.Item(i), toolPaths) Then
                        pathCount += 1
                    End If
                Next

                ' The cache is updated only after a complete count, so a failure midway cannot
                ' leave a stale partial value cached.
                cachedCountPath = fullPath
                cachedCountTime = writeTime
                cachedCount = pathCount

                Return pathCount
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Two-stage import of the file named on the main form. The file is first fitted and saved
        ''' into a temporary file by ExportSelectionToTemp, and that file is then inserted into the
        ''' active drawing by ImportFilePaths, which deletes it afterwards. Returns Nothing without
        ''' a host, an empty collection on any failure, and otherwise the clean geometry paths that
        ''' were added.
        ''' </summary>
        Public Function ImportSelectedPaths(Optional ByVal showMessages As Boolean = True, Optional ByVal drawFrame As Boolean = True) As Paths
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            If acam Is Nothing Then
                Return Nothing
            End If

            Dim activeDrawing As Drawing = acam.ActiveDrawing
            Dim mainWindow As MainForm = My.Forms.MainForm
            Dim emptyPaths As Paths = activeDrawing.CreatePathCollection()
            Dim sourcePath As String = mainWindow.SourceFilePath().Trim()

            ' A blank or missing source file stops the import before anything is drawn. With
            ' showMessages False the caller only sees the empty collection.
            If String.IsNullOrWhiteSpace(sourcePath) OrElse Not IO.File.Exists(sourcePath) Then
                If showMessages Then
                    MessageBox.Show(StringTable.GetString367(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return emptyPaths
            End If

            Dim plateWidth As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text)
            Dim plateHeight As Double = NumericText.ParseNumber(mainWindow.PartLength.Text)
            Dim sideEdge As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
            Dim bottomEdge As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)
            Dim topEdge As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)

            Dim keepProportion As Double = NumericText.ParseNumber(mainWindow.ScaleFlag)
            Dim margin As Double = NumericText.ParseNumber(mainWindow.ScaleOffset)
            Dim stretchX As Double = NumericText.ParseNumber(mainWindow.XAxisFlag)
            Dim stretchY As Double = NumericText.ParseNumber(mainWindow.YAxisFlag)
            Dim rotation As Double = NumericText.ParseNumber(mainWindow.AngleValue)
            Dim alignX As String = mainWindow.PositionX
            Dim alignY As String = mainWindow.PositionY
            Dim offsetX As Double = NumericText.ParseNumber(mainWindow.XOffset)
            Dim offsetY As Double = NumericText.ParseNumber(mainWindow.YOffset)

            ' The frame rectangle spans (0,0) to the plate width and height in the active drawing.
            ' It is drawn before ImportFilePaths takes its before-snapshot, so it counts as
            ' pre-existing and never ends up in the import result.
            If drawFrame Then
                Dim frame As Path = activeDrawing.CreateRectangle(0, 0, plateWidth, plateHeight)
                frame.Color = AcamColor.LIGHTRED
            End If

            ' ExportSelectionToTemp reads the form values again on its own, so the fitting uses
            ' the form state at the moment of this call.
            Dim tempPath As String = ExportSelectionToTemp(showMessages)
            If String.IsNullOrWhiteSpace(tempPath) OrElse Not IO.File.Exists(tempPath) Then
                Return emptyPaths
            End If

            ' deleteFile True removes the temporary file once its contents are in the active
            ' drawing.
            Return ImportFilePaths(tempPath, showMessages, True)
        End Function

        ''' <summary>
        ''' Fits the form's source file into a fresh temporary drawing and saves it. Returns the
        ''' saved file path, or the GetString8 value when the host is missing, the source file is
        ''' absent, or any later step fails. Callers detect failure by checking for a blank or
        ''' missing path.
        ''' </summary>
        Public Function ExportSelectionToTemp(Optional ByVal showMessages As Boolean = True) As String
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            If acam Is Nothing Then
                Return StringTable.GetString8()
            End If

            Dim mainWindow As MainForm = My.Forms.MainForm
            Dim sourcePath As String = mainWindow.SourceFilePath().Trim()
            If String.IsNullOrWhiteSpace(sourcePath) OrElse Not IO.File.Exists(sourcePath) Then
                If showMessages Then
                    MessageBox.Show(StringTable.GetString367(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return StringTable.GetString8()
            End If

            ' The flag fields become Booleans by comparing the parsed number with 1. A parsed 1
            ' turns the option on, and any other value, including a parse result of 0, turns it
            ' off.
            Return ExportToTempDrawing(acam, sourcePath, NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text), NumericText.ParseNumber(mainWindow.PartLength.Text), NumericText.ParseNumber(mainWindow.PartSide.Text), NumericText.ParseNumber(mainWindow.PartBottom.Text), NumericText.ParseNumber(mainWindow.PartTop.Text), NumericText.ParseNumber(mainWindow.ScaleFlag) = 1, NumericText.ParseNumber(mainWindow.ScaleOffset), NumericText.ParseNumber(mainWindow.XAxisFlag) = 1, NumericText.ParseNumber(mainWindow.YAxisFlag) = 1, NumericText.ParseNumber(mainWindow.AngleValue), mainWindow.PositionX, mainWindow.PositionY, NumericText.ParseNumber(mainWindow.XOffset), NumericText.ParseNumber(mainWindow.YOffset), showMessages)
        End Function

        ''' <summary>
        ''' Inserts a file into the active drawing and returns the new clean geometry paths. Tool
        ''' paths, outlines and 3D items that the file added stay in the drawing but are not
        ''' returned. When the file is the last exported temp file, 3D items that did not survive
        ''' the round trip are copied back from the export's result.
        ''' </summary>
        Public Function ImportFilePaths(ByVal filePath As String, Optional ByVal showMessages As Boolean = True, Optional ByVal deleteFile As Boolean = True) As Paths
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            ' Clearing busy before any early return means that every failed or empty import leaves
            ' the flag False.
            SetBusy(False)
            If acam Is Nothing Then
                Return Nothing
            End If

            Dim activeDrawing As Drawing = acam.ActiveDrawing
            Dim emptyPaths As Paths = activeDrawing.CreatePathCollection()

            If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                Return emptyPaths
            End If

            ' The snapshots must be taken before InsertSourceFile. CollectNewItems treats anything
            ' missing from them as imported.
            Dim geometriesBefore As List(Of Path) = GetGeometryList(activeDrawing)
            Dim toolPathsBefore As List(Of Path) = GetToolPathList(activeDrawing)
            Dim solidsBefore As List(Of SolidPart) = GetSolidPartList(activeDrawing)
            Dim surfacesBefore As List(Of Surface) = GetSurfaceList(activeDrawing)
            Dim workpiecesBefore As List(Of Workpiece) = GetWorkpieceList(activeDrawing)
            Dim stlPartsBefore As List(Of StlPart) = GetStlPartList(activeDrawing)

            If Not InsertSourceFile(acam, activeDrawing, filePath) Then
                Return emptyPaths
            End If

            ' From here on, the result's collections hold objects that already live in the active
            ' drawing.
            Dim result As ImportResult = CollectNewItems(activeDrawing, geometriesBefore, toolPathsBefore, solidsBefore, surfacesBefore, workpiecesBefore, stlPartsBefore)
            ' The message and the empty return happen only when rejected paths, tool paths and STL
            ' parts are all empty. New solids, surfaces or workpieces on their own do not count as
            ' a successful import.
            If result.RejectedPaths Is Nothing OrElse result.RejectedPaths.Count = 0 Then
                If result.ToolPaths Is Nothing OrElse result.ToolPaths.Count = 0 Then
                    If result.StlParts Is Nothing OrElse result.StlParts.Count = 0 Then
                        If showMessages Then
                            MessageBox.Show(StringTable.GetString368(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        Return emptyPaths
                    End If
                End If
            End If

            ' Busy becomes True only when at least one tool path (including group, DXF3D or
            ' pattern paths, per IsToolPath) came in.
            SetBusy(result.ToolPaths IsNot Nothing AndAlso result.ToolPaths.Count > 0)

            ' This works from path text and the cached lastTempResult, not from the file contents,
            ' so the copy is unaffected by the deletion that follows.
            RestorePreviousSolids(activeDrawing, filePath, result)
            If deleteFile Then
                DeleteFileQuietly(filePath)
            End If
            ' Only GeometryPaths is returned: normal-type paths with no operation data. Callers
            ' never receive the tool paths through this call.
            Return result.GeometryPaths
        End Function

        ''' <summary>
        ''' Same behavior and defaults as ImportSelectedPaths.
        ''' </summary>
        Public Function ImportActivePaths(Optional ByVal showMessages As Boolean = True, Optional ByVal drawFrame As Boolean = True) As Paths
            Return ImportSelectedPaths(showMessages, drawFrame)
        End Function

        ''' <summary>
        ''' Starts a two-step import. PrepareImport inserts and fits the form's source file directly
        ''' into the active drawing, without a frame. The clean geometry paths are then moved into a
        ''' fresh temporary drawing and held in the returned session until CommitImportSession.
        ''' Returns Nothing when there is no host or active drawing, when preparation fails, or when
        ''' the temporary drawing cannot be created.
        ''' </summary>
        Public Function BeginImportSession(Optional ByVal showMessages As Boolean = True) As ImportSession
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            If acam Is Nothing OrElse acam.ActiveDrawing Is Nothing Then
                Return Nothing
            End If

            Dim activeDrawing As Drawing = acam.ActiveDrawing
            ' drawFrame False keeps the plate rectangle out of the active drawing for session
            ' imports.
            Dim result As ImportResult = PrepareImport(showMessages, False)
            If result Is Nothing Then
                Return Nothing
            End If

            Dim tempDrawing As Drawing = Nothing
            Try
                tempDrawing = acam.CreateTempDrawing()
            Catch
                tempDrawing = Nothing
            End Try

            ' By this point PrepareImport has already inserted and transformed everything in the
            ' active drawing. Only the return value reports this failure.
            If tempDrawing Is Nothing Then
                Return Nothing
            End If

            ' Only GeometryPaths are moved. Tool paths, non-clean outline paths, solids, surfaces,
            ' workpieces and STL parts stay in the active drawing while the session is open.
            MovePathsToDrawing(result.GeometryPaths, tempDrawing)

            Dim session As New ImportSession()
            session.SessionDrawing = tempDrawing
            session.SessionResult = result
            ' HasPaths reflects tool paths, matching how ImportFilePaths sets the busy flag.
            session.HasPaths = (result.ToolPaths IsNot Nothing AndAlso result.ToolPaths.Count > 0)

            Return session
        End Function

        ''' <summary>
        ''' Moves the parked geometry paths from the session's temporary drawing back into the
        ''' active drawing. Returns them in a new collection owned by that drawing. Returns Nothing
        ''' when there is no host or active drawing, or when the session or its result is missing.
        ''' </summary>
        Public Function CommitImportSession(ByVal session As ImportSession) As Paths
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            If acam Is Nothing OrElse acam.ActiveDrawing Is Nothing OrElse session Is Nothing OrElse session.SessionResult Is Nothing Then
                Return Nothing
            End If

            Dim activeDrawing As Drawing = acam.ActiveDrawing
            MovePathsToDrawing(session.SessionResult.GeometryPaths, activeDrawing)

            ' A new collection is built rather than returning SessionResult.GeometryPaths. The
            ' returned set is then created by the active drawing, and AddPathIfMissing drops any
            ' path listed twice.
            Dim outPaths As Paths = activeDrawing.CreatePathCollection()
            If session.SessionResult.GeometryPaths IsNot Nothing Then
                For Each item As Object In session.SessionResult.GeometryPaths
                    Dim pathItem As Path = TryCast(item, Path)
                    If pathItem IsNot Nothing Then
                        AddPathIfMissing(outPaths, pathItem)
                    End If
                Next
            End If

            Return outPaths
        End Function

        ''' <summary>
        ''' Inserts the form's source file into the active drawing and fits it to the plate,
        ''' following the same steps as ExportToTempDrawing but without a temporary drawing or file.
        ''' Returns the populated ImportResult, or Nothing when the host is missing, the source is
        ''' absent, insertion fails, or nothing usable was found.
        ''' </summary>
        Private Function PrepareImport(Optional ByVal showMessages As Boolean = True, Optional ByVal drawFrame As Boolean = True) As ImportResult
            Dim acam As AlphaCAMRouter.App = AppState.RouterApp
            If acam Is Nothing Then
                Return Nothing
            End If

            Dim activeDrawing As Drawing = acam.ActiveDrawing
            Dim mainWindow As MainForm = My.Forms.MainForm
            Dim sourcePath As String = mainWindow.SourceFilePath().Trim()

            If String.IsNullOrWhiteSpace(sourcePath) OrElse Not IO.File.Exists(sourcePath) Then
                If showMessages Then
                    MessageBox.Show(StringTable.GetString367(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return Nothing
            End If

            Dim plateWidth As Double = NumericText.ParseNumber(mainWindow.PartWidthTextBox.Text)
            Dim plateHeight As Double = NumericText.ParseNumber(mainWindow.PartLength.Text)
            Dim sideEdge As Double = NumericText.ParseNumber(mainWindow.PartSide.Text)
            Dim bottomEdge As Double = NumericText.ParseNumber(mainWindow.PartBottom.Text)
            Dim topEdge As Double = NumericText.ParseNumber(mainWindow.PartTop.Text)

            ' Same rule as ExportSelectionToTemp: only a parsed value of exactly 1 turns scaling
            ' or stretching on.
            Dim keepProportion As Boolean = NumericText.ParseNumber(mainWindow.ScaleFlag) = 1
            Dim margin As Double = NumericText.ParseNumber(mainWindow.ScaleOffset)
            Dim stretchX As Boolean = NumericText.ParseNumber(mainWindow.XAxisFlag) = 1
            Dim stretchY As Boolean = NumericText.ParseNumber(mainWindow.YAxisFlag) = 1
            Dim rotation As Double = NumericText.ParseNumber(mainWindow.AngleValue)
            Dim alignX As String = mainWindow.PositionX
            Dim alignY As String = mainWindow.PositionY
            Dim offsetX As Double = NumericText.ParseNumber(mainWindow.XOffset)
            Dim offsetY As Double = NumericText.ParseNumber(mainWindow.YOffset)

            ' The frame is drawn before the snapshots, so it is excluded from the result. Because
            ' it lies from (0,0) to the plate size, it never affects the bounds used for rotation
            ' or fitting.
            If drawFrame Then
                Dim frame As Path = activeDrawing.CreateRectangle(0, 0, plateWidth, plateHeight)
                frame.Color = AcamColor.LIGHTRED
            End If

            Dim geometriesBefore As List(Of Path) = GetGeometryList(activeDrawing)
            Dim toolPathsBefore As List(Of Path) = GetToolPathList(activeDrawing)
            Dim solidsBefore As List(Of SolidPart) = GetSolidPartList(activeDrawing)
            Dim surfacesBefore As List(Of Surface) = GetSurfaceList(activeDrawing)
            Dim workpiecesBefore As List(Of Workpiece) = GetWorkpieceList(activeDrawing)
            Dim stlPartsBefore As List(Of StlPart) = GetStlPartList(activeDrawing)

            ' Any failure is reported inside InsertSourceFile, which shows its own message box
            ' whatever showMessages says.
            If Not InsertSourceFile(acam, activeDrawing, sourcePath) Then
                Return Nothing
            End If

            Dim result As ImportResult = CollectNewItems(activeDrawing, geometriesBefore, toolPathsBefore, solidsBefore, surfacesBefore, workpiecesBefore, stlPartsBefore)
            ' Same three-way emptiness test as in ImportFilePaths, but with the GetString369
            ' message.
            If result.RejectedPaths Is Nothing OrElse result.RejectedPaths.Count = 0 Then
                If result.ToolPaths Is Nothing OrElse result.ToolPaths.Count = 0 Then
                    If result.StlParts Is Nothing OrElse result.StlParts.Count = 0 Then
                        If showMessages Then
                            MessageBox.Show(StringTable.GetString369(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        Return Nothing
                    End If
                End If
            End If

            ' The bounds come from the non-tool paths when there are any, and from the tool paths
            ' otherwise. For a file that brought only tool paths, the tool paths alone decide the
            ' size and position used for fitting.
            Dim boundsPaths As Paths = result.RejectedPaths
            If boundsPaths Is Nothing OrElse boundsPaths.Count = 0 Then
                boundsPaths = result.ToolPaths
            End If

            ' Rotation runs before fitting, so FitItemsToPlate measures the rotated extents.
            ' Rotation is about the center of the bounds, so it never changes the box's center,
            ' only its size.
            RotateItems(boundsPaths, result.OutlinePaths, result.SolidParts, result.Surfaces, result.Workpieces, result.StlParts, rotation)

            ' Tool paths are regenerated only when fitting actually scaled. A pure move leaves
            ' operations untouched.
            If FitItemsToPlate(boundsPaths, result.OutlinePaths, result.SolidParts, result.Surfaces, result.Workpieces, result.StlParts, plateWidth, plateHeight, sideEdge, bottomEdge, topEdge, keepProportion, margin, stretchX, stretchY, alignX, alignY, offsetX, offsetY) Then
                RefreshToolPaths(activeDrawing, result.ToolPaths)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Fits the source file inside a brand-new temporary drawing and saves that drawing to a
        ''' uniquely named file in the user's temp folder. The active drawing is never touched.
        ''' Every failure returns the GetString8 value. Messages are shown only when showMessages is
        ''' set, except for the ones InsertSourceFile raises itself.
        ''' </summary>
        Private Function ExportToTempDrawing(ByVal acam As AlphaCAMRouter.App, ByVal sourcePath As String, ByVal plateWidth As Double, ByVal plateHeight As Double, ByVal sideEdge As Double, ByVal bottomEdge As Double, ByVal topEdge As Double, ByVal keepProportion As Boolean, ByVal margin As Double, ByVal stretchX As Boolean, ByVal stretchY As Boolean, ByVal rotation As Double, ByVal alignX As String, ByVal alignY As String, ByVal offsetX As Double, ByVal offsetY As Double, ByVal showMessages As Boolean) As String
            Dim tempDrawing As Drawing = Nothing

            ' CreateTempDrawing can throw or return Nothing. Both outcomes lead to the same
            ' failure branch below.
            Try
                tempDrawing = acam.CreateTempDrawing()
            Catch
                tempDrawing = Nothing
            End Try

            If tempDrawing Is Nothing Then
                If showMessages Then
                    MessageBox.Show(StringTable.GetString370(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return StringTable.GetString8()
            End If

            ' The temporary drawing is new, but it is still snapshotted so that CollectNewItems
            ' can apply the same diff rules it uses for the active drawing.
            Dim geometriesBefore As List(Of Path) = GetGeometryList(tempDrawing)
            Dim toolPathsBefore As List(Of Path) = GetToolPathList(tempDrawing)
            Dim solidsBefore As List(Of SolidPart) = GetSolidPartList(tempDrawing)
            Dim surfacesBefore As List(Of Surface) = GetSurfaceList(tempDrawing)
            Dim workpiecesBefore As List(Of Workpiece) = GetWorkpieceList(tempDrawing)
            Dim stlPartsBefore As List(Of StlPart) = GetStlPartList(tempDrawing)

            If Not InsertSourceFile(acam, tempDrawing, sourcePath) Then
                Return StringTable.GetString8()
            End If

            Dim result As ImportResult = CollectNewItems(tempDrawing, geometriesBefore, toolPathsBefore, solidsBefore, surfacesBefore, workpiecesBefore, stlPartsBefore)
            If result.RejectedPaths Is Nothing OrElse result.RejectedPaths.Count = 0 Then
                If result.ToolPaths Is Nothing OrElse result.ToolPaths.Count = 0 Then
                    If result.StlParts Is Nothing OrElse result.StlParts.Count = 0 Then
                        If showMessages Then
                            MessageBox.Show(StringTable.GetString369(), Messages.Text02, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        Return StringTable.GetString8()
                    End If
                End If
            End If

            ' Same choice of bounds collection as in PrepareImport: non-tool paths first, tool
            ' paths as the fallback.
            Dim boundsPaths As Paths = result.RejectedPaths
            If boundsPaths Is Nothing OrElse boundsPaths.Count = 0 Then
                boundsPaths = result.ToolPaths
            End If

            RotateItems(boundsPaths, result.OutlinePaths, result.SolidParts, result.Surfaces, result.Workpieces, result.StlParts, rotation)

            If FitItemsToPlate(boundsPaths, result.OutlinePaths, result.SolidParts, result.Surfaces, result.Workpieces, result.StlParts, plateWidth, plateHeight, sideEdge, bottomEdge, topEdge, keepProportion, margin, stretchX, stretchY, alignX, alignY, offsetX, offsetY) Then
                RefreshToolPaths(tempDrawing, result.ToolPaths)
            End If

            ' The name joins the GetString371 prefix, a new GUID formatted with GetString372, and
            ' the GetString281 extension, so successive exports never overwrite each other.
            Dim outPath As String = IO.Path.Combine(IO.Path.GetTempPath(), StringTable.GetString371() & Guid.NewGuid().ToString(StringTable.GetString372()) & StringTable.GetString281())
            Try
                tempDrawing.SaveAs(outPath)
                ' lastTempPath and lastTempResult are updated together and only after SaveAs
                ' returns. A failed save keeps the previous export's values.
                lastTempPath = outPath
                lastTempResult = result
                Return outPath
            Catch ex As Exception
                If showMessages Then
                    MessageBox.Show(StringTable.GetString373() & ex.Message, Messages.Text01, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return StringTable.GetString8()
            End Try
        End Function

        ''' <summary>
        ''' Best-effort delete. Blank paths are ignored, and any file-system exception is swallowed,
        ''' so callers never fail on cleanup.
        ''' </summary>
        Private Sub DeleteFileQuietly(ByVal filePath As String)
            If String.IsNullOrWhiteSpace(filePath) Then
                Return
            End If

            Try
                If IO.File.Exists(filePath) Then
                    IO.File.Delete(filePath)
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Public entry point for callers holding a path from ExportSelectionToTemp that will not
        ''' be passed to ImportFilePaths with deleteFile set.
        ''' </summary>
        Public Sub DeleteTempFile(ByVal filePath As String)
            DeleteFileQuietly(filePath)
        End Sub

        ''' <summary>
        ''' When the inserted file is the last exported temp file and its insertion produced no
        ''' solids, surfaces, workpieces or STL parts, copies of the 3D items from the export's
        ''' result are added to the target drawing. Those source objects were rotated and fitted in
        ''' the temporary drawing, so the copies arrive already placed on the plate.
        ''' </summary>
        Private Sub RestorePreviousSolids(ByVal targetDrawing As Drawing, ByVal filePath As String, ByVal result As ImportResult)
            If targetDrawing Is Nothing OrElse String.IsNullOrWhiteSpace(filePath) Then
                Return
            End If
            ' Matching is by path text only. A different file, or the same file reached through a
            ' differently written path, skips the restore.
            If Not String.Equals(filePath, lastTempPath, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
            If lastTempResult Is Nothing Then
                Return
            End If

            ' Any one non-empty 3D list in the new result counts as solid output. For example, an
            ' import that brought only one STL part skips the whole restore, including solids and
            ' surfaces.
            Dim hasSolidOutput As Boolean
            hasSolidOutput = (result IsNot Nothing AndAlso result.SolidParts IsNot Nothing AndAlso result.SolidParts.Count > 0)
            hasSolidOutput = hasSolidOutput OrElse (result IsNot Nothing AndAlso result.Surfaces IsNot Nothing AndAlso result.Surfaces.Count > 0)
            hasSolidOutput = hasSolidOutput OrElse (result IsNot Nothing AndAlso result.Workpieces IsNot Nothing AndAlso result.Workpieces.Count > 0)
            hasSolidOutput = hasSolidOutput OrElse (result IsNot Nothing AndAlso result.StlParts IsNot Nothing AndAlso result.StlParts.Count > 0)

            If Not hasSolidOutput Then
                CopyToDrawing(lastTempResult.SolidParts, targetDrawing)
                CopyToDrawing(lastTempResult.Surfaces, targetDrawing)
                CopyToDrawing(lastTempResult.Workpieces, targetDrawing)
                CopyToDrawing(lastTempResult.StlParts, targetDrawing)
            End If
        End Sub

        ''' <summary>
        ''' Copies each solid and moves the copy into the target drawing, leaving the original where
        ''' it is. Each item has its own Try, so one failing copy does not stop the rest.
        ''' </summary>
        Private Sub CopyToDrawing(ByVal items As List(Of SolidPart), ByVal target As Drawing)
            If items Is Nothing OrElse target Is Nothing Then
                Return
            End If

            For Each source As SolidPart In items
                If source Is Nothing Then
                    Continue For
                End If

                Try
                    Dim copy As SolidPart = source.Copy()
                    If copy IsNot Nothing Then
                        copy.MoveToDrawing(target)
                    End If
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Same copy-then-move pattern for surfaces. Nothing items are skipped.
        ''' </summary>
        Private Sub CopyToDrawing(ByVal items As List(Of Surface), ByVal target As Drawing)
            If items Is Nothing OrElse target Is Nothing Then
                Return
            End If

            For Each source As Surface In items
                If source Is Nothing Then
                    Continue For
                End If

                Try
                    Dim copy As Surface = source.Copy()
                    If copy IsNot Nothing Then
                        copy.MoveToDrawing(target)
                    End If
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Workpieces are not copied whole. Only their geometry solid is copied, so each arrives in
        ''' the target as a plain SolidPart, without the workpiece's reference point.
        ''' </summary>
        Private Sub CopyToDrawing(ByVal items As List(Of Workpiece), ByVal target As Drawing)
            If items Is Nothing OrElse target Is Nothing Then
                Return
            End If

            For Each source As Workpiece In items
                If source Is Nothing Then
                    Continue For
                End If

                Try
                    Dim solid As SolidPart = GetWorkpieceSolid(source)
                    If solid Is Nothing Then
                        Continue For
                    End If
                    Dim copy As SolidPart = solid.Copy()
                    If copy IsNot Nothing Then
                        copy.MoveToDrawing(target)
                    End If
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' STL parts are restored through their SolidPart property. A part whose SolidPart is not a
        ''' SolidPart is skipped.
        ''' </summary>
        Private Sub CopyToDrawing(ByVal items As List(Of StlPart), ByVal target As Drawing)
            If items Is Nothing OrElse target Is Nothing Then
                Return
            End If

            For Each source As StlPart In items
                If source Is Nothing Then
                    Continue For
                End If

                Try
                    Dim solid As SolidPart = TryCast(source.SolidPart, SolidPart)
                    If solid Is Nothing Then
                        Continue For
                    End If

                    Dim copy As SolidPart = solid.Copy()
                    If copy IsNot Nothing Then
                        copy.MoveToDrawing(target)
                    End If
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Adds the contents of a file to a drawing, on a dedicated layer. Preparation steps run
        ''' first and each ignores its own errors. Only an exception from the open or insert call
        ''' itself shows an error message (always, since there is no showMessages flag here) and
        ''' returns False.
        ''' </summary>
        Private Function InsertSourceFile(ByVal acam As AlphaCAMRouter.App, ByVal drw As Drawing, ByVal filePath As String) As Boolean
            Try
                Try
                    ' Runs the host command named by GetString257 before inserting. Its failure is
                    ' ignored, since the deselect calls below also run.
                    acam.Run(StringTable.GetString257())
                Catch
                End Try

                Try
                    ' Clearing both selections matters because CollectNewItems prefers selected
                    ' paths over its count-based diff. After this, any selection it finds was made
                    ' by the insert, not left over from earlier user work.
                    drw.SetGeosSelected(False)
                    drw.SetToolPathsSelected(False)
                Catch
                End Try

                Try
                    ' Creates a layer named by GetString374 and makes it current, so everything
                    ' inserted below lands on it.
                    drw.SetLayer(drw.CreateLayer(StringTable.GetString374()))
                Catch
                End Try

                Dim extension As String = IO.Path.GetExtension(filePath).ToLowerInvariant()
                ' Files whose extension matches GetString366 go through the application's
                ' OpenDxfFile with False. Other files are inserted into drw at origin (0,0,0),
                ' leaving the geometry's own coordinates unchanged before fitting.
                If extension = StringTable.GetString366() Then
                    acam.OpenDxfFile(filePath, False)
                Else
                    drw.InsertDrawing(filePath, 0, 0, 0)
                End If

                Try
                    ' Resets the current layer so later drawing work does not keep adding to the
                    ' import layer.
                    drw.SetLayer(Nothing)
                Catch
                End Try

                Return True
            Catch ex As Exception
                MessageBox.Show(StringTable.GetString375() & ex.Message, Messages.Text01, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Diffs the drawing against the before-snapshots and sorts the new items into an
        ''' ImportResult. For tool paths and for geometries, the new set is chosen in this order:
        ''' items past the previous count; if none, items missing from the snapshot; and if anything
        ''' in the drawing is selected, the selection replaces both. Geometries are then
        ''' deduplicated and split into tool-like paths, outline paths and clean geometry paths. 3D
        ''' items are diffed by identity.
        ''' </summary>
        Private Function CollectNewItems(ByVal drw As Drawing, ByVal geometriesBefore As List(Of Path), ByVal toolPathsBefore As List(Of Path), ByVal solidsBefore As List(Of SolidPart), ByVal surfacesBefore As List(Of Surface), ByVal workpiecesBefore As List(Of Workpiece), ByVal stlPartsBefore As List(Of StlPart)) As ImportResult
            ' Path collections are created by drw, so they belong to the same drawing as the paths
            ' added to them.
            Dim result As New ImportResult With {
                .GeometryPaths = drw.CreatePathCollection(),
                .RejectedPaths = drw.CreatePathCollection(),
                .ToolPaths = drw.CreatePathCollection(),
                .OutlinePaths = drw.CreatePathCollection(),
                .SolidParts = New List(Of SolidPart)(),
                .Surfaces = New List(Of Surface)(),
                .Workpieces = New List(Of Workpiece)(),
                .StlParts = New List(Of StlPart)()
            }

            Dim allToolPaths As List(Of Path) = GetToolPathList(drw)

            Dim toolPathCollection As Paths = Nothing
            Try
                toolPathCollection = drw.ToolPaths
            Catch
            End Try

            ' First guess: paths at index toolPathsBefore.Count + 1 and above, which assumes the
            ' host appends new items at the end of the collection.
            Dim newToolPaths As List(Of Path) = GetPathsAfter(toolPathCollection, toolPathsBefore.Count)
            If newToolPaths.Count = 0 Then
                ' Fallback for when nothing sits past the old count: an identity diff against the
                ' snapshot, which works even if the host inserted items out of order.
                newToolPaths = GetNewPaths(allToolPaths, toolPathsBefore)
            End If

            ' A selection overrides both guesses. Note that this considers every tool path in the
            ' drawing, so a selected tool path that was already there is treated as new.
            Dim selectedToolPaths As List(Of Path) = GetSelectedPaths(allToolPaths)
            If selectedToolPaths.Count > 0 Then
                newToolPaths = selectedToolPaths
            End If

            For Each toolPath As Path In newToolPaths
                AddPathIfMissing(result.ToolPaths, toolPath)
            Next

            Dim allGeometries As List(Of Path) = GetGeometryList(drw)
            Dim geometryCollection As Paths = Nothing
            Try
                geometryCollection = drw.Geometries
            Catch
            End Try

            Dim newGeometries As List(Of Path) = GetPathsAfter(geometryCollection, geometriesBefore.Count)
            If newGeometries.Count = 0 Then
                newGeometries = GetNewPaths(allGeometries, geometriesBefore)
            End If

            Dim selectedGeometries As List(Of Path) = GetSelectedPaths(allGeometries)
            If selectedGeometries.Count > 0 Then
                newGeometries = selectedGeometries
            End If

            ' Duplicates are removed before classification, so the shape of a duplicated path is
            ' classified once.
            newGeometries = FilterDuplicatePaths(newGeometries, result.ToolPaths)

            ' Tool-like paths join ToolPaths. Every other path goes into RejectedPaths and
            ' OutlinePaths, and also into GeometryPaths when it is a normal-type path without
            ' operation data. A normal path carrying an operation number therefore lands in
            ' RejectedPaths and OutlinePaths but not in GeometryPaths.
            For Each geometry As Path In newGeometries
                If geometry IsNot Nothing Then
                    If IsToolPath(geometry, result.ToolPaths) Then
                        AddPathIfMissing(result.ToolPaths, geometry)
                    Else
                        AddPathIfMissing(result.RejectedPaths, geometry)
                        AddPathIfMissing(result.OutlinePaths, geometry)

                        If IsGeometryPath(geometry, result.ToolPaths) Then
                            AddPathIfMissing(result.GeometryPaths, geometry)
                        End If
                    End If
                End If
            Next

            ' After this loop, OutlinePaths holds every new path, tool-like or not. This is the
            ' set that RotateItems and FitItemsToPlate transform.
            If result.ToolPaths IsNot Nothing Then
                For i As Integer = 1 To result.ToolPaths.Count
                    Dim toolPath As Path = result.ToolPaths.Item(i)
                    AddPathIfMissing(result.OutlinePaths, toolPath)
                Next
            End If

            ' Each 3D kind is diffed by identity through its ContainsItem overload, so
            ' pre-existing items keep their positions.
            result.SolidParts.AddRange(GetNewItems(GetSolidPartList(drw), solidsBefore))
            result.Surfaces.AddRange(GetNewItems(GetSurfaceList(drw), surfacesBefore))
            result.Workpieces.AddRange(GetNewItems(GetWorkpieceList(drw), workpiecesBefore))
            result.StlParts.AddRange(GetNewItems(GetStlPartList(drw), stlPartsBefore))

            ' Solids that are the geometry of a new workpiece or STL part are removed here.
            ' Without this, the transform helpers would move, rotate or scale them twice: once as
            ' solids and once through their owner.
            result.SolidParts.RemoveAll(Function(part) ContainsItem(result.Workpieces, part))
            result.SolidParts.RemoveAll(Function(part) ContainsItem(result.StlParts, part))

            Return result
        End Function

        ''' <summary>
        ''' Keeps one path per shape among the candidates. Tool-like paths always pass through. When
        ''' two non-tool paths have the same shape, the one without operation data is kept. The
        ''' other is hidden if it carries operation data, or deleted if it does not. So a path with
        ''' operation data is never deleted here, only hidden.
        ''' </summary>
        Private Function FilterDuplicatePaths(ByVal candidates As List(Of Path), ByVal toolPaths As Paths) As List(Of Path)
            Dim kept As New List(Of Path)()

            If candidates Is Nothing Then
                Return kept
            End If

            For Each candidate As Path In candidates
                If candidate Is Nothing Then
                    Continue For
                End If

                If IsToolPath(candidate, toolPaths) Then
                    kept.Add(candidate)
                    Continue For
                End If

                Dim match As Path = Nothing
                Dim candidateHasOperation As Boolean

                ' Candidates are compared only with non-tool paths already kept. The first match
                ' wins, so at most one earlier path is displaced per candidate.
                For Each existing As Path In kept
                    If existing IsNot Nothing AndAlso Not IsToolPath(existing, toolPaths) AndAlso IsSameGeometry(existing, candidate) Then
                        match = existing
                        Exit For
                    End If
                Next

                If match Is Nothing Then
                    kept.Add(candidate)
                    Continue For
                End If

                Dim existingHasOperation As Boolean = HasOperationData(match)
                candidateHasOperation = HasOperationData(candidate)
                ' Only this case swaps: an earlier path with operation data gives way to a clean
                ' candidate. In every other case, including when both are clean, the earlier path
                ' stays and the candidate is removed.
                If existingHasOperation AndAlso Not candidateHasOperation Then
                    RemovePath(match, True)
                    kept.Remove(match)
                    kept.Add(candidate)
                Else
                    RemovePath(candidate, candidateHasOperation)
                End If
            Next

            Return kept
        End Function

        ''' <summary>
        ''' For each non-tool candidate, looks through every other non-tool path in the drawing for
        ''' one with the same shape and removes one of each pair. The clean path is preferred, and
        ''' duplicates with operation data are hidden rather than deleted. Returns the surviving
        ''' paths in a new collection. Returns candidates unchanged when drw is Nothing, and an
        ''' empty collection when candidates is Nothing.
        ''' </summary>
        Private Function ReplaceDuplicateGeometries(ByVal drw As Drawing, ByVal candidates As Paths, ByVal toolPaths As Paths) As Paths
            If drw Is Nothing Then
                Return candidates
            End If

            Dim outPaths As Paths = drw.CreatePathCollection()
            If candidates Is Nothing Then
                Return outPaths
            End If

            Dim allGeometries As List(Of Path) = GetGeometryList(drw)

            For i As Integer = 1 To candidates.Count
                Dim geometry As Path = candidates.Item(i)
                If geometry Is Nothing OrElse IsToolPath(geometry, toolPaths) Then
                    Continue For
                End If

                ' allGeometries is captured before the loop, so paths removed in earlier
                ' iterations are still visited. IsSamePath stops a path from matching itself.
                For Each other As Path In allGeometries
                    If other IsNot Nothing AndAlso Not IsToolPath(other, toolPaths) AndAlso Not IsSamePath(geometry, other) AndAlso IsSameGeometry(geometry, other) Then
                        Dim geometryHasOperation As Boolean = HasOperationData(geometry)
                        Dim otherHasOperation As Boolean = HasOperationData(other)

                        ' When the candidate carries operation data and the other path does not,
                        ' the candidate is hidden and replaced by the other path. Any later
                        ' matches in this loop are then compared with the replacement.
                        If geometryHasOperation AndAlso Not otherHasOperation Then
                            RemovePath(geometry, True)
                            geometry = other
                        Else
                            RemovePath(other, otherHasOperation)
                        End If
                    End If
                Next

                AddPathIfMissing(outPaths, geometry)
            Next

            Return outPaths
        End Function

        ''' <summary>
        ''' Removes duplicate shapes among all non-tool paths lying within the bounds of the
        ''' imported paths, then rebuilds RejectedPaths, GeometryPaths and OutlinePaths from the
        ''' survivors. Unlike FilterDuplicatePaths, it compares everything in the area, including
        ''' paths that were already in the drawing, and it deletes losers outright through
        ''' DeletePath.
        ''' </summary>
        Private Sub MergeDuplicateGeometries(ByVal drw As Drawing, ByVal result As ImportResult)
            If drw Is Nothing OrElse result Is Nothing Then
                Return
            End If

            Dim sourcePaths As Paths = result.RejectedPaths
            If sourcePaths Is Nothing OrElse sourcePaths.Count = 0 Then
                sourcePaths = result.GeometryPaths
            End If

            Dim minX As Double, minY As Double, maxX As Double, maxY As Double
            ' Nothing happens when there are no source paths or no measurable bounds. The result
            ' is then left exactly as it was.
            If sourcePaths Is Nothing OrElse sourcePaths.Count = 0 OrElse Not GetPathBounds(sourcePaths, minX, minY, maxX, maxY) Then
                Return
            End If

            Dim keptPaths As New List(Of Path)()

            For Each candidate As Path In GetGeometryList(drw)
                If candidate Is Nothing OrElse IsToolPath(candidate, result.ToolPaths) Then
                    Continue For
                End If
                ' The bounds test allows a 0.01 tolerance, so paths touching the edge of the
                ' imported area are still considered.
                If Not IsInsideBounds(candidate, minX, minY, maxX, maxY) Then
                    Continue For
                End If

                Dim matchIndex As Integer = -1
                For index As Integer = 0 To keptPaths.Count - 1
                    If IsSameGeometry(keptPaths(index), candidate) Then
                        matchIndex = index
                        Exit For
                    End If
                Next

                If matchIndex < 0 Then
                    keptPaths.Add(candidate)
                    Continue For
                End If

                Dim existing As Path = keptPaths(matchIndex)
                ' The higher ScorePath value survives, and a tie keeps the earlier path. For
                ' example, a clean visible path found in GeometryPaths (131) replaces a visible
                ' duplicate that has operation data and is only in RejectedPaths (11).
                If ScorePath(candidate, result) > ScorePath(existing, result) Then
                    DeletePath(existing)
                    keptPaths(matchIndex) = candidate
                Else
                    DeletePath(candidate)
                End If
            Next

            ' Fresh collections replace the old ones, so paths deleted above cannot linger in the
            ' result. Survivors are added to GeometryPaths without the IsGeometryPath test.
            result.RejectedPaths = drw.CreatePathCollection()
            result.GeometryPaths = drw.CreatePathCollection()
            result.OutlinePaths = drw.CreatePathCollection()

            For Each keptPath As Path In keptPaths
                If keptPath Is Nothing Then
                    Continue For
                End If

                AddPathIfMissing(result.RejectedPaths, keptPath)
                AddPathIfMissing(result.GeometryPaths, keptPath)
                AddPathIfMissing(result.OutlinePaths, keptPath)
            Next

            If result.ToolPaths IsNot Nothing Then
                For i As Integer = 1 To result.ToolPaths.Count
                    Dim toolPath As Path = result.ToolPaths.Item(i)
                    AddPathIfMissing(result.OutlinePaths, toolPath)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Ranks duplicate paths: 100 for having no operation data, 20 for being in GeometryPaths,
        ''' 10 for being in RejectedPaths, and 1 for being visible. The operation-data bonus
        ''' outweighs all the others together (31), so a clean path always beats one with operation
        ''' data. Nothing scores Integer.MinValue and never wins.
        ''' </summary>
        Private Function ScorePath(ByVal pathItem As Path, ByVal result As ImportResult) As Integer
            If pathItem Is Nothing Then
                Return Integer.MinValue
            End If

            Dim score As Integer = 0
            If Not HasOperationData(pathItem) Then
                score += 100
            End If
            If PathsContains(result.GeometryPaths, pathItem) Then
                score += 20
            End If
            If PathsContains(result.RejectedPaths, pathItem) Then
                score += 10
            End If
            Try
                If pathItem.Visible Then
                    score += 1
                End If
            Catch
            End Try
            Return score
        End Function

        ''' <summary>
        ''' Deletes the path. If the host refuses, it falls back to hiding it, so the path at least
        ''' disappears from view.
        ''' </summary>
        Private Sub DeletePath(ByVal pathItem As Path)
            If pathItem Is Nothing Then
                Return
            End If

            Try
                pathItem.Delete()
            Catch
                Try
                    pathItem.Visible = False
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Joins the loose non-tool paths inside the bounds of sourcePaths into fewer paths, then
        ''' returns whatever non-tool clean geometry lies in that area afterwards. sourcePaths is
        ''' returned unchanged when the inputs are missing, when no bounds can be measured, when
        ''' fewer than two paths are selectable, or when neither join attempt succeeds.
        ''' </summary>
        Private Function JoinPathsInBounds(ByVal acam As AlphaCAMRouter.App, ByVal drw As Drawing, ByVal sourcePaths As Paths, ByVal toolPaths As Paths) As Paths
            Dim minX As Double, minY As Double, maxX As Double, maxY As Double

            If acam Is Nothing OrElse drw Is Nothing Then
                Return sourcePaths
            End If
            If sourcePaths Is Nothing OrElse sourcePaths.Count = 0 Then
                Return sourcePaths
            End If
            If Not GetPathBounds(sourcePaths, minX, minY, maxX, maxY) Then
                Return sourcePaths
            End If

            Try
                ' Clears any earlier selection through the GetString257 command, then through the
                ' direct deselect calls, so only the paths selected below take part in the join.
                acam.Run(StringTable.GetString257())
            Catch
            End Try

            Try
                drw.SetGeosSelected(False)
                drw.SetToolPathsSelected(False)
            Catch
            End Try

            ' A join needs at least two selected paths. With zero or one there is nothing to
            ' merge, and the source is returned as is.
            If SelectPathsInBounds(drw, toolPaths, minX, minY, maxX, maxY) < 2 Then
                Return sourcePaths
            End If

            ' The named commands are tried first and Drawing.Join is the fallback. joined records
            ' whether either call finished without throwing.
            Dim joined As Boolean = RunJoinCommand(acam)
            If Not joined Then
                Try
                    drw.Join()
                    joined = True
                Catch
                End Try
            End If

            ' The selection is cleared again after joining so the joined paths are not left
            ' selected for later code that reads selection, such as CollectNewItems.
            Try
                acam.Run(StringTable.GetString257())
            Catch
                Try
                    drw.SetGeosSelected(False)
                Catch
                End Try
            End Try

            If Not joined Then
                Return sourcePaths
            End If

            ' Joined paths are new objects, so they are found again by position inside the
            ' original bounds rather than through the old collection.
            Return CollectPathsInBounds(drw, toolPaths, minX, minY, maxX, maxY)
        End Function

        ''' <summary>
        ''' Tries each command name from the CachedString376 to CachedString380 entries in order.
        ''' The first one that runs without an exception counts as success, and the rest are not
        ''' tried.
        ''' </summary>
        Private Function RunJoinCommand(ByVal acam As AlphaCAMRouter.App) As Boolean
            Dim commands As String() = {StringTable.CachedString376(), StringTable.CachedString377(), StringTable.CachedString378(), StringTable.CachedString379(), StringTable.CachedString380()}
            For Each commandName As String In commands
                Try
                    acam.Run(commandName)
                    Return True
                Catch
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Selects every non-tool geometry path inside the bounds and returns how many were
        ''' selected. A path whose Selected property throws is skipped and not counted.
        ''' </summary>
        Private Function SelectPathsInBounds(ByVal drw As Drawing, ByVal toolPaths As Paths, ByVal minX As Double, ByVal minY As Double, ByVal maxX As Double, ByVal maxY As Double) As Integer
            Dim selectedCount As Integer = 0
            For Each candidate As Path In GetGeometryList(drw)
                If candidate IsNot Nothing AndAlso Not IsToolPath(candidate, toolPaths) AndAlso IsInsideBounds(candidate, minX, minY, maxX, maxY) Then
                    Try
                        candidate.Selected = True
                        selectedCount += 1
                    Catch
                    End Try
                End If
            Next
            Return selectedCount
        End Function

        ''' <summary>
        ''' Gathers non-tool paths inside the bounds that also pass IsGeometryPath, so joined paths
        ''' carrying operation data are left out.
        ''' </summary>
        Private Function CollectPathsInBounds(ByVal drw As Drawing, ByVal toolPaths As Paths, ByVal minX As Double, ByVal minY As Double, ByVal maxX As Double, ByVal maxY As Double) As Paths
            Dim found As Paths = drw.CreatePathCollection()
            For Each candidate As Path In GetGeometryList(drw)
                If candidate IsNot Nothing AndAlso Not IsToolPath(candidate, toolPaths) AndAlso IsInsideBounds(candidate, minX, minY, maxX, maxY) AndAlso IsGeometryPath(candidate, toolPaths) Then
                    AddPathIfMissing(found, candidate)
                End If
            Next
            Return found
        End Function

        ''' <summary>
        ''' Containment is tested on bounding boxes with a 0.01 allowance on each side. For example,
        ''' with minX 0 a path starting at -0.005 is inside, while one starting at -0.02 is not.
        ''' </summary>
        Private Function IsInsideBounds(ByVal pathItem As Path, ByVal minX As Double, ByVal minY As Double, ByVal maxX As Double, ByVal maxY As Double) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If
            Return pathItem.MinXL >= minX - 0.01 AndAlso pathItem.MinYL >= minY - 0.01 AndAlso pathItem.MaxXL <= maxX + 0.01 AndAlso pathItem.MaxYL <= maxY + 0.01
        End Function

        ''' <summary>
        ''' Decides whether two paths have the same shape through a series of increasingly specific
        ''' tests. Host identity returns True at once. A differing type, open/closed state, bounding
        ''' box (within 0.001), length (within 0.01) or element count returns False. A test whose
        ''' property throws is skipped instead of failing the comparison.
        ''' </summary>
        Private Function IsSameGeometry(ByVal first As Path, ByVal second As Path) As Boolean
            If first Is Nothing OrElse second Is Nothing Then
                Return False
            End If

            Try
                If first.IsSame(second) Then
                    Return True
                End If
            Catch
            End Try

            Try
                If first.PathType <> second.PathType Then
                    Return False
                End If
            Catch
            End Try

            Try
                If first.Closed <> second.Closed Then
                    Return False
                End If
            Catch
            End Try

            ' The bounding-box reads are not inside a Try, so an exception from them goes to the
            ' caller rather than being skipped.
            If Not NearlyEqual(first.MinXL, second.MinXL) Then
                Return False
            End If
            If Not NearlyEqual(first.MinYL, second.MinYL) Then
                Return False
            End If
            If Not NearlyEqual(first.MaxXL, second.MaxXL) Then
                Return False
            End If
            If Not NearlyEqual(first.MaxYL, second.MaxYL) Then
                Return False
            End If

            Try
                If Math.Abs(first.Length - second.Length) > 0.01 Then
                    Return False
                End If
            Catch
            End Try

            Try
                If first.GetElemCount() <> second.GetElemCount() Then
                    Return False
                End If
            Catch
            End Try

            ' When MatchGeometry finds a match, the paths count as the same only if the match
            ' needs essentially no rotation (under 0.0001) and no shift (under 0.001 in X and Y).
            ' A rotated or moved copy of the same outline is therefore not a duplicate.
            Try
                Dim angle As Double, dx As Double, dy As Double
                If first.MatchGeometry(second, angle, dx, dy) Then
                    Return Math.Abs(angle) < 0.0001 AndAlso Math.Abs(dx) < 0.001 AndAlso Math.Abs(dy) < 0.001
                End If
            Catch
            End Try

            ' When every earlier test passed and MatchGeometry either reported no match or threw,
            ' the bounding-box, length and count agreement alone is taken as sameness.
            Return True
        End Function

        ''' <summary>
        ''' True when the host reports the two paths as the same object. If IsSame returns False or
        ''' throws, falls back to .NET reference equality of the two wrappers.
        ''' </summary>
        Private Function IsSamePath(ByVal first As Path, ByVal second As Path) As Boolean
            If first Is Nothing OrElse second Is Nothing Then
                Return False
            End If

            Try
                If first.IsSame(second) Then
                    Return True
                End If
            Catch
            End Try

            Return Object.ReferenceEquals(first, second)
        End Function

        ''' <summary>
        ''' Absolute tolerance of 0.001, used for bounding-box coordinates. For example, 10.0004 and
        ''' 10.0 are equal, while 10.002 and 10.0 are not.
        ''' </summary>
        Private Function NearlyEqual(ByVal first As Double, ByVal second As Double) As Boolean
            Return Math.Abs(first - second) < 0.001
        End Function

        ''' <summary>
        ''' With hideOnly set, the path is only made invisible and keeps its data. Otherwise it is
        ''' deleted, with hiding as the fallback when Delete throws.
        ''' </summary>
        Private Sub RemovePath(ByVal pathItem As Path, ByVal hideOnly As Boolean)
            If pathItem Is Nothing Then
                Return
            End If

            If hideOnly Then
                Try
                    pathItem.Visible = False
                Catch
                End Try
            Else
                Try
                    pathItem.Delete()
                Catch
                    Try
                        pathItem.Visible = False
                    Catch
                    End Try
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Lists the drawing's geometry paths, each once. Enumeration is tried first. If it throws
        ''' partway, the indexed fallback runs over the same list without clearing it, and
        ''' ContainsItem skips the paths already gathered.
        ''' </summary>
        Private Function GetGeometryList(ByVal drw As Drawing) As List(Of Path)
            Dim items As New List(Of Path)()

            If drw Is Nothing OrElse drw.Geometries Is Nothing Then
                Return items
            End If

            Try
                For Each item As Object In drw.Geometries
                    Dim pathItem As Path = TryCast(item, Path)
                    If pathItem IsNot Nothing AndAlso Not ContainsItem(items, pathItem) Then
                        items.Add(pathItem)
                    End If
                Next
            Catch
                Try
                    For i As Integer = 1 To drw.Geometries.Count
                        Dim pathItem As Path = drw.Geometries.Item(i)
                        If pathItem IsNot Nothing AndAlso Not ContainsItem(items, pathItem) Then
                            items.Add(pathItem)
                        End If
                    Next
                Catch
                End Try
            End Try

            Return items
        End Function

        ''' <summary>
        ''' Same two-pass listing for tool paths. Reading drw.ToolPaths is inside the Try because
        ''' that property itself can throw.
        ''' </summary>
        Private Function GetToolPathList(ByVal drw As Drawing) As List(Of Path)
            Dim items As New List(Of Path)()

            If drw Is Nothing Then
                Return items
            End If

            Try
                If drw.ToolPaths Is Nothing Then
                    Return items
                End If

                For Each item As Object In drw.ToolPaths
                    Dim pathItem As Path = TryCast(item, Path)
                    If pathItem IsNot Nothing AndAlso Not ContainsItem(items, pathItem) Then
                        items.Add(pathItem)
                    End If
                Next
            Catch
                Try
                    For i As Integer = 1 To drw.ToolPaths.Count
                        Dim pathItem As Path = drw.ToolPaths.Item(i)
                        If pathItem IsNot Nothing AndAlso Not ContainsItem(items, pathItem) Then
                            items.Add(pathItem)
                        End If
                    Next
                Catch
                End Try
            End Try

            Return items
        End Function

        ''' <summary>
        ''' Identity diff: items in current that are missing from before, each taken once. An empty
        ''' or Nothing before list returns every non-null item.
        ''' </summary>
        Private Function GetNewPaths(ByVal current As List(Of Path), ByVal before As List(Of Path)) As List(Of Path)
            Dim found As New List(Of Path)()
            If current Is Nothing Then
                Return found
            End If

            For Each item As Path In current
                If item IsNot Nothing AndAlso Not ContainsItem(before, item) AndAlso Not ContainsItem(found, item) Then
                    found.Add(item)
                End If
            Next

            Return found
        End Function

        ''' <summary>
        ''' Returns the items at positions previousCount + 1 through Count. For example,
        ''' previousCount 5 with 8 items gives items 6, 7 and 8. A previousCount of 0 or below
        ''' starts at 1, and an exception keeps what was gathered so far.
        ''' </summary>
        Private Function GetPathsAfter(ByVal pathCollection As Paths, ByVal previousCount As Integer) As List(Of Path)
            Dim found As New List(Of Path)()
            If pathCollection Is Nothing Then
                Return found
            End If

            Try
                Dim start As Integer = Math.Max(1, previousCount + 1)
                For i As Integer = start To pathCollection.Count
                    Dim item As Path = pathCollection.Item(i)
                    If item IsNot Nothing AndAlso Not ContainsItem(found, item) Then
                        found.Add(item)
                    End If
                Next
            Catch
            End Try

            Return found
        End Function

        ''' <summary>
        ''' Returns the selected items in their original order. An item whose Selected property
        ''' throws is treated as unselected.
        ''' </summary>
        Private Function GetSelectedPaths(ByVal items As List(Of Path)) As List(Of Path)
            Dim found As New List(Of Path)()
            If items Is Nothing Then
                Return found
            End If

            For Each item As Path In items
                If item Is Nothing Then
                    Continue For
                End If
                Try
                    If item.Selected AndAlso Not ContainsItem(found, item) Then
                        found.Add(item)
                    End If
                Catch
                End Try
            Next

            Return found
        End Function

        ''' <summary>
        ''' Lists the drawing's solids, each once. It enumerates first, and falls back to indexed
        ''' access (starting at index 0) if enumeration throws. The surrounding Try ends the
        ''' fallback at the first failing index while keeping what was collected.
        ''' </summary>
        Private Function GetSolidPartList(ByVal drw As Drawing) As List(Of SolidPart)
            Dim solidParts As New List(Of SolidPart)()

            If drw Is Nothing Then
                Return solidParts
            End If

            Try
                If drw.SolidParts Is Nothing Then
                    Return solidParts
                End If

                For Each item As Object In drw.SolidParts
                    Dim solid As SolidPart = TryCast(item, SolidPart)
                    If solid IsNot Nothing AndAlso Not ContainsItem(solidParts, solid) Then
                        solidParts.Add(solid)
                    End If
                Next
            Catch
                Try
                    For i As Integer = 0 To drw.SolidParts.Count
                        Dim solid As SolidPart = drw.SolidParts.Item(i)
                        If solid IsNot Nothing AndAlso Not ContainsItem(solidParts, solid) Then
                            solidParts.Add(solid)
                        End If
                    Next
                Catch
                End Try
            End Try

            Return solidParts
        End Function

        ''' <summary>
        ''' Same pattern as GetSolidPartList for surfaces: enumerate first, and index from 0 as the
        ''' fallback.
        ''' </summary>
        Private Function GetSurfaceList(ByVal drw As Drawing) As List(Of Surface)
            Dim surfaces As New List(Of Surface)()

            If drw Is Nothing Then
                Return surfaces
            End If

            Try
                If drw.Surfaces Is Nothing Then
                    Return surfaces
                End If

                For Each item As Object In drw.Surfaces
                    Dim surfaceItem As Surface = TryCast(item, Surface)
                    If surfaceItem IsNot Nothing AndAlso Not ContainsItem(surfaces, surfaceItem) Then
                        surfaces.Add(surfaceItem)
                    End If
                Next
            Catch
                Try
                    For i As Integer = 0 To drw.Surfaces.Count
                        Dim surfaceItem As Surface = drw.Surfaces.Item(i)
                        If surfaceItem IsNot Nothing AndAlso Not ContainsItem(surfaces, surfaceItem) Then
                            surfaces.Add(surfaceItem)
                        End If
                    Next
                Catch
                End Try
            End Try

            Return surfaces
        End Function

        ''' <summary>
        ''' Lists the drawing's workpieces, then also adds the drawing's current Workpiece if the
        ''' collection did not include it. New workpieces are therefore noticed even when they never
        ''' appear in Workpieces.
        ''' </summary>
        Private Function GetWorkpieceList(ByVal drw As Drawing) As List(Of Workpiece)
            Dim workpieces As New List(Of Workpiece)()

            If drw Is Nothing Then
                Return workpieces
            End If

            Try
                If drw.Workpieces IsNot Nothing Then
                    For Each item As Object In drw.Workpieces
                        Dim workpieceItem As Workpiece = TryCast(item, Workpiece)
                        If workpieceItem IsNot Nothing AndAlso Not ContainsItem(workpieces, workpieceItem) Then
                            workpieces.Add(workpieceItem)
                        End If
                    Next
                End If
            Catch
                Try
                    For i As Integer = 0 To drw.Workpieces.Count
                        Dim workpieceItem As Workpiece = drw.Workpieces.Item(i)
                        If workpieceItem IsNot Nothing AndAlso Not ContainsItem(workpieces, workpieceItem) Then
                            workpieces.Add(workpieceItem)
                        End If
                    Next
                Catch
                End Try
            End Try

            Try
                Dim activeWorkpiece As Workpiece = drw.Workpiece
                If activeWorkpiece IsNot Nothing AndAlso Not ContainsItem(workpieces, activeWorkpiece) Then
                    workpieces.Add(activeWorkpiece)
                End If
            Catch
            End Try

            Return workpieces
        End Function

        ''' <summary>
        ''' Lists STL parts through the drawing's STL interface. It runs up to three passes
        ''' (enumeration, 0-based indexing, then 1-based indexing if 0-based throws) and
        ''' deduplicates across all of them, so whichever access style the collection supports,
        ''' every reachable part is listed once.
        ''' </summary>
        Private Function GetStlPartList(ByVal drw As Drawing) As List(Of StlPart)
            Dim stlParts As New List(Of StlPart)()

            If drw Is Nothing Then
                Return stlParts
            End If

            Try
                Dim stlInterface As ISTL = TryCast(drw.STLInterface, ISTL)
                If stlInterface Is Nothing Then
                    Return stlParts
                End If

                Dim parts As StlParts = stlInterface.Parts()
                If parts Is Nothing Then
                    Return stlParts
                End If

                Try
                    For Each item As Object In parts
                        Dim part As StlPart = TryCast(item, StlPart)
                        If part IsNot Nothing AndAlso Not ContainsItem(stlParts, part) Then
                            stlParts.Add(part)
                        End If
                    Next
                Catch
                End Try

                Try
                    For i As Integer = 0 To parts.Count - 1
                        Dim part As StlPart = parts.Item(i)
                        If part IsNot Nothing AndAlso Not ContainsItem(stlParts, part) Then
                            stlParts.Add(part)
                        End If
                    Next
                Catch
                    Try
                        For i As Integer = 1 To parts.Count
                            Dim part As StlPart = parts.Item(i)
                            If part IsNot Nothing AndAlso Not ContainsItem(stlParts, part) Then
                                stlParts.Add(part)
                            End If
                        Next
                    Catch
                    End Try
                End Try
            Catch
            End Try

            Return stlParts
        End Function

        ''' <summary>
        ''' Identity diff for solids, using ContainsItem so host identity decides membership. The
        ''' result keeps the order of current and skips duplicates inside current itself.
        ''' </summary>
        Private Function GetNewItems(ByVal current As List(Of SolidPart), ByVal before As List(Of SolidPart)) As List(Of SolidPart)
            Dim result As New List(Of SolidPart)()
            If current Is Nothing Then
                Return result
            End If

            For Each item As SolidPart In current
                If item IsNot Nothing AndAlso Not ContainsItem(before, item) AndAlso Not ContainsItem(result, item) Then
                    result.Add(item)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' STL diff. A part counts as existing when it is the same reference, or when its
        ''' underlying solid is IsSame with an existing part's solid.
        ''' </summary>
        Private Function GetNewItems(ByVal current As List(Of StlPart), ByVal before As List(Of StlPart)) As List(Of StlPart)
            Dim result As New List(Of StlPart)()
            If current Is Nothing Then
                Return result
            End If

            For Each item As StlPart In current
                If item IsNot Nothing AndAlso Not ContainsItem(before, item) AndAlso Not ContainsItem(result, item) Then
                    result.Add(item)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Surface diff using IsSame, falling back to reference equality when IsSame throws.
        ''' </summary>
        Private Function GetNewItems(ByVal current As List(Of Surface), ByVal before As List(Of Surface)) As List(Of Surface)
            Dim result As New List(Of Surface)()
            If current Is Nothing Then
                Return result
            End If

            For Each item As Surface In current
                If item IsNot Nothing AndAlso Not ContainsItem(before, item) AndAlso Not ContainsItem(result, item) Then
                    result.Add(item)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Workpiece diff. A workpiece counts as existing when it is the same reference or shares
        ''' its geometry solid with one from the snapshot.
        ''' </summary>
        Private Function GetNewItems(ByVal current As List(Of Workpiece), ByVal before As List(Of Workpiece)) As List(Of Workpiece)
            Dim result As New List(Of Workpiece)()
            If current Is Nothing Then
                Return result
            End If

            For Each item As Workpiece In current
                If item IsNot Nothing AndAlso Not ContainsItem(before, item) AndAlso Not ContainsItem(result, item) Then
                    result.Add(item)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Membership by host identity. Reference equality is consulted only when IsSame throws for
        ''' an item, not when it returns False.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of SolidPart), ByVal target As SolidPart) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As SolidPart In items
                If item Is Nothing Then
                    Continue For
                End If
                Try
                    If item.IsSame(target) Then
                        Return True
                    End If
                Catch
                    If Object.ReferenceEquals(item, target) Then
                        Return True
                    End If
                End Try
            Next
            Return False
        End Function

        Private Function ContainsItem(ByVal items As List(Of Surface), ByVal target As Surface) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As Surface In items
                If item Is Nothing Then
                    Continue For
                End If
                Try
                    If item.IsSame(target) Then
                        Return True
                    End If
                Catch
                    If Object.ReferenceEquals(item, target) Then
                        Return True
                    End If
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Workpieces are matched by reference first, then by comparing their geometry solids with
        ''' IsSame. A workpiece whose solid cannot be read matches only by reference.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of Workpiece), ByVal target As Workpiece) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As Workpiece In items
                If item Is Nothing Then
                    Continue For
                End If
                If Object.ReferenceEquals(item, target) Then
                    Return True
                End If
                Try
                    Dim itemSolid As SolidPart = item.GeometrySolidPart
                    Dim targetSolid As SolidPart = target.GeometrySolidPart
                    If itemSolid IsNot Nothing AndAlso targetSolid IsNot Nothing AndAlso itemSolid.IsSame(targetSolid) Then
                        Return True
                    End If
                Catch
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Same two-step match as for workpieces, but through each part's SolidPart property.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of StlPart), ByVal target As StlPart) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As StlPart In items
                If item Is Nothing Then
                    Continue For
                End If
                If Object.ReferenceEquals(item, target) Then
                    Return True
                End If
                Try
                    Dim itemSolid As SolidPart = TryCast(item.SolidPart, SolidPart)
                    Dim targetSolid As SolidPart = TryCast(target.SolidPart, SolidPart)
                    If itemSolid IsNot Nothing AndAlso targetSolid IsNot Nothing AndAlso itemSolid.IsSame(targetSolid) Then
                        Return True
                    End If
                Catch
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Reports whether a solid is the geometry of any listed workpiece. CollectNewItems uses
        ''' this to drop such solids from the plain solid list.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of Workpiece), ByVal target As SolidPart) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As Workpiece In items
                Dim solid As SolidPart = GetWorkpieceSolid(item)
                If solid Is Nothing Then
                    Continue For
                End If
                Try
                    If solid.IsSame(target) Then
                        Return True
                    End If
                Catch
                    If Object.ReferenceEquals(solid, target) Then
                        Return True
                    End If
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Path membership by IsSame, with reference equality used only when IsSame throws.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of Path), ByVal target As Path) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As Path In items
                If item Is Nothing Then
                    Continue For
                End If
                Try
                    If item.IsSame(target) Then
                        Return True
                    End If
                Catch
                    If Object.ReferenceEquals(item, target) Then
                        Return True
                    End If
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Reports whether a solid belongs to any listed STL part. An exception while reading a
        ''' part skips that part, with no reference fallback.
        ''' </summary>
        Private Function ContainsItem(ByVal items As List(Of StlPart), ByVal target As SolidPart) As Boolean
            If items Is Nothing OrElse target Is Nothing Then
                Return False
            End If
            For Each item As StlPart In items
                If item Is Nothing Then
                    Continue For
                End If
                Try
                    Dim solid As SolidPart = TryCast(item.SolidPart, SolidPart)
                    If solid IsNot Nothing AndAlso solid.IsSame(target) Then
                        Return True
                    End If
                Catch
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Adds item unless the collection already holds a path that is IsSame with it. The scan is
        ''' linear, so filling a collection of n paths costs on the order of n squared comparisons.
        ''' </summary>
        Private Sub AddPathIfMissing(ByVal pathCollection As Paths, ByVal item As Path)
            If pathCollection Is Nothing OrElse item Is Nothing Then
                Return
            End If
            For i As Integer = 1 To pathCollection.Count
                Dim existing As Path = pathCollection.Item(i)
                If existing IsNot Nothing AndAlso existing.IsSame(item) Then
                    Return
                End If
            Next
            pathCollection.Add(item)
        End Sub

        ''' <summary>
        ''' Same linear IsSame scan as AddPathIfMissing, without modifying the collection.
        ''' </summary>
        Private Function PathsContains(ByVal pathCollection As Paths, ByVal item As Path) As Boolean
            If pathCollection Is Nothing OrElse item Is Nothing Then
                Return False
            End If
            For i As Integer = 1 To pathCollection.Count
                Dim existing As Path = pathCollection.Item(i)
                If existing IsNot Nothing AndAlso existing.IsSame(item) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' A path counts as tool-like when the host flags it as a tool path, when it is in the
        ''' given toolPaths collection, or when its type is GROUP, DXF3D or PATTERN. A property that
        ''' throws is treated as not tool-like for that test.
        ''' </summary>
        Private Function IsToolPath(ByVal pathItem As Path, Optional ByVal toolPaths As Paths = Nothing) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If

            Try
                If pathItem.IsToolPath Then
                    Return True
                End If
            Catch
            End Try
            If PathsContains(toolPaths, pathItem) Then
                Return True
            End If
            Try
                Select Case pathItem.PathType
                    Case AcamPathType.GROUP, AcamPathType.DXF3D, AcamPathType.PATTERN
                        Return True
                End Select
            Catch
            End Try

            Return False
        End Function

        ''' <summary>
        ''' A clean geometry path: not tool-like, of NORMAL type, and with no operation data. A path
        ''' whose type cannot be read is rejected.
        ''' </summary>
        Private Function IsGeometryPath(ByVal pathItem As Path, Optional ByVal toolPaths As Paths = Nothing) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If
            If IsToolPath(pathItem, toolPaths) Then
                Return False
            End If

            Try
                If pathItem.PathType <> AcamPathType.NORMAL Then
                    Return False
                End If
            Catch
                Return False
            End Try

            If HasOperationData(pathItem) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' A looser test than IsGeometryPath, used for counting files. The path must be of NORMAL
        ''' type, must not be in toolPaths, and must have no operation number or editable-op flag.
        ''' The host's IsToolPath flag, the tool, the mill data and the process type are not checked
        ''' here.
        ''' </summary>
        Private Function IsRawGeometryPath(ByVal pathItem As Path, ByVal toolPaths As Paths) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If

            Try
                If pathItem.PathType <> AcamPathType.NORMAL Then
                    Return False
                End If
            Catch
                Return False
            End Try

            If PathsContains(toolPaths, pathItem) Then
                Return False
            End If

            Try
                If pathItem.OpNo > 0 Then
                    Return False
                End If
            Catch
            End Try

            Try
                If pathItem.FlagForEditableOp <> 0 Then
                    Return False
                End If
            Catch
            End Try

            Return True
        End Function

        ''' <summary>
        ''' True when any operation signal is present: an operation number above 0, a non-zero
        ''' editable-op flag, an attached tool, mill data, or a process type other than UNASSIGNED.
        ''' Each read is guarded, and a property that throws simply adds no signal.
        ''' </summary>
        Private Function HasOperationData(ByVal pathItem As Path) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If

            Try
                If pathItem.OpNo > 0 Then
                    Return True
                End If
            Catch
            End Try

            Try
                If pathItem.FlagForEditableOp <> 0 Then
                    Return True
                End If
            Catch
            End Try

            Try
                If pathItem.GetTool() IsNot Nothing Then
                    Return True
                End If
            Catch
            End Try

            Try
                If pathItem.GetMillData() IsNot Nothing Then
                    Return True
                End If
            Catch
            End Try

            Try
                If pathItem.ProcessType <> AcamProcessType.UNASSIGNED Then
                    Return True
                End If
            Catch
            End Try

            Return False
        End Function

        ''' <summary>
        ''' After paths were rescaled, marks every sub-operation that machines one of them as
        ''' needing an update, then regenerates tool paths and rapids once. When no sub-operation
        ''' uses the changed paths, nothing is regenerated.
        ''' </summary>
        Private Sub RefreshToolPaths(ByVal drw As Drawing, ByVal changedPaths As Paths)
            If drw Is Nothing OrElse changedPaths Is Nothing OrElse changedPaths.Count = 0 Then
                Return
            End If

            Dim markedCount As Integer = 0
            Try
                If drw.Operations Is Nothing Then
                    Return
                End If

                ' An exception while walking operations stops the refresh with nothing
                ' regenerated. Sub-operations already marked keep their NeedsUpdate flag.
                For Each item As Object In drw.Operations
                    Dim op As Operation = TryCast(item, Operation)
                    If op IsNot Nothing AndAlso op.SubOperations IsNot Nothing Then
                        markedCount += MarkSubOperations(op.SubOperations, changedPaths)
                    End If
                Next
            Catch ex As Exception
                Return
            End Try

            If markedCount = 0 Then
                Return
            End If

            ' Rapid updates are suppressed during UpdateToolPaths and recalculated once
            ' afterwards. suppressRead records whether the old flag was read. If reading it
            ' failed, the flag is reset to False rather than to an unknown value.
            Dim previousSuppress As Boolean = False
            Dim suppressRead As Boolean = False

            Try
                previousSuppress = drw.SuppressUpdateRapids
                suppressRead = True
                drw.SuppressUpdateRapids = True
                drw.UpdateToolPaths()
            Catch ex As Exception
            Finally
                Try
                    drw.SuppressUpdateRapids = If(suppressRead, previousSuppress, False)
                Catch
                End Try
            End Try

            Try
                ' A single rapid update after all tool paths are regenerated.
                drw.UpdateRapids()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Recursively marks sub-operations that use any changed path, descending into child
        ''' operations. Returns how many were marked. A sub-operation whose flag cannot be set is
        ''' not counted.
        ''' </summary>
        Private Function MarkSubOperations(ByVal subOperations As SubOperations, ByVal changedPaths As Paths) As Integer
            If subOperations Is Nothing OrElse changedPaths Is Nothing Then
                Return 0
            End If

            Dim markedCount As Integer = 0
            For Each item As Object In subOperations
                Dim subOp As SubOperation = TryCast(item, SubOperation)
                If subOp Is Nothing Then
                    Continue For
                End If

                If SubOperationUsesPaths(subOp, changedPaths) Then
                    Try
                        subOp.NeedsUpdate = True
                        markedCount += 1
                    Catch
                    End Try
                End If

                Try
                    markedCount += MarkSubOperations(subOp.GetChildOperations(), changedPaths)
                Catch
                End Try
            Next

            Return markedCount
        End Function

        ''' <summary>
        ''' True when at least one of the sub-operation's tool paths is in changedPaths by IsSame.
        ''' Any exception counts as no use.
        ''' </summary>
        Private Function SubOperationUsesPaths(ByVal subOp As SubOperation, ByVal changedPaths As Paths) As Boolean
            If subOp Is Nothing OrElse changedPaths Is Nothing Then
                Return False
            End If

            Try
                Dim usedPaths As Paths = subOp.ToolPaths
                If usedPaths Is Nothing Then
                    Return False
                End If

                For i As Integer = 1 To usedPaths.Count
                    Dim item As Path = usedPaths.Item(i)
                    If PathsContains(changedPaths, item) Then
                        Return True
                    End If
                Next
            Catch
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Rotates every imported item by angle about the center of the combined bounds of
        ''' boundsPaths and the 3D items. The paths in rotatePaths (the outline set, which contains
        ''' boundsPaths) are turned with RotateL, and each 3D kind with its own rotate call. Each
        ''' item is guarded separately, so one failing item does not stop the others.
        ''' </summary>
        Private Sub RotateItems(ByVal boundsPaths As Paths, ByVal rotatePaths As Paths, ByVal solids As List(Of SolidPart), ByVal surfaces As List(Of Surface), ByVal workpieces As List(Of Workpiece), ByVal stlParts As List(Of StlPart), ByVal angle As Double)
            If (rotatePaths Is Nothing OrElse rotatePaths.Count = 0) AndAlso (solids Is Nothing OrElse solids.Count = 0) AndAlso (surfaces Is Nothing OrElse surfaces.Count = 0) AndAlso (workpieces Is Nothing OrElse workpieces.Count = 0) AndAlso (stlParts Is Nothing OrElse stlParts.Count = 0) Then
                Return
            End If
            ' Angles below 0.0001 in magnitude are treated as no rotation, avoiding needless edits
            ' and tool path changes.
            If Math.Abs(angle) < 0.0001 Then
                Return
            End If

            Dim minX As Double, minY As Double, maxX As Double, maxY As Double
            ' Without measurable bounds there is no center to rotate about, so nothing is rotated.
            If Not GetItemBounds(boundsPaths, solids, surfaces, workpieces, stlParts, minX, minY, maxX, maxY) Then
                Return
            End If

            ' Center of the bounding box. For bounds 0..200 by 0..100, items rotate about (100,
            ' 50).
            Dim centerX As Double = (minX + maxX) / 2
            Dim centerY As Double = (minY + maxY) / 2

            If rotatePaths IsNot Nothing Then
                For i As Integer = 1 To rotatePaths.Count
                    Dim item As Path = rotatePaths.Item(i)
                    If item Is Nothing Then
                        Continue For
                    End If
                    Try
                        item.RotateL(angle, centerX, centerY)
                    Catch
                    End Try
                Next
            End If

            If solids IsNot Nothing Then
                For Each part As SolidPart In solids
                    RotateSolidPart(part, angle, centerX, centerY)
                Next
            End If

            If surfaces IsNot Nothing Then
                For Each surfaceItem As Surface In surfaces
                    Try
                        ' Surfaces and STL parts rotate about the vertical line through the
                        ' center, given as the points (centerX, centerY, 0) and (centerX, centerY,
                        ' 1), the same axis used for solids.
                        surfaceItem.RotateG(angle, centerX, centerY, 0, centerX, centerY, 1)
                    Catch
                    End Try
                Next
            End If

            ' A workpiece's solid and its reference point are rotated separately, so the reference
            ' point stays in the same place relative to the solid.
            If workpieces IsNot Nothing Then
                For Each workpieceItem As Workpiece In workpieces
                    RotateSolidPart(GetWorkpieceSolid(workpieceItem), angle, centerX, centerY)
                    RotateReferencePoint(workpieceItem, angle, centerX, centerY)
                Next
            End If

            RotateStlParts(stlParts, angle, centerX, centerY)
        End Sub

        ''' <summary>
        ''' Copies every non-null geometry path of the drawing into a new collection, without
        ''' filtering out tool-like paths.
        ''' </summary>
        Private Function GetGeometryPaths(ByVal drw As Drawing) As Paths
            Dim outPaths As Paths = drw.CreatePathCollection()
            For i As Integer = 1 To drw.Geometries.Count
                Dim item As Path = drw.Geometries.Item(i)
                If item IsNot Nothing Then
                    outPaths.Add(item)
                End If
            Next
            Return outPaths
        End Function

        ''' <summary>
        ''' Returns the collection without the path that FindFrameIndex identifies as an enclosing
        ''' frame, or all paths when no frame is found. Returns Nothing for an empty or missing
        ''' collection.
        ''' </summary>
        Private Function ExcludeFramePath(ByVal drw As Drawing, ByVal pathCollection As Paths) As Paths
            If pathCollection Is Nothing OrElse pathCollection.Count = 0 Then
                Return Nothing
            End If

            Dim outPaths As Paths = drw.CreatePathCollection()
            Dim frameIndex As Integer = FindFrameIndex(pathCollection)

            For i As Integer = 1 To pathCollection.Count
                If i = frameIndex Then
                    Continue For
                End If

                Dim item As Path = pathCollection.Item(i)
                If item IsNot Nothing Then
                    outPaths.Add(item)
                End If
            Next

            If outPaths.Count = 0 AndAlso frameIndex = 0 Then
                For i As Integer = 1 To pathCollection.Count
                    Dim item As Path = pathCollection.Item(i)
                    If item IsNot Nothing Then
                        outPaths.Add(item)
                    End If
                Next
            End If

            Return outPaths
        End Function

        ''' <summary>
        ''' Deletes the enclosing frame path, if FindFrameIndex finds one. A failed delete is
        ''' ignored.
        ''' </summary>
        Private Sub DeleteFramePath(ByVal pathCollection As Paths)
            Dim frameIndex As Integer = FindFrameIndex(pathCollection)
            If frameIndex <= 0 Then
                Return
            End If

            Dim frame As Path = pathCollection.Item(frameIndex)
            If frame Is Nothing Then
                Return
            End If

            Try
                frame.Delete()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Finds the 1-based index of a closed path enclosing all the others, or returns 0 (a free
        ''' value, since indexes start at 1). The first pass asks the host whether every other path
        ''' lies inside each closed path in turn. The second pass takes the closed path with the
        ''' largest bounding-box area and accepts it only if every other path's bounding-box center
        ''' falls within its box. A collection of fewer than two paths never has a frame.
        ''' </summary>
        Private Function FindFrameIndex(ByVal pathCollection As Paths) As Integer
            If pathCollection Is Nothing OrElse pathCollection.Count <= 1 Then
                Return 0
            End If

            ' The first closed path that the host reports as containing every other path wins,
            ' even if a larger one follows.
            For outerIndex As Integer = 1 To pathCollection.Count
                Dim outer As Path = pathCollection.Item(outerIndex)
                If outer Is Nothing OrElse Not outer.Closed Then
                    Continue For
                End If

                Dim containsAll As Boolean = True
                For innerIndex As Integer = 1 To pathCollection.Count
                    If outerIndex = innerIndex Then
                        Continue For
                    End If

                    Dim inner As Path = pathCollection.Item(innerIndex)
                    If inner IsNot Nothing AndAlso inner.TestInsidePath(outer) <> AcamResult.ACAMTRUE Then
                        containsAll = False
                        Exit For
                    End If
                Next

                If containsAll Then
                    Return outerIndex
                End If
            Next

            ' Area here is the bounding-box area. For example, a 100 by 50 rectangle (area 5000)
            ' beats a circle of radius 30 (area 3600). The circle, centered at (20, 20), then
            ' passes the center test.
            Dim largestIndex As Integer = 0
            Dim largestArea As Double = 0
            For index As Integer = 1 To pathCollection.Count
                Dim item As Path = pathCollection.Item(index)
                If item Is Nothing OrElse Not item.Closed Then
                    Continue For
                End If

                Dim area As Double = Math.Abs((item.MaxXL - item.MinXL) * (item.MaxYL - item.MinYL))
                If area > largestArea Then
                    largestArea = area
                    largestIndex = index
                End If
            Next

            If largestIndex = 0 Then
                Return 0
            End If

            Dim largestPath As Path = pathCollection.Item(largestIndex)
            If largestPath Is Nothing Then
                Return 0
            End If

            For index As Integer = 1 To pathCollection.Count
                If index = largestIndex Then
                    Continue For
                End If

                Dim item As Path = pathCollection.Item(index)
                If item IsNot Nothing Then
                    Dim centerX As Double = (item.MinXL + item.MaxXL) / 2
                    Dim centerY As Double = (item.MinYL + item.MaxYL) / 2
                    If centerX < largestPath.MinXL OrElse centerX > largestPath.MaxXL OrElse centerY < largestPath.MinYL OrElse centerY > largestPath.MaxYL Then
                        Return 0
                    End If
                End If
            Next

            Return largestIndex
        End Function

        ''' <summary>
        ''' Wraps the path at a 1-based index in a new single-item collection. An index of 0 or past
        ''' Count returns Nothing, and a Nothing item gives an empty collection.
        ''' </summary>
        Public Function GetPathAt(ByVal drw As Drawing, ByVal pathCollection As Paths, ByVal index As Integer) As Paths
            If pathCollection Is Nothing OrElse index < 1 OrElse index > pathCollection.Count Then
                Return Nothing
            End If

            Dim outPaths As Paths = drw.CreatePathCollection()
            Dim item As Path = pathCollection.Item(index)

            If item IsNot Nothing Then
                outPaths.Add(item)
            End If

            Return outPaths
        End Function

        ''' <summary>
        ''' Clears the selection, selects every path in the collection, and joins them. Returns the
        ''' joined paths when Join produced any, and otherwise the original collection.
        ''' </summary>
        Private Function JoinSelectedPaths(ByVal drw As Drawing, ByVal pathCollection As Paths) As Paths
            If drw Is Nothing OrElse pathCollection Is Nothing OrElse pathCollection.Count = 0 Then
                Return pathCollection
            End If

            Try
                AppState.RouterApp.Run(StringTable.GetString257())
            Catch
                Try
                    drw.SetGeosSelected(False)
                Catch
                End Try
            End Try

            For i As Integer = 1 To pathCollection.Count
                Dim item As Path = pathCollection.Item(i)
                If item IsNot Nothing Then
                    item.Selected = True
                End If
            Next

            Try
                Dim joined As Paths = drw.Join()
                If joined IsNot Nothing AndAlso joined.Count > 0 Then
                    Return joined
                End If
            Catch
            End Try

            Return pathCollection
        End Function

        ''' <summary>
        ''' Scales and moves the imported items into the usable plate area. The area is the plate
        ''' minus side, bottom and top allowances, an optional margin, and pin-side offsets. Scaling
        ''' happens about the low corner of the bounds, after which bounds are measured again and
        ''' the items are aligned. Example: a 1000x600 plate with side 10, bottom 20, top 30, margin
        ''' 5 and proportional scaling gives the area 15..985 by 25..565. A 200x100 drawing scales
        ''' by min(970/200, 540/100) = 4.85 to 970x485 and, when centered, moves to x 15, y 52.5.
        ''' Returns whether scaling actually changed anything.
        ''' </summary>
        Private Function FitItemsToPlate(ByVal boundsPaths As Paths, ByVal targetPaths As Paths, ByVal solids As List(Of SolidPart), ByVal surfaces As List(Of Surface), ByVal workpieces As List(Of Workpiece), ByVal stlParts As List(Of StlPart), ByVal plateWidth As Double, ByVal plateHeight As Double, ByVal sideEdge As Double, ByVal bottomEdge As Double, ByVal topEdge As Double, ByVal keepProportion As Boolean, ByVal margin As Double, ByVal stretchX As Boolean, ByVal stretchY As Boolean, ByVal alignX As String, ByVal alignY As String, ByVal offsetX As Double, ByVal offsetY As Double) As Boolean
            Dim minX As Double, minY As Double, maxX As Double, maxY As Double
            If Not GetItemBounds(boundsPaths, solids, surfaces, workpieces, stlParts, minX, minY, maxX, maxY) Then
                Return False
            End If

            Dim width As Double = maxX - minX
            Dim height As Double = maxY - minY

            ' A zero-width or zero-height extent, such as a single straight line, cannot be scaled
            ' into the area. Nothing is changed and False is returned.
            If width <= 0 OrElse height <= 0 Then
                Return False
            End If

            ' When there is no separate outline set, the bounds paths themselves are transformed.
            If targetPaths Is Nothing OrElse targetPaths.Count = 0 Then
                targetPaths = boundsPaths
            End If

            ' The side allowance is applied to both the left and right edges, while the bottom and
            ' top allowances each apply to one edge only.
            Dim areaMinX As Double = sideEdge
            Dim areaMinY As Double = bottomEdge
            Dim areaMaxX As Double = plateWidth - sideEdge
            Dim areaMaxY As Double = plateHeight - topEdge
            Dim extraX As Double = 0
            Dim extraY As Double = 0
            ' The margin shrinks the area only when proportional scaling is on. A negative margin
            ' is treated as 0.
            If keepProportion Then
                Dim inset As Double = Math.Max(0, margin)
                areaMinX += inset
                areaMaxX -= inset
                areaMinY += inset
                areaMaxY -= inset
            End If

            ' In the two pinned modes (CachedString381 and CachedString382), the offset moves that
            ' edge of the area inward. In any other mode it becomes an extra shift added after
            ' alignment. For example, offsetX 25 in the CachedString381 mode puts the items 25
            ' further from areaMinX.
            Dim modeX As String = NormalizeAlignment(alignX)
            If modeX = StringTable.CachedString381() Then
                areaMinX += offsetX
            ElseIf modeX = StringTable.CachedString382() Then
                areaMaxX -= offsetX
            Else
                extraX = offsetX
            End If

            Dim modeY As String = NormalizeAlignment(alignY)
            If modeY = StringTable.CachedString383() Then
                areaMinY += offsetY
            ElseIf modeY = StringTable.CachedString384() Then
                areaMaxY -= offsetY
            Else
                extraY = offsetY
            End If

            ' The area is never less than 1 unit in each direction, which keeps the scale factors
            ' positive when the allowances exceed the plate.
            Dim availableWidth As Double = Math.Max(1, areaMaxX - areaMinX)
            Dim availableHeight As Double = Math.Max(1, areaMaxY - areaMinY)
            ' Without proportional scaling, and without stretching, the factor is 1 and items keep
            ' their size. A stretched axis fills its area exactly, regardless of the other axis.
            Dim uniformScale As Double = If(keepProportion, Math.Min(availableWidth / width, availableHeight / height), 1)
            Dim scaleX As Double = If(stretchX, availableWidth / width, uniformScale)
            Dim scaleY As Double = If(stretchY, availableHeight / height, uniformScale)
            Dim scaled As Boolean = IsScaled(scaleX, scaleY)

            ' Paths are scaled about the old low corner (minX, minY), so that corner stays put and
            ' only the far edges move.
            If targetPaths IsNot Nothing Then
                For Each item As Path In targetPaths
                    If item IsNot Nothing Then
                        item.ScaleL2(scaleX, scaleY, minX, minY)
                    End If
                Next
            End If

            ' The 3D items use the same factors and origin as the paths, so they keep their
            ' positions relative to the paths.
            ScaleItems(solids, scaleX, scaleY, minX, minY)
            ScaleItems(surfaces, scaleX, scaleY, minX, minY)
            ScaleItems(workpieces, scaleX, scaleY, minX, minY)
            ScaleItems(stlParts, scaleX, scaleY, minX, minY)

            ' Bounds are measured again after scaling, because alignment needs the new size. If
            ' that fails, scaling stands but nothing is moved.
            If Not GetItemBounds(boundsPaths, solids, surfaces, workpieces, stlParts, minX, minY, maxX, maxY) Then
                Return scaled
            End If

            Dim newWidth As Double = maxX - minX
            Dim newHeight As Double = maxY - minY
            ' AlignX and AlignY check the same mode strings as the area adjustment above, so the
            ' pinned edge and the shrunk edge always match.
            Dim targetX As Double = DrawingImporter.AlignX(alignX, areaMinX, areaMaxX, newWidth)
            Dim targetY As Double = DrawingImporter.AlignY(alignY, areaMinY, areaMaxY, newHeight)

            ' One shift moves the scaled low corner onto the aligned target. The extra offset is
            ' added only for modes that were not pinned.
            Dim deltaX As Double = targetX - minX + extraX
            Dim deltaY As Double = targetY - minY + extraY
            MoveItems(targetPaths, deltaX, deltaY)
            MoveItems(solids, deltaX, deltaY)
            MoveItems(surfaces, deltaX, deltaY)
            MoveItems(workpieces, deltaX, deltaY)
            MoveItems(stlParts, deltaX, deltaY)

            ' Returning only whether scaling occurred means callers regenerate tool paths after a
            ' resize but not after a pure move.
            Return scaled
        End Function

        ''' <summary>
        ''' Moves each path in the collection by (dx, dy). Non-path items are skipped, and a path
        ''' that refuses to move is left in place.
        ''' </summary>
        Private Sub MoveItems(ByVal pathCollection As Paths, ByVal dx As Double, ByVal dy As Double)
            If pathCollection Is Nothing Then
                Return
            End If

            For Each item As Object In pathCollection
                Dim pathItem As Path = TryCast(item, Path)
                If pathItem Is Nothing Then
                    Continue For
                End If
                Try
                    pathItem.MoveL(dx, dy)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Transfers each path to the target drawing through MoveToDrawing. Failures are ignored
        ''' per path, so some paths may move while others stay behind.
        ''' </summary>
        Private Sub MovePathsToDrawing(ByVal pathCollection As Paths, ByVal target As Drawing)
            If pathCollection Is Nothing OrElse target Is Nothing Then
                Return
            End If

            For Each item As Object In pathCollection
                Dim pathItem As Path = TryCast(item, Path)
                If pathItem Is Nothing Then
                    Continue For
                End If
                Try
                    pathItem.MoveToDrawing(target)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Counts a factor as scaling only when it differs from 1 by more than 0.000001. Tiny
        ''' rounding in the area ratio therefore does not trigger tool path regeneration.
        ''' </summary>
        Private Function IsScaled(ByVal scaleX As Double, ByVal scaleY As Double) As Boolean
            Return Math.Abs(scaleX - 1) > 0.000001 OrElse Math.Abs(scaleY - 1) > 0.000001
        End Function

        ''' <summary>
        ''' Places an item of width size in the area. The CachedString381 mode pins it to areaMin,
        ''' the CachedString382 mode pins its far edge to areaMax, and any other mode centers it.
        ''' For example, area 15..985 with size 970 centers at 15 + (970 - 970)/2 = 15.
        ''' </summary>
        Private Function AlignX(ByVal mode As String, ByVal areaMin As Double, ByVal areaMax As Double, ByVal size As Double) As Double
            Dim normalized As String = NormalizeAlignment(mode)
            If normalized = StringTable.CachedString381() Then
                Return areaMin
            ElseIf normalized = StringTable.CachedString382() Then
                Return areaMax - size
            Else
                Return areaMin + (areaMax - areaMin - size) / 2
            End If
        End Function

        ''' <summary>
        ''' Vertical counterpart of AlignX, using the CachedString383 and CachedString384 modes.
        ''' Area 25..565 with size 485 centers at 25 + (540 - 485)/2 = 52.5.
        ''' </summary>
        Private Function AlignY(ByVal mode As String, ByVal areaMin As Double, ByVal areaMax As Double, ByVal size As Double) As Double
            Dim normalized As String = NormalizeAlignment(mode)
            If normalized = StringTable.CachedString383() Then
                Return areaMin
            ElseIf normalized = StringTable.CachedString384() Then
                Return areaMax - size
            Else
                Return areaMin + (areaMax - areaMin - size) / 2
            End If
        End Function

        ''' <summary>
        ''' Puts a mode string into canonical form before it is compared: a Nothing mode is replaced
        ''' by the GetString8 value, then the text is trimmed, lowercased with the culture named by
        ''' CachedString385, and given four fixed substring replacements. Mode spellings that the
        ''' replacements map together compare equal in AlignX, AlignY and FitItemsToPlate.
        ''' </summary>
        Private Function NormalizeAlignment(ByVal mode As String) As String
            Return (If(mode, StringTable.GetString8())).Trim().ToLower(New Globalization.CultureInfo(StringTable.CachedString385())).Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString273(), StringTable.GetString272()).Replace(StringTable.GetString261(), StringTable.GetString260()).Replace(StringTable.GetString270(), StringTable.GetString269())
        End Function

        ''' <summary>
        ''' True when at least one path counts as yellow-marked or brown-marked by the color tests
        ''' below.
        ''' </summary>
        Private Function HasMarkedPaths(ByVal pathCollection As Paths) As Boolean
            If pathCollection Is Nothing Then
                Return False
            End If

            For i As Integer = 1 To pathCollection.Count
                Dim item As Path = pathCollection.Item(i)
                If item Is Nothing Then
                    Continue For
                End If

                If IsYellowMarked(item) OrElse IsBrownMarked(item) Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Maps paths from a source box onto a target box. Yellow-marked paths keep their size and
        ''' only have their centers moved to the proportionally mapped position. All other paths are
        ''' scaled by the box ratio times the extra factor and then moved by the difference of the
        ''' two low corners. The shift is added in every case. For example, source 0..100 and target
        ''' 0..200 with factor 1 give scale 2, and a yellow path centered at 50 moves to 100 without
        ''' growing.
        ''' </summary>
        Private Sub RelocateMarkedPaths(ByVal pathCollection As Paths, ByVal sourceMinX As Double, ByVal sourceMinY As Double, ByVal sourceMaxX As Double, ByVal sourceMaxY As Double, ByVal targetMinX As Double, ByVal targetMinY As Double, ByVal targetMaxX As Double, ByVal targetMaxY As Double, ByVal factorX As Double, ByVal factorY As Double, ByVal shiftX As Double, ByVal shiftY As Double)
            Dim sourceWidth As Double = Math.Max(1, sourceMaxX - sourceMinX)
            Dim sourceHeight As Double = Math.Max(1, sourceMaxY - sourceMinY)
            Dim targetWidth As Double = Math.Max(1, targetMaxX - targetMinX)
            Dim targetHeight As Double = Math.Max(1, targetMaxY - targetMinY)
            Dim scaleX As Double = targetWidth / sourceWidth * factorX
            Dim scaleY As Double = targetHeight / sourceHeight * factorY

            For i As Integer = 1 To pathCollection.Count
                Dim item As Path = pathCollection.Item(i)
                If item Is Nothing Then
                    Continue For
                End If

                ' The yellow test runs first. A color passing both tests, such as red 200, green
                ' 170, blue 50, is handled as yellow.
                If IsYellowMarked(item) Then
                    Dim centerX As Double = (item.MinXL + item.MaxXL) / 2
                    Dim centerY As Double = (item.MinYL + item.MaxYL) / 2
                    Dim newCenterX As Double = MapCoordinate(centerX, sourceMinX, sourceMaxX, targetMinX, targetMaxX)
                    Dim newCenterY As Double = MapCoordinate(centerY, sourceMinY, sourceMaxY, targetMinY, targetMaxY)
                    item.MoveL(newCenterX - centerX + shiftX, newCenterY - centerY + shiftY)
                ElseIf IsBrownMarked(item) Then
                    item.ScaleL2(scaleX, scaleY, sourceMinX, sourceMinY)
                    Dim moveX As Double = targetMinX - sourceMinX + shiftX
                    Dim moveY As Double = targetMinY - sourceMinY + shiftY
                    item.MoveL(moveX, moveY)
                Else
                    item.ScaleL2(scaleX, scaleY, sourceMinX, sourceMinY)
                    Dim moveX As Double = targetMinX - sourceMinX + shiftX
                    Dim moveY As Double = targetMinY - sourceMinY + shiftY
                    item.MoveL(moveX, moveY)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Linear interpolation from one range to another. For example, value 25 in 0..100 mapped
        ''' to 10..210 gives ratio 0.25 and result 60. The source size is floored at 1 so a
        ''' degenerate range cannot divide by zero.
        ''' </summary>
        Private Function MapCoordinate(ByVal value As Double, ByVal sourceMin As Double, ByVal sourceMax As Double, ByVal targetMin As Double, ByVal targetMax As Double) As Double
            Dim sourceSize As Double = Math.Max(1, sourceMax - sourceMin)
            Dim ratio As Double = (value - sourceMin) / sourceSize
            Return targetMin + ratio * (targetMax - targetMin)
        End Function

        ''' <summary>
        ''' A path is yellow when its palette color is YELLOW, or when its RGB value has red above
        ''' 180, green above 160 and blue below 90. For example, red 224, green 208, blue 48
        ''' qualifies.
        ''' </summary>
        Private Function IsYellowMarked(ByVal pathItem As Path) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If

            If pathItem.Color = AcamColor.YELLOW Then
                Return True
            End If
            ' Red is taken from the lowest byte, green from the next, and blue from the third. A
            ' value of &H2864C8 therefore splits into red 200, green 100, blue 40.
            Dim rgb As UInteger = pathItem.ColorRGB
            Dim red As Integer = CInt(rgb And 255UI)
            Dim green As Integer = CInt((rgb >> 8) And 255UI)
            Dim blue As Integer = CInt((rgb >> 16) And 255UI)
            Return red > 180 AndAlso green > 160 AndAlso blue < 90
        End Function

        ''' <summary>
        ''' A path is brown when its palette color is BROWN, or when red is above 170, green is from
        ''' 70 up to but not including 180, and blue is below 90. Red 200, green 100, blue 40
        ''' qualifies, while red 200, green 200, blue 40 does not.
        ''' </summary>
        Private Function IsBrownMarked(ByVal pathItem As Path) As Boolean
            If pathItem Is Nothing Then
                Return False
            End If

            If pathItem.Color = AcamColor.BROWN Then
                Return True
            End If
            Dim rgb As UInteger = pathItem.ColorRGB
            Dim red As Integer = CInt(rgb And 255UI)
            Dim green As Integer = CInt((rgb >> 8) And 255UI)
            Dim blue As Integer = CInt((rgb >> 16) And 255UI)
            Return red > 170 AndAlso green >= 70 AndAlso green < 180 AndAlso blue < 90
        End Function

        ''' <summary>
        ''' Computes the bounding box of a path collection. Returns False when no non-null path
        ''' contributed, because minX is then still at its starting Double.MaxValue.
        ''' </summary>
        Private Function GetPathBounds(ByVal pathCollection As Paths, ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double) As Boolean
            minX = Double.MaxValue
            minY = Double.MaxValue
            maxX = Double.MinValue
            maxY = Double.MinValue

            ExtendPathBounds(pathCollection, minX, minY, maxX, maxY)

            Return minX < Double.MaxValue AndAlso minY < Double.MaxValue
        End Function

        ''' <summary>
        ''' Computes the combined bounding box of paths and all 3D item kinds. It succeeds when at
        ''' least one item of any kind contributed, so a result with only solids still has bounds.
        ''' </summary>
        Private Function GetItemBounds(ByVal pathCollection As Paths, ByVal solids As List(Of SolidPart), ByVal surfaces As List(Of Surface), ByVal workpieces As List(Of Workpiece), ByVal stlParts As List(Of StlPart), ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double) As Boolean
            minX = Double.MaxValue
            minY = Double.MaxValue
            maxX = Double.MinValue
            maxY = Double.MinValue

            ExtendPathBounds(pathCollection, minX, minY, maxX, maxY)
            ExtendBounds(solids, minX, minY, maxX, maxY)
            ExtendBounds(surfaces, minX, minY, maxX, maxY)
            ExtendBounds(workpieces, minX, minY, maxX, maxY)
            ExtendBounds(stlParts, minX, minY, maxX, maxY)

            Return minX < Double.MaxValue AndAlso minY < Double.MaxValue
        End Function

        ''' <summary>
        ''' Grows the running bounds with each path's MinXL/MinYL/MaxXL/MaxYL values.
        ''' </summary>
        Private Sub ExtendPathBounds(ByVal pathCollection As Paths, ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
            If pathCollection Is Nothing Then
                Return
            End If

            For Each item As Path In pathCollection
                If item Is Nothing Then
                    Continue For
                End If

                minX = Math.Min(minX, item.MinXL)
                minY = Math.Min(minY, item.MinYL)
                maxX = Math.Max(maxX, item.MaxXL)
                maxY = Math.Max(maxY, item.MaxYL)
            Next
        End Sub

        ''' <summary>
        ''' Grows the bounds with each solid's extents. A solid whose extents throw is skipped.
        ''' </summary>
        Private Sub ExtendBounds(ByVal items As List(Of SolidPart), ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each solid As SolidPart In items
                If solid Is Nothing Then
                    Continue For
                End If
                Try
                    minX = Math.Min(minX, solid.MinX)
                    minY = Math.Min(minY, solid.MinY)
                    maxX = Math.Max(maxX, solid.MaxX)
                    maxY = Math.Max(maxY, solid.MaxY)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Surface counterpart. A surface whose extents cannot be read does not affect the bounds.
        ''' </summary>
        Private Sub ExtendBounds(ByVal items As List(Of Surface), ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each surfaceItem As Surface In items
                If surfaceItem Is Nothing Then
                    Continue For
                End If
                Try
                    minX = Math.Min(minX, surfaceItem.MinX)
                    minY = Math.Min(minY, surfaceItem.MinY)
                    maxX = Math.Max(maxX, surfaceItem.MaxX)
                    maxY = Math.Max(maxY, surfaceItem.MaxY)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Uses the workpiece's own extents, falling back to its geometry solid's extents when
        ''' those cannot be read.
        ''' </summary>
        Private Sub ExtendBounds(ByVal items As List(Of Workpiece), ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each workpieceItem As Workpiece In items
                If workpieceItem Is Nothing Then
                    Continue For
                End If
                Try
                    minX = Math.Min(minX, workpieceItem.MinX)
                    minY = Math.Min(minY, workpieceItem.MinY)
                    maxX = Math.Max(maxX, workpieceItem.MaxX)
                    maxY = Math.Max(maxY, workpieceItem.MaxY)
                Catch
                    ' The single-item list may hold Nothing when the workpiece has no readable
                    ' solid. The solid overload skips Nothing, so the bounds stay unchanged.
                    ExtendBounds(New List(Of SolidPart) From {GetWorkpieceSolid(workpieceItem)}, minX, minY, maxX, maxY)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' STL counterpart. A part whose extents throw is skipped.
        ''' </summary>
        Private Sub ExtendBounds(ByVal items As List(Of StlPart), ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each part As StlPart In items
                If part Is Nothing Then
                    Continue For
                End If
                Try
                    minX = Math.Min(minX, part.MinX)
                    minY = Math.Min(minY, part.MinY)
                    maxX = Math.Max(maxX, part.MaxX)
                    maxY = Math.Max(maxY, part.MaxY)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Rotates a solid through its ISolidPartEx interface about the vertical line through the
        ''' given center. A solid without that interface, or one that throws, is left as it is.
        ''' </summary>
        Private Sub RotateSolidPart(ByVal part As SolidPart, ByVal angle As Double, ByVal centerX As Double, ByVal centerY As Double)
            If part Is Nothing Then
                Return
            End If
            Try
                Dim editable As ISolidPartEx = TryCast(part, ISolidPartEx)
                If editable IsNot Nothing Then
                    editable.Rotate(angle, centerX, centerY, 0, centerX, centerY, 1)
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Rotates each STL part about the vertical line through the center, using the same axis
        ''' points as for surfaces.
        ''' </summary>
        Private Sub RotateStlParts(ByVal items As List(Of StlPart), ByVal angle As Double, ByVal centerX As Double, ByVal centerY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each part As StlPart In items
                If part Is Nothing Then
                    Continue For
                End If
                Try
                    part.RotateG(angle, centerX, centerY, 0, centerX, centerY, 1)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Moves each solid in X and Y through ISolidPartEx, with no Z change. Solids without that
        ''' interface, including Nothing entries, are skipped by the TryCast.
        ''' </summary>
        Private Sub MoveItems(ByVal items As List(Of SolidPart), ByVal dx As Double, ByVal dy As Double)
            If items Is Nothing Then
                Return
            End If

            For Each solid As SolidPart In items
                Try
                    Dim editable As ISolidPartEx = TryCast(solid, ISolidPartEx)
                    If editable IsNot Nothing Then
                        editable.Move(dx, dy, 0)
                    End If
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Moves each STL part in X and Y only.
        ''' </summary>
        Private Sub MoveItems(ByVal items As List(Of StlPart), ByVal dx As Double, ByVal dy As Double)
            If items Is Nothing Then
                Return
            End If

            For Each part As StlPart In items
                If part Is Nothing Then
                    Continue For
                End If
                Try
                    part.MoveG(dx, dy, 0)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Moves a workpiece by moving its geometry solid and its reference point by the same
        ''' amounts, so they stay aligned.
        ''' </summary>
        Private Sub MoveItems(ByVal items As List(Of Workpiece), ByVal dx As Double, ByVal dy As Double)
            If items Is Nothing Then
                Return
            End If

            For Each workpieceItem As Workpiece In items
                MoveItems(New List(Of SolidPart) From {GetWorkpieceSolid(workpieceItem)}, dx, dy)
                MoveReferencePoint(workpieceItem, dx, dy)
            Next
        End Sub

        ''' <summary>
        ''' Moves each surface in X and Y only. A surface that throws is skipped.
        ''' </summary>
        Private Sub MoveItems(ByVal items As List(Of Surface), ByVal dx As Double, ByVal dy As Double)
            If items Is Nothing Then
                Return
            End If

            For Each surfaceItem As Surface In items
                Try
                    surfaceItem.MoveG(dx, dy, 0)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Scales surfaces in X and Y about (originX, originY, 0), leaving Z unchanged. Unlike the
        ''' solid and STL overloads, it is called even when both factors are 1.
        ''' </summary>
        Private Sub ScaleItems(ByVal items As List(Of Surface), ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If items Is Nothing Then
                Return
            End If

            For Each surfaceItem As Surface In items
                Try
                    surfaceItem.ScaleG(scaleX, scaleY, 1, originX, originY, 0)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Factors within 0.000001 of 1 skip the work entirely, which avoids rewriting every
        ''' solid's coordinates for no change.
        ''' </summary>
        Private Sub ScaleItems(ByVal items As List(Of SolidPart), ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If items Is Nothing Then
                Return
            End If

            If Math.Abs(scaleX - 1) < 0.000001 AndAlso Math.Abs(scaleY - 1) < 0.000001 Then
                Return
            End If

            For Each solid As SolidPart In items
                ScaleSolidPart(solid, scaleX, scaleY, originX, originY)
            Next
        End Sub

        ''' <summary>
        ''' Scales STL parts in X and Y about the origin with Z unchanged, skipping the call when
        ''' both factors are 1.
        ''' </summary>
        Private Sub ScaleItems(ByVal items As List(Of StlPart), ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If items Is Nothing Then
                Return
            End If

            If Math.Abs(scaleX - 1) < 0.000001 AndAlso Math.Abs(scaleY - 1) < 0.000001 Then
                Return
            End If

            For Each part As StlPart In items
                If part Is Nothing Then
                    Continue For
                End If
                Try
                    part.ScaleG3D(scaleX, scaleY, 1, originX, originY, 0)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Scales a workpiece's geometry solid and its reference point about the same origin, so
        ''' the reference point keeps its place relative to the solid.
        ''' </summary>
        Private Sub ScaleItems(ByVal items As List(Of Workpiece), ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If items Is Nothing Then
                Return
            End If
            For Each workpieceItem As Workpiece In items
                ScaleSolidPart(GetWorkpieceSolid(workpieceItem), scaleX, scaleY, originX, originY)
                ScaleReferencePoint(workpieceItem, scaleX, scaleY, originX, originY)
            Next
        End Sub

        ''' <summary>
        ''' Scales a solid by rewriting its stored coordinates: each item's points are read as X, Y,
        ''' Z triples, X and Y are scaled about the origin, Z is kept, and the points are written
        ''' back. For example, with origin X 10 and scaleX 2, a point at X 15 moves to 20. Any
        ''' exception stops the remaining items and leaves earlier items rewritten.
        ''' </summary>
        Private Sub ScaleSolidPart(ByVal part As SolidPart, ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If part Is Nothing Then
                Return
            End If

            Try
                Dim editable As ISolidPartEx = TryCast(part, ISolidPartEx)
                If editable Is Nothing Then
                    Return
                End If

                ' An undo state is saved before any coordinates change.
                editable.SaveForUndo()

                Dim itemCount As Integer
                editable.GetNumberOfItems(itemCount)

                For itemIndex As Integer = 1 To itemCount
                    Dim pointCount As Integer
                    editable.GetNumberOfPointsInItem(itemIndex, pointCount)
                    If pointCount <= 0 Then
                        Continue For
                    End If

                    ' The array holds pointCount triples. For example, 4 points give 12 values,
                    ' with indexes 0 to 11.
                    Dim coords(pointCount * 3 - 1) As Double
                    editable.GetItemCoords(itemIndex, coords(0))

                    ' Stepping by 3 visits each point's X, with Y at the next index. The Z value
                    ' at the third index is left alone.
                    For i As Integer = 0 To coords.Length - 1 Step 3
                        coords(i) = originX + (coords(i) - originX) * scaleX
                        coords(i + 1) = originY + (coords(i + 1) - originY) * scaleY
                    Next

                    editable.PutItemCoords(itemIndex, coords(0))
                Next

                ' Extents are recalculated after rewriting, so later reads of MinX/MaxX in
                ' ExtendBounds see the scaled size.
                editable.SetExtents()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Returns the workpiece's geometry solid, or Nothing when the workpiece is Nothing or the
        ''' property throws.
        ''' </summary>
        Private Function GetWorkpieceSolid(ByVal workpieceItem As Workpiece) As SolidPart
            If workpieceItem Is Nothing Then
                Return Nothing
            End If

            Try
                Return workpieceItem.GeometrySolidPart
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Moves the workpiece's reference point in X and Y, keeping its Z.
        ''' </summary>
        Private Sub MoveReferencePoint(ByVal workpieceItem As Workpiece, ByVal dx As Double, ByVal dy As Double)
            If workpieceItem Is Nothing Then
                Return
            End If

            Try
                Dim x As Double
                Dim y As Double
                Dim z As Double
                workpieceItem.GetReferencePoint(x, y, z)
                workpieceItem.SetReferencePoint(x + dx, y + dy, z)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Scales the reference point's X and Y about the origin with the same formula
        ''' ScaleSolidPart uses for solid points.
        ''' </summary>
        Private Sub ScaleReferencePoint(ByVal workpieceItem As Workpiece, ByVal scaleX As Double, ByVal scaleY As Double, ByVal originX As Double, ByVal originY As Double)
            If workpieceItem Is Nothing Then
                Return
            End If

            Try
                Dim x As Double
                Dim y As Double
                Dim z As Double
                workpieceItem.GetReferencePoint(x, y, z)
                workpieceItem.SetReferencePoint(originX + (x - originX) * scaleX, originY + (y - originY) * scaleY, z)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Rotates the reference point in the XY plane about the center, using the standard
        ''' rotation formulas. For example, the point (10, 0) about (0, 0) by 90 degrees goes to (0,
        ''' 10).
        ''' </summary>
        Private Sub RotateReferencePoint(ByVal workpieceItem As Workpiece, ByVal angle As Double, ByVal centerX As Double, ByVal centerY As Double)
            If workpieceItem Is Nothing Then
                Return
            End If

            Try
                Dim x As Double
                Dim y As Double
                Dim z As Double
                workpieceItem.GetReferencePoint(x, y, z)

                ' The angle is in degrees here, so it is converted to radians for Math.Sin and
                ' Math.Cos.
                Dim radians As Double = angle * Math.PI / 180
                Dim dx As Double = x - centerX
                Dim dy As Double = y - centerY
                Dim newX As Double = centerX + dx * Math.Cos(radians) - dy * Math.Sin(radians)
                Dim newY As Double = centerY + dx * Math.Sin(radians) + dy * Math.Cos(radians)
                workpieceItem.SetReferencePoint(newX, newY, z)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Carries an open two-step import from BeginImportSession to CommitImportSession.
        ''' </summary>
        Public Class ImportSession
            ''' <summary>
            ''' Temporary drawing holding the fitted geometry paths until commit.
            ''' </summary>
            Friend Property SessionDrawing As Drawing
            ''' <summary>
            ''' The import result. Its GeometryPaths point at paths now living in SessionDrawing.
            ''' </summary>
            Friend Property SessionResult As ImportResult
            ''' <summary>
            ''' True when the import produced tool paths, matching the rule ImportFilePaths uses for
            ''' the busy flag.
            ''' </summary>
            Public Property HasPaths As Boolean
        End Class

        ''' <summary>
        ''' What one import added to a drawing, sorted by kind. All path collections are created by
        ''' the drawing the import went into.
        ''' </summary>
        Friend Class ImportResult
            ''' <summary>
            ''' Clean new paths: normal type, not tool-like, and with no operation data. These are
            ''' what ImportFilePaths returns.
            ''' </summary>
            Public Property GeometryPaths As Paths
            ''' <summary>
            ''' Every new non-tool path, clean or not. It is the first choice of bounds for rotation
            ''' and fitting.
            ''' </summary>
            Public Property RejectedPaths As Paths
            ''' <summary>
            ''' New tool paths plus new paths counted as tool-like by IsToolPath.
            ''' </summary>
            Public Property ToolPaths As Paths
            ''' <summary>
            ''' Union of RejectedPaths and ToolPaths. This is the set that RotateItems and
            ''' FitItemsToPlate transform.
            ''' </summary>
            Public Property OutlinePaths As Paths
            ''' <summary>
            ''' New solids, excluding those that serve as geometry of a new workpiece or STL part.
            ''' </summary>
            Public Property SolidParts As List(Of SolidPart)
            Public Property Surfaces As List(Of Surface)
            ''' <summary>
            ''' New workpieces, including the drawing's current workpiece when it appeared during
            ''' the import.
            ''' </summary>
            Public Property Workpieces As List(Of Workpiece)
            Public Property StlParts As List(Of StlPart)
        End Class

    End Module
End Namespace
