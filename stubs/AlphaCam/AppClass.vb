' Stands in for AlphaCAM: the application object the program creates, and the named macros it runs.
Imports System.Reflection
Imports AlphaCamHost

Namespace AlphaCAMRouter

    ''' <summary>
    ''' The host application. It keeps the active drawing in memory; LicomdatPath and LicomdirPath
    ''' are the LICOMDAT and LICOMDIR folders shipped beside this assembly.
    ''' </summary>
    Public Class AppClass
        Implements App

        Public Doc As DrawingDoc
        Public CurrentTool As ToolItem
        Public ReadOnly NestingObject As NestingHost
        Private ReadOnly _frame As New FrameItem()
        ' The folder the assembly was loaded from (CodeBase), also when the runner runs a shadow copy.
        Private ReadOnly _home As String = IO.Path.GetDirectoryName(New Uri(GetType(AppClass).Assembly.CodeBase).LocalPath)

        Public Sub New()
            Doc = New DrawingDoc(Me)
            NestingObject = New NestingHost(Me)
        End Sub

        Public ReadOnly Property ActiveDrawing As Drawing Implements IAlphaCamApp.ActiveDrawing
            Get
                Return Doc
            End Get
        End Property

        Public Property Visible As Boolean Implements IAlphaCamApp.Visible
        Public Property DisableUndo As Boolean Implements IAlphaCamApp.DisableUndo

        Public ReadOnly Property Frame As Frame Implements IAlphaCamApp.Frame
            Get
                Return _frame
            End Get
        End Property

        Public ReadOnly Property LicomdatPath As String Implements IAlphaCamApp.LicomdatPath
            Get
                Return IO.Path.Combine(_home, "LICOMDAT")
            End Get
        End Property

        Public ReadOnly Property LicomdirPath As String Implements IAlphaCamApp.LicomdirPath
            Get
                Return IO.Path.Combine(_home, "LICOMDIR")
            End Get
        End Property

        Public ReadOnly Property Nesting As Object Implements IAlphaCamApp.Nesting
            Get
                Return NestingObject
            End Get
        End Property

        ''' <summary>Starts a new, empty active drawing: the one drawing object is emptied.</summary>
        Public Sub NewDrawing() Implements IAlphaCamApp.New
            Doc.Clear()
        End Sub

        ''' <summary>Opens a DXF (or drawing) file: as the new active drawing, or into the active one.</summary>
        Public Sub OpenDxfFile(FileName As String, NewDrawing As Boolean) Implements IAlphaCamApp.OpenDxfFile
            Dim src = DrawingFile.Open(Me, FileName)
            If NewDrawing Then
                Doc = src
            Else
                Doc.InsertFrom(src, 0, 0, 0)
            End If
        End Sub

        Public Function OpenTempDrawing(FileName As String) As Drawing Implements IAlphaCamApp.OpenTempDrawing
            Return DrawingFile.Open(Me, FileName)
        End Function

        Public Function OpenTempDxfFile(FileName As String) As Drawing Implements IAlphaCamApp.OpenTempDxfFile
            Return DrawingFile.Open(Me, FileName)
        End Function

        Public Function CreateTempDrawing() As Drawing Implements IAlphaCamApp.CreateTempDrawing
            Return New DrawingDoc(Me)
        End Function

        Public Function OpenTool(FileName As String) As MillTool Implements IAlphaCamApp.OpenTool
            Return ToolItem.Load(FileName)
        End Function

        ''' <summary>Reads the tool file and makes it the tool of the next machining calls.</summary>
        Public Function SelectTool(FileName As String) As MillTool Implements IAlphaCamApp.SelectTool
            CurrentTool = ToolItem.Load(FileName)
            Return CurrentTool
        End Function

        Public Function CreateMillData() As MillData Implements IAlphaCamApp.CreateMillData
            Return New MillDataItem(Me)
        End Function

        Public Function CreateMillStyle() As MillStyle Implements IAlphaCamApp.CreateMillStyle
            Return New MillStyleItem()
        End Function

        Public Function CreateLeadData() As LeadData Implements IAlphaCamApp.CreateLeadData
            Return New LeadDataItem()
        End Function

        ''' <summary>
        ''' Runs a macro of the host by name. An unknown name throws, as a missing macro does.
        ''' </summary>
        Public Function Run(Name As String, ParamArray Args As Object()) As Object Implements IAlphaCamApp.Run
            Dim macro = GetType(Macros).GetMethod(If(Name, ""), BindingFlags.Public Or BindingFlags.Static Or BindingFlags.IgnoreCase)
            If macro Is Nothing Then Throw New MissingMethodException(NameOf(Macros), Name)
            Return macro.Invoke(Nothing, New Object() {Me, If(Args, New Object() {})})
        End Function
    End Class
End Namespace

