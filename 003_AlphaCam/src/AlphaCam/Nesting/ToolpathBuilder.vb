' Builds handle cut-outs along one edge of a rectangular part in an AlphaCAMRouter drawing, taking
' every dimension, tool name and option from MainForm controls. GenerateToolpaths and
' BuildToolpathWithOffset both read a CutSettings value through ReadSettings, choose an edge,
' clamp the handle span and draw the handle outline in a local edge frame that ToDrawing maps into
' drawing coordinates. GenerateToolpaths then builds an entry cut by offsetting and joining,
' pockets it with the secondary tool, profiles the outline with the primary tool and attaches
' manual or automatic leads. BuildToolpathWithOffset instead closes the outline and can offset it
' outward or inward. Joins rely on the drawing's shared selection state, so each join clears all
' selections and then selects exactly the paths to merge.
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module ToolpathBuilder
    Private Const DefaultStep As Double = 1.0
    Private Const RangeMin As Double = -30.0
    Private Const RangeExtra As Double = 30.0
    Private Const LeadNone As Integer = 0
    Private Const LeadLine As Integer = 1
    Private Const LeadArc As Integer = 2
    Private Const ManualMode As String = "manual"
    Private Const AutoMode As String = "auto"

    ''' <summary>
    ''' Blank or whitespace text gives defaultValue. A comma becomes a period before an
    ''' invariant-culture parse, so "12,5" reads as 12.5, while "1,234.5" becomes "1.234.5", fails,
    ''' and also gives defaultValue.
    ''' </summary>
    Private Function ParseDouble(ByVal text As String, Optional ByVal defaultValue As Double = 0.0) As Double
        If String.IsNullOrWhiteSpace(text) Then Return defaultValue
        Dim value As Double
        If Double.TryParse(text.Trim().Replace(","c, "."c), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then Return value
        Return defaultValue
    End Function

    ''' <summary>
    ''' ParseEdge turns any unmatched key into Top, and IsReversedEdge treats Bottom and Left as one
    ''' group, which decides the tool side in CreateEntryCut and GetToolSide.
    ''' </summary>
    Private Enum Edge
        Top
        Bottom
        Left
        Right
    End Enum

    ''' <summary>
    ''' A plain coordinate pair used for both frames. Whether it holds local edge coordinates or
    ''' drawing coordinates depends on whether it came from ToLocal or ToDrawing.
    ''' </summary>
    Private Structure Point2D
        Public X As Double
        Public Y As Double

        Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
            Me.X = xValue
            Me.Y = yValue
        End Sub
    End Structure

    Private Function ParseEdge(ByVal text As String) As Edge
        ' A null text is replaced by the StringTable.GetString8 value before trimming and
        ' upper-casing, so the comparison below is case-insensitive.
        Dim key As String = If(text, StringTable.GetString8()).Trim().ToUpperInvariant()

        Select Case key
            Case StringTable.GetString103()
                Return Edge.Bottom
            Case StringTable.GetString104()
                Return Edge.Left
            Case StringTable.GetString105()
                Return Edge.Right
            ' Every key that matches none of the three cases, including unknown text, selects the
            ' Top edge.
            Case Else
                Return Edge.Top
        End Select
    End Function

    ''' <summary>
    ''' Bottom and Left share a tool side because their local frames are mirrored or swapped
    ''' relative to Top, which reverses the direction in which the outline is traced.
    ''' </summary>
    Private Function IsReversedEdge(ByVal side As Edge) As Boolean
        Return side = Edge.Bottom OrElse side = Edge.Left
    End Function

    ''' <summary>
    ''' Maps the local edge frame into drawing coordinates: local x runs along the chosen edge and
    ''' local y is the distance in from it, so local y = 0 lies on that part boundary line. Top is
    ''' the identity, Bottom mirrors y against length, Left swaps the axes and Right gives (width -
    ''' y, x). For example Right with width 600 maps local (100, 20) to drawing (580, 100).
    ''' </summary>
    Private Function ToDrawing(ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal x As Double, ByVal y As Double) As Point2D
        Select Case side
            Case Edge.Top
                Return New Point2D(x, y)

            Case Edge.Bottom
                Return New Point2D(x, length - y)

            Case Edge.Left
                Return New Point2D(y, x)

            Case Edge.Right
                Return New Point2D(width - y, x)

            Case Else
                Return New Point2D(x, y)
        End Select
    End Function

    ''' <summary>
    ''' The exact inverse of ToDrawing for each edge. Bottom and Left are their own inverses, and
    ''' Right turns drawing (580, 100) with width 600 back into local (100, 20). CreateEntryCut and
    ''' ApplyManualLeads depend on this round trip when they read drawing endpoints and shift them
    ''' in the local frame.
    ''' </summary>
    Private Function ToLocal(ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal x As Double, ByVal y As Double) As Point2D
        Select Case side
            Case Edge.Top
                Return New Point2D(x, y)

            Case Edge.Bottom
                Return New Point2D(x, length - y)

            Case Edge.Left
                Return New Point2D(y, x)

            Case Edge.Right
                Return New Point2D(y, width - x)

            Case Else
                Return New Point2D(x, y)
        End Select
    End Function

    ''' <summary>
    ''' Keeps the span inside a window that reaches 30 units beyond the part on both ends, from -30
    ''' to size + 30. Span is capped first so a valid start always exists. With size 600 and span
    ''' 700, span becomes 660 and start is pushed to -30, giving finish 630. A negative span becomes
    ''' 0.
    ''' </summary>
    Private Sub ClampSpan(ByRef start As Double, ByRef finish As Double, ByRef span As Double, ByVal size As Double)

        Dim low As Double = RangeMin
        Dim high As Double = size + RangeExtra

        If span > high - low Then span = high - low
        If span < 0.0 Then span = 0.0

        If start < low Then start = low
        ' Shifts start back rather than trimming span, so the requested length is kept whenever it
        ' fits inside the window.
        If start + span > high Then start = high - span

        finish = start + span
    End Sub

    ''' <summary>
    ''' The span runs along the chosen edge, so its axis length is width for Top and Bottom and
    ''' length for Left and Right, matching how ToDrawing maps local x. Example: size 400,
    ''' handleLength 120 and centered give start 140 and finish 260. When not centered, start is the
    ''' distance value.
    ''' </summary>
    Private Sub ComputeHandleSpan(ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal distance As Double, ByVal handleLength As Double, ByVal centered As Long, ByRef start As Double, ByRef finish As Double)

        Dim size As Double = If(side = Edge.Top OrElse side = Edge.Bottom, width, length)

        If centered = 1L Then
            start = (size - handleLength) / 2.0
        Else
            start = distance
        End If

        ' handleLength is passed ByRef, so ClampSpan may shorten it. finish is always computed
        ' inside ClampSpan, never here.
        Call ClampSpan(start, finish, handleLength, size)
    End Sub

    ''' <summary>
    ''' Upper-cases the shape text and applies a chain of substring replacements so that spelling
    ''' variants collapse into one key. Synonyms are then mapped to one of six canonical keys that
    ''' CreateHandleShape and ApplyFillet compare against. Null or unknown text falls back to the
    ''' StringTable.GetString113 key, which CreateHandleShape draws as a rectangle.
    ''' </summary>
    Private Function NormalizeShape(ByVal shape As String) As String
        Dim key As String = If(shape, StringTable.GetString8()).Trim().ToUpperInvariant()

        key = key.Replace(StringTable.GetString106(), StringTable.GetString107()).Replace(StringTable.GetString108(), StringTable.GetString109()).Replace(StringTable.GetString110(), StringTable.GetString111()).Replace(StringTable.GetString112(), StringTable.GetString113()).Replace(StringTable.GetString114(), StringTable.GetString115()).Replace(StringTable.GetString116(), StringTable.GetString117())

        ' This second pass replaces two more substrings with the StringTable.GetString8 value. It
        ' runs after the first chain, so it also acts on text that the first chain produced.
        key = key.Replace(StringTable.GetString118(), StringTable.GetString8()).Replace(StringTable.GetString119(), StringTable.GetString8())

        Select Case key
            Case StringTable.GetString120(), StringTable.GetString113()
                Return StringTable.GetString113()
            Case StringTable.GetString121(), StringTable.GetString117()
                Return StringTable.GetString117()
            Case StringTable.GetString122(), StringTable.GetString123()
                Return StringTable.GetString123()
            Case StringTable.GetString124(), StringTable.GetString125()
                Return StringTable.GetString125()
            Case StringTable.GetString126(), StringTable.GetString127()
                Return StringTable.GetString127()
            Case StringTable.GetString128(), StringTable.GetString129(), StringTable.GetString130()
                Return StringTable.GetString130()
            Case Else
                Return StringTable.GetString113()
        End Select
    End Function

    ''' <summary>
    ''' Works out where tool files live. A blank folder argument falls back to the application's
    ''' LicomdatPath. The StringTable.GetString131 and GetString132 segments are appended only when
    ''' the path does not already contain them (case-insensitive), so a path that already points
    ''' inside either level is not nested twice.
    ''' </summary>
    Private Function GetToolFolder(ByVal acamApp As AlphaCAMRouter.App, ByVal folder As String) As String
        Dim folderPath As String = If(folder, StringTable.GetString8()).Trim()

        If folderPath = StringTable.GetString8() Then
            Dim licomdat As String = acamApp?.LicomdatPath
            If licomdat Is Nothing Then licomdat = StringTable.GetString8()
            folderPath = licomdat
        End If

        ' Without an application path or a given folder there is nothing to search, and callers
        ' treat the StringTable.GetString8 value as "not found".
        If folderPath = StringTable.GetString8() Then Return StringTable.GetString8()

        If folderPath.IndexOf(StringTable.GetString131(), StringComparison.OrdinalIgnoreCase) >= 0 Then Return folderPath

        If folderPath.IndexOf(StringTable.GetString132(), StringComparison.OrdinalIgnoreCase) >= 0 Then Return IO.Path.Combine(folderPath, StringTable.GetString131())

        Return IO.Path.Combine(folderPath, StringTable.GetString132(), StringTable.GetString131())
    End Function

    ''' <summary>
    ''' Searches the folder and all its subfolders for a file whose name equals the tool name plus
    ''' the StringTable.GetString133 suffix, ignoring case, and returns the first match found. A
    ''' missing folder, a blank name, a name with invalid file-name characters or any IO exception
    ''' during the scan gives the not-found value.
    ''' </summary>
    Private Function FindToolFile(ByVal folder As String, ByVal toolName As String) As String
        If String.IsNullOrWhiteSpace(folder) OrElse String.IsNullOrWhiteSpace(toolName) Then Return StringTable.GetString8()

        Try
            If Not IO.Directory.Exists(folder) Then Return StringTable.GetString8()

            Dim baseName As String = toolName.Trim()
            ' Drops the suffix if the user already typed it, so that it is not doubled when
            ' fileName is built below.
            If baseName.EndsWith(StringTable.GetString133(), StringComparison.OrdinalIgnoreCase) Then baseName = baseName.Substring(0, baseName.Length - 4)
            If baseName = StringTable.GetString8() OrElse baseName.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return StringTable.GetString8()

            Dim fileName As String = baseName & StringTable.GetString133()

            For Each file As String In IO.Directory.EnumerateFiles(folder, StringTable.GetString134(), IO.SearchOption.AllDirectories)
                If String.Equals(IO.Path.GetFileName(file), fileName, StringComparison.OrdinalIgnoreCase) Then Return file
            Next
        Catch
        End Try

        Return StringTable.GetString8()
    End Function

    Private Function ResolveToolPath(ByVal acamApp As AlphaCAMRouter.App, ByVal toolName As String, Optional ByVal folder As String = "") As String
        If acamApp Is Nothing OrElse String.IsNullOrWhiteSpace(toolName) Then Return StringTable.GetString8()

        Dim name As String = toolName.Trim()

        ' Text that contains the StringTable.GetString12 marker, ends with the tool suffix and
        ' exists on disk is used as a direct file path, without searching any folder.
        If name.IndexOf(StringTable.GetString12(), StringComparison.Ordinal) >= 0 AndAlso name.EndsWith(StringTable.GetString133(), StringComparison.OrdinalIgnoreCase) AndAlso IO.File.Exists(name) Then Return name

        Dim toolFolder As String = GetToolFolder(acamApp, folder)
        If toolFolder = StringTable.GetString8() Then Return StringTable.GetString8()

        Return FindToolFile(toolFolder, name)
    End Function

    ''' <summary>
    ''' Opens the resolved tool file through the application and reads its Diameter. An unresolved
    ''' path, a null tool or an exception while opening all return defaultValue. Callers pass
    ''' settings.ToolType as the folder argument.
    ''' </summary>
    Private Function GetToolDiameter(ByVal acamApp As AlphaCAMRouter.App, ByVal toolName As String, Optional ByVal folder As String = "", Optional ByVal defaultValue As Double = 0.0) As Double
        If acamApp Is Nothing OrElse String.IsNullOrWhiteSpace(toolName) Then Return defaultValue

        Dim toolPath As String = ResolveToolPath(acamApp, toolName, folder)
        If toolPath = StringTable.GetString8() Then Return defaultValue

        Try
            Dim tool As AlphaCAMRouter.MillTool = acamApp.OpenTool(toolPath)
            If tool IsNot Nothing Then Return tool.Diameter
        Catch
        End Try

        Return defaultValue
    End Function

    ''' <summary>
    ''' Gives the local y at which the open ends of a rectangle outline start, always negative, so
    ''' the cut begins outside the part edge. If the depth reaches half the tool diameter the start
    ''' is -1. Otherwise it is depth - radius - 1: diameter 8 with depth 3 gives 3 - 4 - 1 = -2, and
    ''' depth 5 gives -1.
    ''' </summary>
    Private Function ComputeInset(ByVal depth As Double, ByVal diameter As Double) As Double
        Dim toolSize As Double = Math.Max(0.0, diameter)

        If depth >= toolSize / 2.0 Then Return -1.0

        Return depth - (toolSize / 2.0) - 1.0
    End Function


    ''' <summary>
    ''' Reads the start of the first element and the end of the last element, using the collection's
    ''' 1-based indexing. A null path, an empty element list or any exception leaves all four
    ''' outputs at 0, so callers cannot tell a failure from a path that really starts at the origin.
    ''' </summary>
    Private Sub GetEndpoints(ByVal path As AlphaCAMRouter.Path, ByRef startX As Double, ByRef startY As Double, ByRef endX As Double, ByRef endY As Double)

        startX = 0.0
        startY = 0.0
        endX = 0.0
        endY = 0.0

        If path Is Nothing Then Return

        Try
            Dim elements As AlphaCAMRouter.Elements = path.Elements
            If elements Is Nothing OrElse elements.Count <= 0 Then Return

            Dim firstElement As AlphaCAMRouter.Element = elements.Item(1)
            Dim lastElement As AlphaCAMRouter.Element = elements.Item(elements.Count)
            startX = firstElement.StartXL
            startY = firstElement.StartYL
            endX = lastElement.EndXL
            endY = lastElement.EndYL
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Deselects every geometry and every toolpath in the drawing. Each collection has its own Try,
    ''' so a failure in the geometries loop still lets toolpaths be cleared. CreateEntryCut and
    ''' CloseOpenPath call this before selecting the paths they join.
    ''' </summary>
    Private Sub ClearSelection(ByVal drawing As AlphaCAMRouter.Drawing)
        If drawing Is Nothing Then Return

        Try
            Dim geometries As AlphaCAMRouter.Paths = drawing.Geometries
            If geometries IsNot Nothing Then
                For index As Integer = 1 To geometries.Count
                    Dim item As AlphaCAMRouter.Path = geometries.Item(index)
                    If item IsNot Nothing Then item.Selected = False
                Next
            End If
        Catch
        End Try

        Try
            Dim toolPaths As AlphaCAMRouter.Paths = drawing.ToolPaths
            If toolPaths IsNot Nothing Then
                For index As Integer = 1 To toolPaths.Count
                    Dim item As AlphaCAMRouter.Path = toolPaths.Item(index)
                    If item IsNot Nothing Then item.Selected = False
                Next
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws an open U shape in the local edge frame. It goes from (startX, inset) into the part to
    ''' depth, across to endX and back out to inset. inset comes from ComputeInset, so both open
    ''' ends begin just outside the boundary line. With closed set, the path is closed back to its
    ''' first point.
    ''' </summary>
    Private Function CreateRectangle(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal inset As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim p1 As Point2D = ToDrawing(side, width, length, startX, inset)
        Dim p2 As Point2D = ToDrawing(side, width, length, startX, depth)
        Dim p3 As Point2D = ToDrawing(side, width, length, endX, depth)
        Dim p4 As Point2D = ToDrawing(side, width, length, endX, inset)

        ' Coordinates are computed in Double but handed to the geometry API as Single, so very
        ' large drawing coordinates lose precision here.
        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddLine(CSng(p2.X), CSng(p2.Y))
        geo.AddLine(CSng(p3.X), CSng(p3.Y))
        geo.AddLine(CSng(p4.X), CSng(p4.Y))

        If closed Then Return geo.CloseAndFinishLine() Else Return geo.Finish()
    End Function

    ''' <summary>
    ''' The rectangle's corners are filleted with a radius equal to the full depth. If Fillet
    ''' throws, the plain rectangle is returned unchanged.
    ''' </summary>
    Private Function CreateRoundedRectangle(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal inset As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim result As AlphaCAMRouter.Path = CreateRectangle(drawing, side, width, length, startX, endX, depth, inset, closed)
        If result IsNot Nothing Then
            Try
                result.Fillet(CSng(depth))
            Catch
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' The sides slope at 45 degrees because x moves in by depth while y goes from 0 to depth. The
    ''' top edge therefore runs from startX + depth to endX - depth. When the span is shorter than
    ''' twice the depth, these two points cross over.
    ''' </summary>
    Private Function CreateTrapezoid(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim p1 As Point2D = ToDrawing(side, width, length, startX, 0.0)
        Dim p2 As Point2D = ToDrawing(side, width, length, startX + depth, depth)
        Dim p3 As Point2D = ToDrawing(side, width, length, endX - depth, depth)
        Dim p4 As Point2D = ToDrawing(side, width, length, endX, 0.0)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddLine(CSng(p2.X), CSng(p2.Y))
        geo.AddLine(CSng(p3.X), CSng(p3.Y))
        geo.AddLine(CSng(p4.X), CSng(p4.Y))

        If closed Then Return geo.CloseAndFinishLine() Else Return geo.Finish()
    End Function

    ''' <summary>
    ''' middle equals the midpoint of the span. With startX 140 and endX 260 it is 200, so the arc
    ''' runs from (140, 0) through (200, depth) to (260, 0) in local coordinates. Unlike the
    ''' rectangle shapes, it starts on the boundary line and does not use inset.
    ''' </summary>
    Private Function CreateArc(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim middle As Double = endX - (endX - startX) / 2.0
        Dim p1 As Point2D = ToDrawing(side, width, length, startX, 0.0)
        Dim p2 As Point2D = ToDrawing(side, width, length, middle, depth)
        Dim p3 As Point2D = ToDrawing(side, width, length, endX, 0.0)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddArc2Point(CSng(p2.X), CSng(p2.Y), CSng(p3.X), CSng(p3.Y))

        If closed Then Return geo.CloseAndFinishLine() Else Return geo.Finish()
    End Function

    ''' <summary>
    ''' Rises at 45 degrees from startX to (startX + depth, depth), then runs straight back to
    ''' (endX, 0), which gives a notch that is steep on the start side.
    ''' </summary>
    Private Function CreateLeftSlope(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim p1 As Point2D = ToDrawing(side, width, length, startX, 0.0)
        Dim p2 As Point2D = ToDrawing(side, width, length, startX + depth, depth)
        Dim p3 As Point2D = ToDrawing(side, width, length, endX, 0.0)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddLine(CSng(p2.X), CSng(p2.Y))
        geo.AddLine(CSng(p3.X), CSng(p3.Y))

        If closed Then Return geo.CloseAndFinishLine() Else Return geo.Finish()
    End Function

    ''' <summary>
    ''' The mirror of CreateLeftSlope: a shallow line from (startX, 0) up to (endX - depth, depth),
    ''' then a 45 degree drop to (endX, 0).
    ''' </summary>
    Private Function CreateRightSlope(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal closed As Boolean) As AlphaCAMRouter.Path
        Dim p1 As Point2D = ToDrawing(side, width, length, startX, 0.0)
        Dim p2 As Point2D = ToDrawing(side, width, length, endX - depth, depth)
        Dim p3 As Point2D = ToDrawing(side, width, length, endX, 0.0)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddLine(CSng(p2.X), CSng(p2.Y))
        geo.AddLine(CSng(p3.X), CSng(p3.Y))

        If closed Then Return geo.CloseAndFinishLine() Else Return geo.Finish()
    End Function

    ''' <summary>
    ''' Dispatches on the normalized shape key. Only the two rectangle variants use inset; the
    ''' others start and end on the boundary line at local y = 0.
    ''' </summary>
    Private Function CreateHandleShape(ByVal drawing As AlphaCAMRouter.Drawing, ByVal shape As String, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal closed As Boolean, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal inset As Double) As AlphaCAMRouter.Path
        Select Case NormalizeShape(shape)
            Case StringTable.GetString113()
                Return CreateRectangle(drawing, side, width, length, startX, endX, depth, inset, closed)
            Case StringTable.GetString117()
                Return CreateRoundedRectangle(drawing, side, width, length, startX, endX, depth, inset, closed)
            Case StringTable.GetString123()
                Return CreateTrapezoid(drawing, side, width, length, startX, endX, depth, closed)
            Case StringTable.GetString125()
                Return CreateArc(drawing, side, width, length, startX, endX, depth, closed)
            Case StringTable.GetString127()
                Return CreateLeftSlope(drawing, side, width, length, startX, endX, depth, closed)
            Case StringTable.GetString130()
                Return CreateRightSlope(drawing, side, width, length, startX, endX, depth, closed)
            Case Else
                Return CreateRectangle(drawing, side, width, length, startX, endX, depth, inset, closed)
        End Select
    End Function

    ''' <summary>
    ''' Rounds the corners of the joined entry cut. The radius is a quarter of the tool diameter,
    ''' floored at 0.2 and capped at the depth (itself floored at 0.2). Diameter 8 and depth 20 give
    ''' 2. For the trapezoid and both slopes the radius is halved to 1, and in that case a 0.2 floor
    ''' becomes 0.1. Fillet failures are ignored.
    ''' </summary>
    Private Sub ApplyFillet(ByVal path As AlphaCAMRouter.Path, ByVal shape As String, ByVal diameter As Double, ByVal depth As Double)
        If path Is Nothing Then Return

        Dim radius As Double = Math.Max(0.2, Math.Min(Math.Max(diameter / 4.0, 0.2), Math.Max(0.2, depth)))
        If NormalizeShape(shape) = StringTable.GetString123() OrElse NormalizeShape(shape) = StringTable.GetString127() OrElse NormalizeShape(shape) = StringTable.GetString130() Then radius = radius * 0.5

        Try
            path.Fillet(CSng(radius))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds a closed region for the entry tool. The handle outline is offset by offset (or 1 when
    ''' offset is not positive). A six-point connector then runs from the offset's first end out by
    ''' extension, down to lowY, across, back up to the last end's y and in to its last end, and the
    ''' two are joined. Returns the first closed path that the join produces, or Nothing.
    ''' GenerateToolpaths passes settings.RampAngle as extension and settings.Tolerance as
    ''' extraDepth.
    ''' </summary>
    Private Function CreateEntryCut(ByVal drawing As AlphaCAMRouter.Drawing, ByVal side As Edge, ByVal width As Double, ByVal length As Double, ByVal shape As String, ByVal handlePath As AlphaCAMRouter.Path, ByVal startX As Double, ByVal endX As Double, ByVal depth As Double, ByVal offset As Double, ByVal extension As Double, ByVal toolDiameter As Double, Optional ByVal extraDepth As Double = -1.0) As AlphaCAMRouter.Path
        If drawing Is Nothing OrElse handlePath Is Nothing Then Return Nothing

        Dim toolSide As AlphaCAMRouter.AcamToolSide = If(IsReversedEdge(side), AlphaCAMRouter.AcamToolSide.acamToolSideRight, AlphaCAMRouter.AcamToolSide.acamToolSideLeft)
        Dim distance As Double = If(offset > 0.0, offset, 1.0)
        Dim outline As AlphaCAMRouter.Path = OffsetPath(handlePath, distance, toolSide, False, StringTable.GetString135())

        ' If offsetting fails, a rectangle shrunk by distance on each side and at the bottom
        ' stands in for the offset outline. The 0.1 minimums keep it from collapsing to zero width
        ' or depth.
        If outline Is Nothing Then
            Dim innerStart As Double = startX + distance
            Dim innerEnd As Double = endX - distance
            Dim innerDepth As Double = depth - distance
            If innerEnd <= innerStart Then innerEnd = innerStart + 0.1
            If innerDepth <= 0.0 Then innerDepth = 0.1
            outline = CreateRectangle(drawing, side, width, length, innerStart, innerEnd, innerDepth, ComputeInset(innerDepth, toolDiameter), False)
        End If

        If outline Is Nothing Then Return Nothing

        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        GetEndpoints(outline, x1, y1, x2, y2)

        ' The outline's drawing endpoints are converted back into the local frame so that the
        ' connector can be placed along the edge and beyond it, whichever side was chosen.
        Dim firstPoint As Point2D = ToLocal(side, width, length, x1, y1)
        Dim lastPoint As Point2D = ToLocal(side, width, length, x2, y2)

        Dim leftX As Double = firstPoint.X
        Dim rightX As Double = lastPoint.X
        ' Keeps the connector at least 0.1 wide when the endpoints come out reversed or coincide.
        If rightX <= leftX Then rightX = leftX + 0.1

        If extension < 0.0 Then extension = 0.0

        Dim firstY As Double = firstPoint.Y
        Dim lastY As Double = lastPoint.Y

        Dim halfTool As Double = toolDiameter / 2.0
        ' lowY is the connector's far line, outside the part. Normally it is half a tool diameter
        ' out, but for shallow handles it is depth - diameter - 1 when that lies further out, and
        ' extraDepth pushes it further still. Depth 20 and diameter 8 give -4; depth 2 gives -7.
        ' It is always at least 0.1 beyond the outline's first end.
        Dim bottomLimit As Double = depth - toolDiameter - 1.0
        Dim extra As Double = If(extraDepth >= 0.0, extraDepth, 0.0)

        Dim lowY As Double
        If bottomLimit < -halfTool Then lowY = bottomLimit - extra Else lowY = -halfTool - extra
        If lowY >= firstY - 0.1 Then lowY = firstY - 0.1

        Dim p1 As Point2D = ToDrawing(side, width, length, leftX, firstY)
        Dim p2 As Point2D = ToDrawing(side, width, length, leftX - extension, firstY)
        Dim p3 As Point2D = ToDrawing(side, width, length, leftX - extension, lowY)
        Dim p4 As Point2D = ToDrawing(side, width, length, rightX + extension, lowY)
        Dim p5 As Point2D = ToDrawing(side, width, length, rightX + extension, lastY)
        Dim p6 As Point2D = ToDrawing(side, width, length, rightX, lastY)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(p1.X), CSng(p1.Y))
        geo.AddLine(CSng(p2.X), CSng(p2.Y))
        geo.AddLine(CSng(p3.X), CSng(p3.Y))
        geo.AddLine(CSng(p4.X), CSng(p4.Y))
        geo.AddLine(CSng(p5.X), CSng(p5.Y))
        geo.AddLine(CSng(p6.X), CSng(p6.Y))

        Dim connector As AlphaCAMRouter.Path = geo.Finish()
        ' Selection must hold only outline and connector when Join runs, so every earlier
        ' selection is cleared first.
        ClearSelection(drawing)
        outline.Selected = True
        If connector IsNot Nothing Then connector.Selected = True

        Dim joined As AlphaCAMRouter.Paths = Nothing
        Try
            joined = drawing.Join()
        Catch
        End Try

        Dim result As AlphaCAMRouter.Path = Nothing
        If joined IsNot Nothing Then
            For index As Integer = 1 To joined.Count
                Dim item As AlphaCAMRouter.Path = joined.Item(index)
                ' The join may return several paths; only the first closed one becomes the entry
                ' cut, and Nothing is returned if none is closed.
                If item IsNot Nothing AndAlso item.Closed Then
                    result = item
                    Exit For
                End If
            Next
        End If

        If result IsNot Nothing Then
            ApplyFillet(result, shape, toolDiameter, depth)
            Try
                result.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamToolInOutManual
            Catch
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Uses the same edge grouping as CreateEntryCut: right of the path for Bottom and Left, left
    ''' of the path for Top and Right.
    ''' </summary>
    Private Function GetToolSide(ByVal side As Edge) As AlphaCAMRouter.AcamToolSide
        If IsReversedEdge(side) Then Return AlphaCAMRouter.AcamToolSide.acamToolSideRight Else Return AlphaCAMRouter.AcamToolSide.acamToolSideLeft
    End Function

    ''' <summary>
    ''' Pockets the given path with the named tool. Heights are set relative to materialTop: safe
    ''' rapid at +20, rapid down to +5 and final depth at materialTop - depth, so materialTop 19
    ''' with depth 5 cuts down to 14. Feed falls back to 1200 when it is not positive.
    ''' GenerateToolpaths passes StartOffset as depth, Clearance as feed and Allowance as
    ''' materialTop.
    ''' </summary>
    Private Function CreatePocket(ByVal acamApp As AlphaCAMRouter.App, ByVal path As AlphaCAMRouter.Path, ByVal toolName As String, ByVal depth As Double, ByVal feed As Double, ByVal materialTop As Double, ByVal folder As String) As AlphaCAMRouter.Paths
        If acamApp Is Nothing OrElse path Is Nothing OrElse String.IsNullOrWhiteSpace(toolName) Then Return Nothing

        Dim toolPath As String = ResolveToolPath(acamApp, toolName, folder)
        If toolPath = StringTable.GetString8() Then
            ' A tool that cannot be resolved is reported to the user, and no machining is
            ' attempted.
            MsgBox(Messages.Format(Messages.Text26, New Object() {toolName}))
            Return Nothing
        End If

        acamApp.SelectTool(toolPath)
        Dim millData As AlphaCAMRouter.MillData = acamApp.CreateMillData()
        millData.XYCorners = AlphaCAMRouter.AcamCorners.acamAverageCenter
        millData.SafeRapidLevel = CSng(materialTop + 20.0)
        millData.RapidDownTo = CSng(materialTop + 5.0)
        millData.MaterialTop = CSng(materialTop)
        millData.FinalDepth = CSng(materialTop - depth)
        millData.CutFeed = CSng(If(feed > 0.0, feed, 1200.0))
        ' The path is selected only for the Pocket call, and the Finally block deselects it even
        ' if machining throws, so later joins and operations do not pick it up.
        path.ToolInOut = AlphaCAMRouter.AcamToolInOut.acamToolInOutManual
        path.Selected = True
        Dim result As AlphaCAMRouter.Paths = Nothing
        Try
            result = millData.Pocket()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            path.Selected = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same height and feed setup as CreatePocket, but it runs RoughFinish along the path with a
    ''' 1500 fallback feed. The tool side follows the edge grouping from GetToolSide. A failure to
    ''' set the tool side is ignored and machining still runs.
    ''' </summary>
    Private Function CreateProfile(ByVal acamApp As AlphaCAMRouter.App, ByVal path As AlphaCAMRouter.Path, ByVal toolName As String, ByVal side As Edge, ByVal depth As Double, ByVal feed As Double, ByVal materialTop As Double, ByVal folder As String) As AlphaCAMRouter.Paths
        If acamApp Is Nothing OrElse path Is Nothing OrElse String.IsNullOrWhiteSpace(toolName) Then Return Nothing

        Dim toolPath As String = ResolveToolPath(acamApp, toolName, folder)
        If toolPath = StringTable.GetString8() Then
            MsgBox(Messages.Format(Messages.Text26, New Object() {toolName}))
            Return Nothing
        End If

        acamApp.SelectTool(toolPath)
        Dim millData As AlphaCAMRouter.MillData = acamApp.CreateMillData()
        millData.XYCorners = AlphaCAMRouter.AcamCorners.acamAverageCenter
        millData.SafeRapidLevel = CSng(materialTop + 20.0)
        millData.RapidDownTo = CSng(materialTop + 5.0)
        millData.MaterialTop = CSng(materialTop)
        millData.FinalDepth = CSng(materialTop - depth)
        millData.CutFeed = CSng(If(feed > 0.0, feed, 1500.0))
        Try
            path.ToolSide = GetToolSide(side)
        Catch
        End Try
        path.Selected = True
        Dim result As AlphaCAMRouter.Paths = Nothing
        Try
            result = millData.RoughFinish()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            path.Selected = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Empty text keeps defaultValue. Any integer text is cast straight to the enum, and the three
    ''' words from the string table map to None, Line and Arc. Other text also keeps defaultValue.
    ''' </summary>
    Private Function ParseLeadType(ByVal text As String, ByVal defaultValue As AlphaCAMRouter.AcamLeadType) As AlphaCAMRouter.AcamLeadType
        Dim key As String = If(text, StringTable.GetString8()).Trim().ToLowerInvariant()
        If key = StringTable.GetString8() Then Return defaultValue

        Dim number As Integer
        If Integer.TryParse(key, number) Then Return CType(number, AlphaCAMRouter.AcamLeadType)

        Select Case key
            Case StringTable.GetString136()
                Return AlphaCAMRouter.AcamLeadType.acamLeadNone
            Case StringTable.GetString137()
                Return AlphaCAMRouter.AcamLeadType.acamLeadLine
            Case StringTable.GetString138()
                Return AlphaCAMRouter.AcamLeadType.acamLeadArc
            Case Else
                Return defaultValue
        End Select
    End Function

    ''' <summary>
    ''' Sets the same manual lead points on every toolpath the profile produced. The lead start and
    ''' end are the outline's endpoints shifted by the configured offsets in the local edge frame,
    ''' so an X offset always runs along the edge whichever side is used. The diameter falls back to
    ''' the tool file and then to 8.
    ''' </summary>
    Private Sub ApplyManualLeads(ByVal acamApp As AlphaCAMRouter.App, ByVal settings As CutSettings, ByVal toolpaths As AlphaCAMRouter.Paths, ByVal path As AlphaCAMRouter.Path, ByVal side As Edge, ByVal width As Double, ByVal length As Double)
        If toolpaths Is Nothing OrElse path Is Nothing Then Return

        Dim count As Integer = toolpaths.Count
        If count <= 0 Then Return

        Dim inType As AlphaCAMRouter.AcamLeadType = settings.Leads.LeadIn.InType
        Dim outType As AlphaCAMRouter.AcamLeadType = settings.Leads.LeadIn.OutType
        Dim inOffsetX As Double = settings.Leads.LeadIn.InOffsetX
        Dim inOffsetY As Double = settings.Leads.LeadIn.InOffsetY
        Dim outOffsetX As Double = settings.Leads.LeadIn.OutOffsetX
        Dim outOffsetY As Double = settings.Leads.LeadIn.OutOffsetY
        Dim inLength As Double = settings.Leads.LeadIn.InLength
        Dim inScale As Double = settings.Leads.LeadIn.InScale
        Dim overcut As Double = settings.Leads.LeadIn.InOvercut

        Dim diameter As Double = settings.Diameter
        If diameter <= 0.0 Then diameter = GetToolDiameter(acamApp, settings.PrimaryToolName, settings.ToolType, 8.0)
        If diameter <= 0.0 Then diameter = 8.0

        ' With an overcut set, the scale becomes overcut divided by the tool radius, floored at
        ' 0.1: overcut 2 with diameter 8 gives 0.5. A Line or Arc type on either the in side or
        ' the out side makes this replace inScale.
        If overcut > 0.0 Then
            Dim ratio As Double = overcut / (diameter / 2.0)
            If ratio < 0.1 Then ratio = 0.1
            If inType = AlphaCAMRouter.AcamLeadType.acamLeadLine OrElse inType = AlphaCAMRouter.AcamLeadType.acamLeadArc Then inScale = ratio
            If outType = AlphaCAMRouter.AcamLeadType.acamLeadLine OrElse outType = AlphaCAMRouter.AcamLeadType.acamLeadArc Then inScale = ratio
        End If

        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        GetEndpoints(path, x1, y1, x2, y2)

        Dim startLocal As Point2D = ToLocal(side, width, length, x1, y1)
        Dim endLocal As Point2D = ToLocal(side, width, length, x2, y2)

        Dim leadStart As New Point2D(startLocal.X + inOffsetX, startLocal.Y + inOffsetY)
        Dim leadEnd As New Point2D(endLocal.X + outOffsetX, endLocal.Y + outOffsetY)

        Dim startPoint As Point2D = ToDrawing(side, width, length, leadStart.X, leadStart.Y)
        Dim endPoint As Point2D = ToDrawing(side, width, length, leadEnd.X, leadEnd.Y)

        For index As Integer = 1 To count
            Dim toolpath As AlphaCAMRouter.Path = toolpaths.Item(index)
            If toolpath IsNot Nothing Then
                Try
                    toolpath.SetLeadInOutManual(inType, outType, False, False, CSng(startPoint.X), CSng(startPoint.Y), CSng(endPoint.X), CSng(endPoint.Y), CSng(inLength), CSng(inScale))
                Catch
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes an open path by drawing a line from its end back to its start and joining the two.
    ''' Returns the first closed result of the join. If nothing closed comes back, the original open
    ''' path is returned, so callers must check Closed themselves when that matters.
    ''' </summary>
    Private Function CloseOpenPath(ByVal drawing As AlphaCAMRouter.Drawing, ByVal path As AlphaCAMRouter.Path) As AlphaCAMRouter.Path
        If drawing Is Nothing OrElse path Is Nothing Then Return Nothing

        If path.Closed Then Return path

        Dim startX As Double, startY As Double, endX As Double, endY As Double
        GetEndpoints(path, startX, startY, endX, endY)

        Dim geo As AlphaCAMRouter.Geo2D = drawing.Create2DGeometry(CSng(endX), CSng(endY))
        geo.AddLine(CSng(startX), CSng(startY))
        Dim closingLine As AlphaCAMRouter.Path = geo.Finish()

        ClearSelection(drawing)
        path.Selected = True
        If closingLine IsNot Nothing Then closingLine.Selected = True

        Dim joined As AlphaCAMRouter.Paths = Nothing
        Try
            joined = drawing.Join()
        Catch
        End Try

        If joined IsNot Nothing Then
            For index As Integer = 1 To joined.Count
                Dim item As AlphaCAMRouter.Path = joined.Item(index)
                If item IsNot Nothing AndAlso item.Closed Then Return item
            Next
        End If

        Return path
    End Function

    ''' <summary>
    ''' Only delegates when the path is still open, which lets BuildToolpathWithOffset retry closing
    ''' without creating a second closing line for a path that is already closed.
    ''' </summary>
    Private Function EnsureClosed(ByVal drawing As AlphaCAMRouter.Drawing, ByVal path As AlphaCAMRouter.Path) As AlphaCAMRouter.Path
        If path Is Nothing Then Return Nothing
        If path.Closed Then Return path
        Return CloseOpenPath(drawing, path)
    End Function

    ''' <summary>
    ''' Returns the path with the greatest Length, and on equal lengths the earliest one is kept. A
    ''' length that cannot be read counts as 0. With closedOnly set and no closed path present, it
    ''' searches again over all paths instead of returning Nothing; that second call passes False,
    ''' so it cannot recurse further.
    ''' </summary>
    Private Function FindLongestPath(ByVal paths As AlphaCAMRouter.Paths, Optional ByVal closedOnly As Boolean = False) As AlphaCAMRouter.Path
        If paths Is Nothing OrElse paths.Count <= 0 Then Return Nothing

        Dim longest As AlphaCAMRouter.Path = Nothing
        Dim longestLength As Double = -1.0

        For index As Integer = 1 To paths.Count
            Dim item As AlphaCAMRouter.Path = paths.Item(index)
            If item Is Nothing Then Continue For
            If closedOnly AndAlso Not item.Closed Then Continue For

            Dim itemLength As Double
            Try
                itemLength = item.Length
            Catch
                itemLength = 0.0
            End Try

            If itemLength > longestLength Then
                longestLength = itemLength
                longest = item
            End If
        Next

        If longest Is Nothing AndAlso closedOnly Then Return FindLongestPath(paths, False)
        Return longest
    End Function

    ''' <summary>
    ''' Offsets a working copy of the path and returns a fresh copy of the longest result, falling
    ''' back to OffsetSimple when Offset yields nothing usable. Every intermediate path is then
    ''' deleted, including the working copy. The returned path is itself a copy, so it survives this
    ''' cleanup. A distance that is not positive or a failed copy gives Nothing.
    ''' </summary>
    Private Function OffsetPath(ByVal path As AlphaCAMRouter.Path, ByVal distance As Double, ByVal toolSide As AlphaCAMRouter.AcamToolSide, Optional ByVal closedOnly As Boolean = False, Optional ByVal name As String = "") As AlphaCAMRouter.Path
        If path Is Nothing OrElse distance <= 0.0 Then Return Nothing

        Dim copy As AlphaCAMRouter.Path = Nothing
        Dim offsets As AlphaCAMRouter.Paths = Nothing
        Dim result As AlphaCAMRouter.Path = Nothing
        Dim simpleOffset As AlphaCAMRouter.Path = Nothing

        Try
            copy = path.Copy()
        Catch
        End Try

        If copy Is Nothing Then Return Nothing

        Try
            offsets = copy.Offset(distance, toolSide)
        Catch
        End Try

        If offsets IsNot Nothing AndAlso offsets.Count > 0 Then
            Dim longest As AlphaCAMRouter.Path = FindLongestPath(offsets, closedOnly)
            If longest IsNot Nothing Then
                Try
                    result = longest.Copy()
                Catch
                End Try
            End If
        End If

        If result Is Nothing Then
            Try
                simpleOffset = copy.OffsetSimple(distance, toolSide)
            Catch
            End Try

            ' With closedOnly set, an open simple offset is rejected, so the caller gets Nothing
            ' rather than an open path.
            If simpleOffset IsNot Nothing AndAlso (Not closedOnly OrElse simpleOffset.Closed) Then
                Try
                    result = simpleOffset.Copy()
                Catch
                End Try
            End If
        End If

        If result IsNot Nothing AndAlso name <> StringTable.GetString8() Then
            Try
                result.Name = name
            Catch
            End Try
        End If

        If offsets IsNot Nothing Then
            ' Walks from the last index down to the first, so the indices still to be visited stay
            ' valid if deleting an item shrinks the collection.
            For index As Integer = offsets.Count To 1 Step -1
                Try
                    Dim item As AlphaCAMRouter.Path = offsets.Item(index)
                    If item IsNot Nothing Then item.Delete()
                Catch
                End Try
            Next
        End If

        If simpleOffset IsNot Nothing Then
            Try
                simpleOffset.Delete()
            Catch
            End Try
        End If

        If copy IsNot Nothing Then
            Try
                copy.Delete()
            Catch
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Offsets a path and insists on a closed result, naming the result with the
    ''' StringTable.GetString139 value.
    ''' </summary>
    Private Function OffsetClosedPath(ByVal path As AlphaCAMRouter.Path, ByVal distance As Double, ByVal toolSide As AlphaCAMRouter.AcamToolSide) As AlphaCAMRouter.Path
        If path Is Nothing OrElse distance <= 0.0 Then Return Nothing
        Return OffsetPath(path, distance, toolSide, True, StringTable.GetString139())
    End Function

    ''' <summary>
    ''' Area of the axis-aligned bounding box. It serves only to compare which side's offset grew
    ''' and which shrank, not as the true enclosed area.
    ''' </summary>
    Private Function BoxArea(ByVal path As AlphaCAMRouter.Path) As Double
        If path Is Nothing Then Return 0.0
        Return Math.Abs((path.MaxXL - path.MinXL) * (path.MaxYL - path.MinYL))
    End Function

    ''' <summary>
    ''' Offsets a closed path to both sides and keeps the result by bounding-box size. A positive
    ''' distance keeps the larger box (outward) and a negative one keeps the smaller (inward), with
    ''' ties going to the right side. For a 100 by 50 box and distance 5, the two candidates measure
    ''' about 110 by 60 and 90 by 40, so the first is kept. The other candidate is deleted. If only
    ''' one side succeeds it is returned, and if neither does the input path comes back.
    ''' </summary>
    Private Function OffsetOutward(ByVal path As AlphaCAMRouter.Path, ByVal distance As Double) As AlphaCAMRouter.Path
        If path Is Nothing OrElse Math.Abs(distance) < 0.0001 Then Return path

        Dim amount As Double = Math.Abs(distance)
        Dim rightPath As AlphaCAMRouter.Path = OffsetClosedPath(path, amount, AlphaCAMRouter.AcamToolSide.acamToolSideRight)
        Dim leftPath As AlphaCAMRouter.Path = OffsetClosedPath(path, amount, AlphaCAMRouter.AcamToolSide.acamToolSideLeft)

        If rightPath Is Nothing AndAlso leftPath Is Nothing Then Return path
        If rightPath IsNot Nothing AndAlso leftPath Is Nothing Then Return rightPath
        If leftPath IsNot Nothing AndAlso rightPath Is Nothing Then Return leftPath

        BoxArea(path)

        Dim rightArea As Double = BoxArea(rightPath)
        Dim leftArea As Double = BoxArea(leftPath)

        If distance > 0.0 Then
            If rightArea >= leftArea Then
                CamUtilities.DeletePath(leftPath)
                Return rightPath
            End If
            CamUtilities.DeletePath(rightPath)
            Return leftPath
        Else
            If rightArea <= leftArea Then
                CamUtilities.DeletePath(leftPath)
                Return rightPath
            End If
            CamUtilities.DeletePath(rightPath)
            Return leftPath
        End If
    End Function

    ''' <summary>
    ''' Searches the whole form, child containers included, for a control with this name and returns
    ''' the trimmed text of the first match. A missing control, a blank name or null text gives the
    ''' StringTable.GetString8 value, so optional controls can be looked up freely.
    ''' </summary>
    Private Function GetControlText(ByVal form As MainForm, ByVal controlName As String) As String
        If form Is Nothing OrElse String.IsNullOrWhiteSpace(controlName) Then Return StringTable.GetString8()
        Dim found() As Control = form.Controls.Find(controlName, True)
        If found Is Nothing OrElse found.Length = 0 Then Return StringTable.GetString8()
        Dim ctrl As Control = found(0)
        If ctrl Is Nothing OrElse ctrl.Text Is Nothing Then Return StringTable.GetString8()
        Return ctrl.Text.Trim()
    End Function

    Private Function GetControlNumber(ByVal form As MainForm, ByVal controlName As String, ByVal defaultValue As Double) As Double
        Return ParseDouble(GetControlText(form, controlName), defaultValue)
    End Function

    ''' <summary>
    ''' The checkboxes are tested in a fixed order, Bottom, Top, Left, Right, so the first one
    ''' checked wins. With none checked, or no form, the StringTable.GetString140 key is returned,
    ''' and ParseEdge resolves it.
    ''' </summary>
    Private Function GetHandleEdgeKey(ByVal form As MainForm) As String
        If form Is Nothing Then Return StringTable.GetString140()
        If form.HandleBottom IsNot Nothing AndAlso form.HandleBottom.Checked Then Return StringTable.GetString140()
        If form.HandleTop IsNot Nothing AndAlso form.HandleTop.Checked Then Return StringTable.GetString103()
        If form.HandleLeft IsNot Nothing AndAlso form.HandleLeft.Checked Then Return StringTable.GetString104()
        If form.HandleRight IsNot Nothing AndAlso form.HandleRight.Checked Then Return StringTable.GetString105()
        Return StringTable.GetString140()
    End Function

    ''' <summary>
    ''' The selector text is trimmed and upper-cased. Empty text becomes the
    ''' StringTable.GetString113 key, the rectangle shape.
    ''' </summary>
    Private Function GetHandleShape(ByVal form As MainForm) As String
        Dim shape As String = StringTable.GetString8()
        If form IsNot Nothing AndAlso form.HandleTypeSelector IsNot Nothing AndAlso form.HandleTypeSelector.Text IsNot Nothing Then shape = form.HandleTypeSelector.Text.Trim()
        If shape = StringTable.GetString8() Then shape = StringTable.GetString113()
        Return shape.ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Baseline values that ReadSettings overwrites control by control. Wherever a control is
    ''' missing or its text does not parse, these values stay. LeadIn holds the manual lead data and
    ''' LeadOut the automatic lead data.
    ''' </summary>
    Private Function CreateDefaultSettings() As CutSettings
        Dim settings As New CutSettings()
        settings.Operation = StringTable.GetString113()
        settings.Diameter = 0.0
        settings.Depth = 1.0
        settings.Stepover = 18.0
        settings.StartOffset = 0.0
        settings.SecondaryToolName = StringTable.GetString8()
        settings.PrimaryToolName = StringTable.GetString8()
        settings.Clearance = 1200.0
        settings.CutFeed = 1500.0
        settings.Allowance = 0.0
        settings.KeepPaths = 1
        settings.ToolType = StringTable.GetString8()
        settings.Pitch = 0.0
        settings.RampAngle = 0.0
        settings.Tolerance = 0.0
        settings.PathMode = StringTable.GetString141()
        settings.Leads.ProfileName = StringTable.GetString142()
        settings.Leads.LeadIn.InType = AlphaCAMRouter.AcamLeadType.acamLeadNone
        settings.Leads.LeadIn.OutType = AlphaCAMRouter.AcamLeadType.acamLeadNone
        settings.Leads.LeadIn.InOffsetX = 0.0
        settings.Leads.LeadIn.InOffsetY = 0.0
        settings.Leads.LeadIn.OutOffsetX = 0.0
        settings.Leads.LeadIn.OutOffsetY = 0.0
        settings.Leads.LeadIn.InLength = 0.0
        settings.Leads.LeadIn.InScale = 1.0
        settings.Leads.LeadIn.InOvercut = 0.0
        settings.Leads.LeadOut.InType = AlphaCAMRouter.AcamLeadType.acamLeadLine
        settings.Leads.LeadOut.OutType = AlphaCAMRouter.AcamLeadType.acamLeadLine
        settings.Leads.LeadOut.InLength = 1.0
        settings.Leads.LeadOut.OutLength = 1.0
        settings.Leads.LeadOut.InAngle = 90.0
        settings.Leads.LeadOut.OutAngle = 0.0
        Return settings
    End Function

    Private Function ReadSettings(ByVal form As MainForm) As CutSettings
        Dim settings As CutSettings = CreateDefaultSettings()
        If form Is Nothing Then Return settings

        ' The shape text from the selector becomes Operation, and GenerateToolpaths and
        ' BuildToolpathWithOffset later read it as the handle shape.
        settings.Operation = GetHandleShape(form)
        settings.PrimaryToolName = If(form.HandleMilling?.Text, StringTable.GetString8()).Trim()
        settings.SecondaryToolName = If(form.HandleEntry?.Text, StringTable.GetString8()).Trim()

        Dim thicknessText As String = If(form.PlateThickness?.Text, StringTable.GetString8())
        settings.Stepover = ParseDouble(thicknessText, settings.Stepover)
        settings.StartOffset = ParseDouble(If(form.HandleDrill?.Text, StringTable.GetString8()), settings.StartOffset)
        settings.Clearance = ParseDouble(If(form.HandleEntrySpeed?.Text, StringTable.GetString8()), settings.Clearance)
        settings.CutFeed = ParseDouble(If(form.HandleMillingSpeed?.Text, StringTable.GetString8()), settings.CutFeed)

        Dim cutText As String = If(form.CutTextBox()?.Text, StringTable.GetString47())
        ' Allowance is the sum of the cut value and the plate thickness. When the cut text box is
        ' absent, the StringTable.GetString47 value is parsed in its place. CreatePocket and
        ' CreateProfile receive this sum as the material top level.
        settings.Allowance = NumericText.ParseNumber(cutText) + NumericText.ParseNumber(thicknessText)

        ' Each lookup passes the previous result as its default, so among the three control names
        ' the last one whose text parses as a number wins. The same pattern sets Diameter below.
        settings.Depth = GetControlNumber(form, StringTable.GetString143(), settings.Depth)
        settings.Depth = GetControlNumber(form, StringTable.GetString144(), settings.Depth)
        settings.Depth = GetControlNumber(form, StringTable.GetString145(), settings.Depth)

        settings.Diameter = GetControlNumber(form, StringTable.GetString146(), settings.Diameter)
        settings.Diameter = GetControlNumber(form, StringTable.GetString147(), settings.Diameter)
        settings.Diameter = GetControlNumber(form, StringTable.GetString148(), settings.Diameter)
        settings.ToolType = GetControlText(form, StringTable.GetString149())
        If settings.ToolType = StringTable.GetString8() Then settings.ToolType = GetControlText(form, StringTable.GetString150())

        Dim keepText As String = GetControlText(form, StringTable.GetString151())
        If keepText <> StringTable.GetString8() Then
            ' KeepPaths becomes 0 only when the control text, lower-cased, equals the
            ' StringTable.GetString47 value, and any other non-empty text keeps the paths.
            settings.KeepPaths = If(keepText.Trim().ToLowerInvariant() <> StringTable.GetString47(), 1, 0)
        End If

        settings.Pitch = GetControlNumber(form, StringTable.GetString152(), 0.0)
        ' RampAngle falls back to Pitch when its own control is missing or unparsable.
        ' GenerateToolpaths uses RampAngle as the entry cut extension.
        settings.RampAngle = GetControlNumber(form, StringTable.GetString153(), settings.Pitch)
        settings.Tolerance = GetControlNumber(form, StringTable.GetString154(), 0.0)

        settings.Leads.LeadIn.InType = ParseLeadType(GetControlText(form, StringTable.GetString155()), settings.Leads.LeadIn.InType)
        settings.Leads.LeadIn.OutType = ParseLeadType(GetControlText(form, StringTable.GetString156()), settings.Leads.LeadIn.OutType)
        ' Each manual lead value tries the first control name, then the second, then the literal
        ' default.
        settings.Leads.LeadIn.InOffsetX = GetControlNumber(form, StringTable.GetString157(), GetControlNumber(form, StringTable.GetString158(), 0.0))
        settings.Leads.LeadIn.InOffsetY = GetControlNumber(form, StringTable.GetString159(), GetControlNumber(form, StringTable.GetString160(), 0.0))
        settings.Leads.LeadIn.OutOffsetX = GetControlNumber(form, StringTable.GetString161(), GetControlNumber(form, StringTable.GetString162(), 0.0))
        settings.Leads.LeadIn.OutOffsetY = GetControlNumber(form, StringTable.GetString163(), GetControlNumber(form, StringTable.GetString164(), 0.0))
        settings.Leads.LeadIn.InLength = GetControlNumber(form, StringTable.GetString165(), GetControlNumber(form, StringTable.GetString166(), 0.0))
        settings.Leads.LeadIn.InScale = GetControlNumber(form, StringTable.GetString167(), GetControlNumber(form, StringTable.GetString168(), 1.0))
        settings.Leads.LeadIn.InOvercut = GetControlNumber(form, StringTable.GetString169(), 0.0)

        ' Fix truncates toward zero before the cast, so "2.7" becomes lead type 2. Unlike
        ' ParseLeadType, no names are accepted here.
        settings.Leads.LeadOut.InType = CType(Fix(GetControlNumber(form, StringTable.GetString170(), 1.0)), AlphaCAMRouter.AcamLeadType)
        settings.Leads.LeadOut.OutType = CType(Fix(GetControlNumber(form, StringTable.GetString171(), 1.0)), AlphaCAMRouter.AcamLeadType)
        settings.Leads.LeadOut.InLength = GetControlNumber(form, StringTable.GetString172(), 1.0)
        settings.Leads.LeadOut.OutLength = GetControlNumber(form, StringTable.GetString173(), 1.0)
        settings.Leads.LeadOut.InAngle = GetControlNumber(form, StringTable.GetString174(), GetControlNumber(form, StringTable.GetString175(), 90.0))
        settings.Leads.LeadOut.OutAngle = GetControlNumber(form, StringTable.GetString176(), 0.0)

        ' Only the exact StringTable.GetString178 text selects that profile name. Anything else
        ' selects StringTable.GetString142, which makes GenerateToolpaths use manual leads.
        If GetControlText(form, StringTable.GetString177()).Trim().ToLowerInvariant() = StringTable.GetString178() Then
            settings.Leads.ProfileName = StringTable.GetString178()
        Else
            settings.Leads.ProfileName = StringTable.GetString142()
        End If

        Dim modeText As String = GetControlText(form, StringTable.GetString179()).Trim().ToLowerInvariant()
        If modeText <> StringTable.GetString8() Then settings.PathMode = modeText

        Return settings
    End Function

    ''' <summary>
    ''' Does nothing unless the handle-enabled checkbox exists and is checked, and it then runs the
    ''' full toolpath generation.
    ''' </summary>
    Public Sub ApplyLeadsFromForm(ByVal acamApp As AlphaCAMRouter.App, ByVal form As MainForm)
        If form Is Nothing OrElse form.HandleEnabled Is Nothing OrElse Not form.HandleEnabled.Checked Then Return
        Call GenerateToolpaths(acamApp, form)
    End Sub

    ''' <summary>
    ''' Reads settings and part geometry, draws the open handle outline on the chosen edge, builds
    ''' and pockets an entry cut with the secondary tool, and profiles the outline with the primary
    ''' tool. Leads are then set on the profile toolpaths. Each operation runs only when its tool
    ''' name is set, and a missing tool is reported by CreatePocket or CreateProfile.
    ''' </summary>
    Public Sub GenerateToolpaths(ByVal acamApp As AlphaCAMRouter.App, ByVal form As MainForm)
        If acamApp Is Nothing OrElse form Is Nothing Then Return

        Dim settings As CutSettings = ReadSettings(form)
        Dim side As Edge = ParseEdge(GetHandleEdgeKey(form))

        ' These text boxes are used without null checks, unlike the optional controls that
        ' ReadSettings reads by name.
        Dim width As Double = ParseDouble(form.PartWidthTextBox.Text, 0.0)
        Dim length As Double = ParseDouble(form.PartLength.Text, 0.0)
        Dim distance As Double = ParseDouble(form.HandleDistance.Text, 0.0)
        Dim handleLength As Double = ParseDouble(form.HandleLength.Text, 0.0)
        Dim depth As Double = ParseDouble(form.HandleClearance.Text, 0.0)
        Dim centered As Long = If(form.HandleCenter.Checked, 1L, 0L)

        Dim startX As Double, endX As Double
        ComputeHandleSpan(side, width, length, distance, handleLength, centered, startX, endX)

        Dim shape As String = If(settings.Operation, StringTable.GetString8()).Trim()
        If shape = StringTable.GetString8() Then shape = StringTable.GetString113()

        ' The diameter comes from the primary tool file when a primary name is set, else from the
        ' secondary tool, else from the settings value. If the result is not positive, 8 is used,
        ' so ComputeInset and the entry cut never work with a zero diameter.
        Dim diameter As Double
        If settings.PrimaryToolName <> StringTable.GetString8() Then
            diameter = GetToolDiameter(acamApp, settings.PrimaryToolName, settings.ToolType, settings.Diameter)
        ElseIf settings.SecondaryToolName <> StringTable.GetString8() Then
            diameter = GetToolDiameter(acamApp, settings.SecondaryToolName, settings.ToolType, settings.Diameter)
        Else
            diameter = settings.Diameter
        End If
        If diameter <= 0.0 Then diameter = 8.0

        Dim drawing As AlphaCAMRouter.Drawing = acamApp.ActiveDrawing

        Dim inset As Double = ComputeInset(depth, diameter)
        ' The outline is always drawn open (closed = False). CreateEntryCut and CreateProfile work
        ' from this open U shape.
        Dim handlePath As AlphaCAMRouter.Path = CreateHandleShape(drawing, shape, startX, endX, depth, False, side, width, length, inset)
        If handlePath IsNot Nothing Then
            Dim extension As Double = settings.RampAngle
            Dim extraDepth As Double = settings.Tolerance
            ' settings.Depth serves as the offset between the handle outline and the entry cut,
            ' and falls back to 1 when it is not positive.
            Dim entryPath As AlphaCAMRouter.Path = CreateEntryCut(drawing, side, width, length, shape, handlePath, startX, endX, depth, If(settings.Depth > 0.0, settings.Depth, 1.0), extension, diameter, extraDepth)

            Dim toolpaths As AlphaCAMRouter.Paths = Nothing
            If entryPath IsNot Nothing AndAlso settings.SecondaryToolName <> StringTable.GetString8() Then
                ' The pocket's returned toolpaths are not kept. Only the profile toolpaths receive
                ' leads below.
                CreatePocket(acamApp, entryPath, settings.SecondaryToolName, settings.StartOffset, settings.Clearance, settings.Allowance, settings.ToolType)
            End If

            If settings.PrimaryToolName <> StringTable.GetString8() Then
                toolpaths = CreateProfile(acamApp, handlePath, settings.PrimaryToolName, side, settings.StartOffset, settings.CutFeed, settings.Allowance, settings.ToolType)
            End If

            If toolpaths IsNot Nothing Then
                ' The profile name chooses between one set of manual lead points, computed from
                ' the outline ends, and automatic leads defined by type, length and angle.
                If settings.Leads.ProfileName = StringTable.GetString142() Then
                    ApplyManualLeads(acamApp, settings, toolpaths, handlePath, side, width, length)
                Else
                    Dim inType As AlphaCAMRouter.AcamLeadType = settings.Leads.LeadOut.InType
                    Dim outType As AlphaCAMRouter.AcamLeadType = settings.Leads.LeadOut.OutType
                    Dim inLength As Double = settings.Leads.LeadOut.InLength
                    Dim outLength As Double = settings.Leads.LeadOut.OutLength
                    Dim inAngle As Double = settings.Leads.LeadOut.InAngle
                    Dim outAngle As Double = settings.Leads.LeadOut.OutAngle

                    For index As Integer = 1 To toolpaths.Count
                        Dim toolpath As AlphaCAMRouter.Path = toolpaths.Item(index)
                        If toolpath IsNot Nothing Then
                            Try
                                toolpath.SetLeadInOutAuto(inType, outType, CSng(inLength), CSng(outLength), CSng(inAngle), False, False, CSng(outAngle))
                            Catch
                            End Try
                        End If
                    Next
                End If
            End If

            ' With KeepPaths 0, the outline and entry geometry are deleted after machining. This
            ' happens only after every toolpath has been generated from them.
            If settings.KeepPaths = 0 Then
                Try
                    If handlePath IsNot Nothing Then handlePath.Delete()
                Catch
                End Try
                Try
                    If entryPath IsNot Nothing Then entryPath.Delete()
                Catch
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless the handle-enabled checkbox exists and is checked, and returns Nothing
    ''' in that case.
    ''' </summary>
    Public Function BuildToolpath(ByVal acamApp As AlphaCAMRouter.App, ByVal form As MainForm, Optional ByVal offset As Double = 0.0, Optional ByVal deleteOriginal As Boolean = False) As AlphaCAMRouter.Path
        If form Is Nothing OrElse form.HandleEnabled Is Nothing OrElse Not form.HandleEnabled.Checked Then Return Nothing
        Return BuildToolpathWithOffset(acamApp, form, offset, deleteOriginal)
    End Function

    ''' <summary>
    ''' Rebuilds the handle outline exactly as GenerateToolpaths does, but creates no toolpaths.
    ''' Unless the path mode equals the StringTable.GetString180 value, the outline is closed. It is
    ''' then optionally offset, redrawn and returned.
    ''' </summary>
    Public Function BuildToolpathWithOffset(ByVal acamApp As AlphaCAMRouter.App, ByVal form As MainForm, Optional ByVal offset As Double = 0.0, Optional ByVal deleteOriginal As Boolean = False) As AlphaCAMRouter.Path
        If acamApp Is Nothing OrElse form Is Nothing Then Return Nothing

        Dim settings As CutSettings = ReadSettings(form)
        Dim side As Edge = ParseEdge(GetHandleEdgeKey(form))

        Dim width As Double = ParseDouble(form.PartWidthTextBox.Text, 0.0)
        Dim length As Double = ParseDouble(form.PartLength.Text, 0.0)
        Dim distance As Double = ParseDouble(form.HandleDistance.Text, 0.0)
        Dim handleLength As Double = ParseDouble(form.HandleLength.Text, 0.0)
        Dim depth As Double = ParseDouble(form.HandleClearance.Text, 0.0)
        Dim centered As Long = If(form.HandleCenter.Checked, 1L, 0L)

        Dim startX As Double, endX As Double
        ComputeHandleSpan(side, width, length, distance, handleLength, centered, startX, endX)

        Dim shape As String = If(settings.Operation, StringTable.GetString8()).Trim()
        If shape = StringTable.GetString8() Then shape = StringTable.GetString113()

        Dim keepOpen As Boolean = (settings.PathMode = StringTable.GetString180())

        Dim diameter As Double
        If settings.PrimaryToolName <> StringTable.GetString8() Then
            diameter = GetToolDiameter(acamApp, settings.PrimaryToolName, settings.ToolType, settings.Diameter)
        ElseIf settings.SecondaryToolName <> StringTable.GetString8() Then
            diameter = GetToolDiameter(acamApp, settings.SecondaryToolName, settings.ToolType, settings.Diameter)
        Else
            diameter = settings.Diameter
        End If
        If diameter <= 0.0 Then diameter = 8.0

        Dim drawing As AlphaCAMRouter.Drawing = acamApp.ActiveDrawing

        Dim inset As Double = ComputeInset(depth, diameter)
        Dim handlePath As AlphaCAMRouter.Path = CreateHandleShape(drawing, shape, startX, endX, depth, False, side, width, length, inset)
        If handlePath Is Nothing Then Return Nothing

        ' CloseOpenPath may hand back the still-open input when the join fails. EnsureClosed then
        ' makes one more attempt, so a path that is still open is returned as it is.
        Dim closedPath As AlphaCAMRouter.Path = If(keepOpen, handlePath, CloseOpenPath(drawing, handlePath))
        If Not keepOpen Then closedPath = EnsureClosed(drawing, closedPath)

        If closedPath Is Nothing Then Return Nothing

        Dim result As AlphaCAMRouter.Path = closedPath

        ' Offsets smaller than 0.0001 leave the handle path as the result. The closed path is
        ' deleted only when deleteOriginal is set and the offset produced a different path, so the
        ' returned path is never the deleted one.
        If Math.Abs(offset) > 0.0001 Then
            Dim offsetResult As AlphaCAMRouter.Path = OffsetOutward(closedPath, offset)
            If offsetResult IsNot Nothing Then
                result = offsetResult
                If deleteOriginal AndAlso Not Object.ReferenceEquals(offsetResult, closedPath) Then
                    Try
                        closedPath.Delete()
                    Catch
                    End Try
                End If
            End If
        End If

        ' Redraw only refreshes the display, and a failure there does not affect the returned
        ' path.
        Try
            result.Redraw()
        Catch
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Manual lead data read from the form. InOffset and OutOffset are measured in the local edge
    ''' frame, and InOvercut can override InScale in ApplyManualLeads.
    ''' </summary>
    Private Structure ManualLeadSettings
        Public InType As AlphaCAMRouter.AcamLeadType
        Public OutType As AlphaCAMRouter.AcamLeadType
        Public InOffsetX As Double
        Public InOffsetY As Double
        Public OutOffsetX As Double
        Public OutOffsetY As Double
        Public InLength As Double
        Public InScale As Double
        Public InOvercut As Double
    End Structure

    ''' <summary>
    ''' Groups both lead styles. ProfileName decides which one GenerateToolpaths applies: LeadIn
    ''' holds the manual data and LeadOut the automatic data.
    ''' </summary>
    Private Structure LeadSetup
        Public ProfileName As String
        Public LeadIn As ManualLeadSettings
        Public LeadOut As AutoLeadSettings
    End Structure

    ''' <summary>
    ''' Automatic lead data that GenerateToolpaths passes to SetLeadInOutAuto for each profile
    ''' toolpath.
    ''' </summary>
    Private Structure AutoLeadSettings
        Public InType As AlphaCAMRouter.AcamLeadType
        Public OutType As AlphaCAMRouter.AcamLeadType
        Public InLength As Double
        Public OutLength As Double
        Public InAngle As Double
        Public OutAngle As Double
    End Structure

    ''' <summary>
    ''' Settings as the builders use them, which the field names do not always describe. Depth is
    ''' the entry cut offset, StartOffset is the cutting depth for pocket and profile, Clearance is
    ''' the pocket feed, Allowance is the material top level, RampAngle is the entry extension,
    ''' Tolerance is the extra entry depth, and ToolType is the tool folder. As a structure it is
    ''' copied on assignment.
    ''' </summary>
    Private Structure CutSettings
        Public Operation As String
        Public Diameter As Double
        Public Depth As Double
        Public Stepover As Double
        Public StartOffset As Double
        Public SecondaryToolName As String
        Public PrimaryToolName As String
        Public Clearance As Double
        Public CutFeed As Double
        Public Allowance As Double
        Public KeepPaths As Integer
        Public ToolType As String
        Public Pitch As Double
        Public RampAngle As Double
        Public Tolerance As Double
        Public PathMode As String
        Public Leads As LeadSetup
    End Structure
End Module
End Namespace