Namespace AlphaCamHost

    ''' <summary>The macros of the host, each reached by App.Run under its method name.</summary>
    Public NotInheritable Class Macros

        Private Shared Function Arg(args As Object(), i As Integer) As Object
            Return If(i < args.Length, args(i), Nothing)
        End Function

        ''' <summary>The answer to a connection probe.</summary>
        Public Shared Function CheckConnection(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            Return "OK"
        End Function

        ''' <summary>Clears the selection of every geometry and tool path of the active drawing.</summary>
        Public Shared Function DeselectAllGeometryAndPaths(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            app.Doc.SetGeosSelected(False)
            app.Doc.SetToolPathsSelected(False)
            Return Nothing
        End Function

        ''' <summary>Closes the active drawing (already saved) and starts a new empty one.</summary>
        Public Shared Function CloseSavedDrawingStartNew(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            app.NewDrawing()
            Return Nothing
        End Function

        ''' <summary>
        ''' (path, distance, outward, unused, name): a new path with the edges of the path moved by
        ''' distance, inwards (outward False) or outwards; an open path moves to its left (False) or
        ''' right. The new path takes the name; the source stays. Nothing when nothing is left.
        ''' </summary>
        Public Shared Function OffsetPathByDistanceAndName(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            Dim src = TryCast(Arg(args, 0), PathItem)
            If src Is Nothing Then Return Nothing
            Dim distance = CDbl(Arg(args, 1))
            Dim outward = CBool(If(Arg(args, 2), False))
            Dim side As Integer
            If src.Closed Then
                Dim inward = If(src.CW, 1, -1)
                side = If(outward, -inward, inward)
            Else
                side = If(outward, 1, -1)
            End If
            Dim p = src.OffsetCopy(distance, side)
            If p Is Nothing Then Return Nothing
            p.Name = CStr(If(Arg(args, 4), ""))
            src.Owner?.AddPath(p)
            Return p
        End Function

        ''' <summary>
        ''' (first, second, merge, takeAway, dropFirst, dropSecond): first joined with the extent of
        ''' second (merge), first less that extent (takeAway), or first cut to it (neither), as a new
        ''' path. dropFirst deletes first when a result is made, dropSecond deletes second. Nothing
        ''' when no single path results.
        ''' </summary>
        Public Shared Function TrimOrMergePathWithAnother(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            Dim first = TryCast(Arg(args, 0), PathItem), second = TryCast(Arg(args, 1), PathItem)
            If first Is Nothing OrElse second Is Nothing Then Return Nothing
            Dim merge = CBool(If(Arg(args, 2), False)), takeAway = CBool(If(Arg(args, 3), False))
            Dim dropFirst = CBool(If(Arg(args, 4), False)), dropSecond = CBool(If(Arg(args, 5), False))
            Dim box = second.Box
            Dim segs As List(Of Seg) = Nothing
            If first.Closed Then
                Dim poly = first.Points()
                poly.RemoveAt(poly.Count - 1)
                Dim pts As List(Of Pt)
                If merge OrElse takeAway Then
                    pts = Geo.CutByBox(poly, box, merge)
                Else
                    pts = Geo.ClipPolygon(poly, box)
                End If
                If pts IsNot Nothing AndAlso pts.Count >= 3 AndAlso Math.Abs(Geo.SignedArea(pts)) > Geo.Eps Then
                    If Not (merge OrElse takeAway) OrElse Not SamePoints(pts, poly) Then segs = Geo.Lines(pts, True)
                End If
            ElseIf Not merge Then
                Dim pieces = Geo.SplitRun(first.Points(), box, Not takeAway)
                Dim best = pieces.OrderByDescending(Function(r) RunLength(r)).FirstOrDefault()
                If best IsNot Nothing AndAlso RunLength(best) > Geo.Eps AndAlso Math.Abs(RunLength(best) - first.Length) > 0.0001 Then segs = Geo.Lines(best, False)
                If best IsNot Nothing AndAlso Math.Abs(RunLength(best) - first.Length) <= 0.0001 Then segs = first.Segs.Select(Function(s) s.Clone()).ToList()
            End If
            Dim result As PathItem = Nothing
            If segs IsNot Nothing AndAlso segs.Count > 0 Then
                result = first.Duplicate()
                result.Segs = segs
                result.Selected = False
                first.Owner?.AddPath(result)
                If dropFirst Then first.Delete()
            End If
            If dropSecond Then second.Delete()
            Return result
        End Function

        Private Shared Function SamePoints(a As List(Of Pt), b As List(Of Pt)) As Boolean
            Return a.Count = b.Count AndAlso Enumerable.Range(0, a.Count).All(Function(i) Geo.Near(a(i), b(i)))
        End Function

        Private Shared Function RunLength(pts As List(Of Pt)) As Double
            Dim l As Double = 0
            For i = 0 To pts.Count - 2
                l += Math.Sqrt((pts(i + 1).X - pts(i).X) ^ 2 + (pts(i + 1).Y - pts(i).Y) ^ 2)
            Next
            Return l
        End Function

        ''' <summary>
        ''' (rectangle, leftEllipse, rightEllipse, gap): the part of the left ellipse inside the
        ''' rectangle, repeated to the right every gap while it stays clear of the right ellipse's
        ''' part, and the right ellipse's part; new open paths, returned as a collection.
        ''' </summary>
        Public Shared Function WaveLines(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            Dim rect = TryCast(Arg(args, 0), PathItem), leftE = TryCast(Arg(args, 1), PathItem), rightE = TryCast(Arg(args, 2), PathItem)
            Dim gap = CDbl(If(Arg(args, 3), 0.0))
            Dim result As New PathList
            If rect Is Nothing OrElse leftE Is Nothing OrElse rightE Is Nothing Then Return result
            Dim box = rect.Box
            Dim leftRun = Geo.SplitRun(ClosedRun(leftE), box, True).OrderByDescending(Function(r) RunLength(r)).FirstOrDefault()
            Dim rightRun = Geo.SplitRun(ClosedRun(rightE), box, True).OrderByDescending(Function(r) RunLength(r)).FirstOrDefault()
            Dim doc = rect.Owner
            Dim rightMin = If(rightRun Is Nothing, box.MaxX, rightRun.Min(Function(p) p.X))
            If leftRun IsNot Nothing AndAlso RunLength(leftRun) > Geo.Eps Then
                Dim leftMax = leftRun.Max(Function(p) p.X)
                Dim shift As Double = 0
                Do
                    Dim s = shift
                    result.Add(doc.NewPath(Geo.Lines(leftRun.Select(Function(p) New Pt(p.X + s, p.Y)).ToList(), False)))
                    shift += gap
                Loop While gap > Geo.Eps AndAlso leftMax + shift < rightMin AndAlso result.Count < 1000
            End If
            If rightRun IsNot Nothing AndAlso RunLength(rightRun) > Geo.Eps Then result.Add(doc.NewPath(Geo.Lines(rightRun, False)))
            Return result
        End Function

        Private Shared Function ClosedRun(p As PathItem) As List(Of Pt)
            Return p.Points()
        End Function

        ''' <summary>
        ''' (paths, attributeName, value, option, tolerance): splits the paths where they cross each
        ''' other and sets the attribute to value on every piece. Pieces replace their path: they take
        ''' its place in the drawing, in order along it.
        ''' </summary>
        Public Shared Function SplitAndTag(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            Dim list = TryCast(Arg(args, 0), PathList)
            Dim attrName = CStr(Arg(args, 1)), attrValue = Arg(args, 2)
            If list Is Nothing Then Return Nothing
            Dim tol = CDbl(If(Arg(args, 4), 0.02))
            Dim sources = list.Items.ToList()
            For Each p In sources
                Dim pts = p.Points()
                Dim cuts As New List(Of Double)
                Dim run As Double = 0
                For i = 0 To pts.Count - 2
                    Dim l = Math.Sqrt((pts(i + 1).X - pts(i).X) ^ 2 + (pts(i + 1).Y - pts(i).Y) ^ 2)
                    For Each o In sources.Where(Function(x) x IsNot p)
                        Dim op = o.Points()
                        For k = 0 To op.Count - 2
                            Dim t As Double
                            If PathItem.SegCross(pts(i), pts(i + 1), op(k), op(k + 1), t) Then cuts.Add(run + t * l)
                        Next
                    Next
                    run += l
                Next
                Dim total = run
                Dim marks = cuts.Where(Function(c) c > tol AndAlso c < total - tol).OrderBy(Function(c) c).ToList()
                If marks.Count = 0 OrElse p.Segs.Count = 0 Then
                    p.Attribute(attrName) = attrValue
                    Continue For
                End If
                Dim bounds As New List(Of Double) From {0.0}
                For Each m In marks
                    If m - bounds.Last() > tol Then bounds.Add(m)
                Next
                bounds.Add(total)
                Dim at = If(p.Owner Is Nothing, -1, p.Owner.Geos.IndexOf(p))
                For i = 0 To bounds.Count - 2
                    Dim piece = p.Duplicate()
                    piece.Segs = Geo.Lines(PathItem.SubRun(pts, bounds(i), bounds(i + 1)), False)
                    piece.Attrs(attrName) = attrValue
                    p.Owner?.AddPath(piece)
                    If at >= 0 Then p.Owner.Geos.Remove(piece) : p.Owner.Geos.Insert(at + 1 + i, piece)
                Next
                p.Delete()
            Next
            Return Nothing
        End Function

        ''' <summary>Joins the selected geometries of the active drawing end to end.</summary>
        Public Shared Function JoinPaths(app As AlphaCAMRouter.AppClass, args As Object()) As Object
            app.Doc.Join()
            Return Nothing
        End Function
    End Class
End Namespace
