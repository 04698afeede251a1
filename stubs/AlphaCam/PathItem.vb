' Stands in for AlphaCAM: a geometry or tool path kept in memory.
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    Public Class PathItem
        Implements R.Path

        Public Segs As New List(Of Seg)
        Public Owner As DrawingDoc
        Public IsTool As Boolean
        Public LayerName As String
        Public Attrs As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Tool As ToolItem
        Public Mill As MillDataItem
        Public Operation As String
        Public OpNumber As Integer
        Public MaterialTop As Double?, MaterialBottom As Double?
        Public Lead As String
        Private _name As String = ""
        Private _color As R.AcamColor = R.AcamColor.acamWHITE

        Public Sub New(owner As DrawingDoc, segs As IEnumerable(Of Seg))
            Me.Owner = owner
            If segs IsNot Nothing Then Me.Segs.AddRange(segs)
            If owner IsNot Nothing AndAlso owner.CurrentLayer IsNot Nothing Then LayerName = owner.CurrentLayer.Name
            Visible = True
        End Sub

        Public ReadOnly Property Box As Box
            Get
                Return Geo.Extent(Segs)
            End Get
        End Property

        Public Function Points() As List(Of Pt)
            Return Geo.Flatten(Segs)
        End Function

        ''' <summary>A copy with the same elements and settings, in no drawing yet.</summary>
        Public Function Duplicate() As PathItem
            Dim p As New PathItem(Owner, Segs.Select(Function(s) s.Clone())) With {
                .IsTool = IsTool, .LayerName = LayerName, .Tool = Tool, .Mill = Mill, .Operation = Operation, .OpNumber = OpNumber,
                .MaterialTop = MaterialTop, .MaterialBottom = MaterialBottom, .Lead = Lead, ._name = _name, ._color = _color,
                .ToolInOut = ToolInOut, .ToolSide = ToolSide, .Sheet = Sheet}
            For Each kv In Attrs
                p.Attrs(kv.Key) = kv.Value
            Next
            Return p
        End Function

        Public ReadOnly Property InDrawing As Boolean
            Get
                Return Owner IsNot Nothing AndAlso (Owner.Geos.Contains(Me) OrElse Owner.Tools.Contains(Me))
            End Get
        End Property

        Public Property Attribute(Name As String) As Object Implements R.IPath.Attribute
            Get
                Dim v As Object = Nothing
                Attrs.TryGetValue(Name, v)
                Return v
            End Get
            Set(value As Object)
                Attrs(Name) = value
            End Set
        End Property

        Public Property Name As String Implements R.IPath.Name
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "")
            End Set
        End Property

        Public Property Color As R.AcamColor Implements R.IPath.Color
            Get
                Return _color
            End Get
            Set(value As R.AcamColor)
                _color = value
            End Set
        End Property

        Private Shared ReadOnly Palette As UInteger() = {&H0UI, &H800000UI, &H8000UI, &H808000UI, &H80UI, &H800080UI, &H4080UI, &HC0C0C0UI,
            &H808080UI, &HFF0000UI, &HFF00UI, &HFFFF00UI, &HFFUI, &HFF00FFUI, &HFFFFUI, &HFFFFFFUI}

        ''' <summary>The colour as 0x00BBGGRR.</summary>
        Public ReadOnly Property ColorRGB As UInteger Implements R.IPath.ColorRGB
            Get
                Dim i = CInt(_color)
                Return If(i >= 0 AndAlso i < Palette.Length, Palette(i), 0UI)
            End Get
        End Property

        Public Property Selected As Boolean Implements R.IPath.Selected
        Public Property Visible As Boolean Implements R.IPath.Visible
        Public Property Sheet As Boolean Implements R.IPath.Sheet
        Public Property ToolInOut As R.AcamToolInOut Implements R.IPath.ToolInOut
        Public Property ToolSide As R.AcamToolSide Implements R.IPath.ToolSide

        Public ReadOnly Property Closed As Boolean Implements R.IPath.Closed
            Get
                Return Geo.IsClosed(Segs)
            End Get
        End Property

        Public ReadOnly Property CW As Boolean Implements R.IPath.CW
            Get
                If Segs.Count = 1 AndAlso Segs(0).IsArc Then Return Segs(0).CW
                Return Geo.SignedArea(Points()) < 0
            End Get
        End Property

        Public ReadOnly Property Length As Double Implements R.IPath.Length
            Get
                Return Segs.Sum(Function(s) s.Length)
            End Get
        End Property

        Public ReadOnly Property MinXL As Double Implements R.IPath.MinXL
            Get
                Return Box.MinX
            End Get
        End Property

        Public ReadOnly Property MinYL As Double Implements R.IPath.MinYL
            Get
                Return Box.MinY
            End Get
        End Property

        Public ReadOnly Property MaxXL As Double Implements R.IPath.MaxXL
            Get
                Return Box.MaxX
            End Get
        End Property

        Public ReadOnly Property MaxYL As Double Implements R.IPath.MaxYL
            Get
                Return Box.MaxY
            End Get
        End Property

        Public ReadOnly Property PathType As R.AcamPathType Implements R.IPath.PathType
            Get
                Return R.AcamPathType.NORMAL
            End Get
        End Property

        Public ReadOnly Property ProcessType As R.AcamProcessType Implements R.IPath.ProcessType
            Get
                If Mill IsNot Nothing Then Return Mill.ProcessType2
                Return R.AcamProcessType.UNASSIGNED
            End Get
        End Property

        Public ReadOnly Property IsToolPath As Boolean Implements R.IPath.IsToolPath
            Get
                Return IsTool
            End Get
        End Property

        Public ReadOnly Property OpNo As Integer Implements R.IPath.OpNo
            Get
                Return OpNumber
            End Get
        End Property

        Public ReadOnly Property FlagForEditableOp As Integer Implements R.IPath.FlagForEditableOp
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property Elements As R.Elements Implements R.IPath.Elements
            Get
                Return New ElementList(Segs)
            End Get
        End Property

        Public Function GetFirstElem() As R.Element Implements R.IPath.GetFirstElem
            Return If(Segs.Count = 0, Nothing, New ElementItem(Segs(0)))
        End Function

        Public Function GetLastElem() As R.Element Implements R.IPath.GetLastElem
            Return If(Segs.Count = 0, Nothing, New ElementItem(Segs(Segs.Count - 1)))
        End Function

        Public Function GetElemCount() As Integer Implements R.IPath.GetElemCount
            Return Segs.Count
        End Function

        Public Function Copy() As R.Path Implements R.IPath.Copy
            Dim p = Duplicate()
            p.Selected = False
            Owner?.AddPath(p)
            Return p
        End Function

        Public Function CopyTemporary() As R.Path Implements R.IPath.CopyTemporary
            Dim p = Duplicate()
            p.Selected = False
            Return p
        End Function

        Public Sub StoreTemporary() Implements R.IPath.StoreTemporary
            If Not InDrawing Then Owner?.AddPath(Me)
        End Sub

        ''' <summary>Takes the path out of its drawing; deleting twice does nothing more.</summary>
        Public Sub Delete() Implements R.IPath.Delete
            If Owner IsNot Nothing Then
                Owner.Geos.Remove(Me)
                Owner.Tools.Remove(Me)
            End If
            Selected = False
        End Sub

        ''' <summary>
        ''' Redraw has an empty body here, so nothing is drawn, whereas AlphaCAM redraws the path in
        ''' its graphics window.
        ''' </summary>
        Public Sub Redraw() Implements R.IPath.Redraw
        End Sub

        Public Sub Reverse() Implements R.IPath.Reverse
            Segs.Reverse()
            For Each s In Segs
                s.Reverse()
            Next
        End Sub

        Public Sub SetLayer(Layer As R.Layer) Implements R.IPath.SetLayer
            LayerName = TryCast(Layer, LayerItem)?.Name
        End Sub

        Public Sub MoveToDrawing(Target As R.Drawing) Implements R.IPath.MoveToDrawing
            Dim doc = TryCast(Target, DrawingDoc)
            If doc Is Nothing Then Throw New ArgumentException(NameOf(Target))
            Delete()
            Owner = doc
            doc.AddPath(Me)
        End Sub

        Public Sub Transform(f As Func(Of Pt, Pt), mirrors As Boolean)
            For Each s In Segs
                s.Transform(f, mirrors)
            Next
        End Sub

        Public Sub MoveL(DX As Double, DY As Double) Implements R.IPath.MoveL
            Transform(Function(p) New Pt(p.X + DX, p.Y + DY), False)
        End Sub

        ''' <summary>Angle in degrees, anticlockwise, about X, Y.</summary>
        Public Sub RotateL(Angle As Double, X As Double, Y As Double) Implements R.IPath.RotateL
            Dim a = Angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a)
            Transform(Function(p) New Pt(X + (p.X - X) * c - (p.Y - Y) * s, Y + (p.X - X) * s + (p.Y - Y) * c), False)
        End Sub

        Public Sub MirrorL(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) Implements R.IPath.MirrorL
            Dim dx = X2 - X1, dy = Y2 - Y1, l2 = dx * dx + dy * dy
            If l2 = 0 Then Return
            Transform(Function(p)
                          Dim t = ((p.X - X1) * dx + (p.Y - Y1) * dy) / l2
                          Dim fx = X1 + t * dx, fy = Y1 + t * dy
                          Return New Pt(2 * fx - p.X, 2 * fy - p.Y)
                      End Function, True)
        End Sub

        Public Sub ScaleL2(ScaleX As Double, ScaleY As Double, X As Double, Y As Double) Implements R.IPath.ScaleL2
            If Math.Abs(Math.Abs(ScaleX) - Math.Abs(ScaleY)) > Geo.Eps AndAlso Segs.Any(Function(s) s.IsArc) Then
                ' arcs do not stay arcs under unequal scales: they are taken as short lines
                Dim closed = Me.Closed
                Dim pts = Points()
                Segs = Geo.Lines(pts, False)
            End If
            Transform(Function(p) New Pt(X + (p.X - X) * ScaleX, Y + (p.Y - Y) * ScaleY), ScaleX * ScaleY < 0)
        End Sub

        Public Sub Fillet(Radius As Double) Implements R.IPath.Fillet
            Segs = Geo.Fillet(Segs, Radius, False)
        End Sub

        Public Sub ReverseFillet(Radius As Double) Implements R.IPath.ReverseFillet
            Segs = Geo.Fillet(Segs, Radius, True)
        End Sub

        ''' <summary>The offset as a new path of the same drawing, or Nothing when nothing is left.</summary>
        Public Function OffsetCopy(distance As Double, side As Integer) As PathItem
            Dim segs = Geo.Offset(Me.Segs, distance, side)
            If segs Is Nothing OrElse segs.Count = 0 Then Return Nothing
            Dim p = Duplicate()
            p.Segs = segs
            p.Selected = False
            Return p
        End Function

        Public Function Offset(Distance As Double, Side As R.AcamToolSide) As R.Paths Implements R.IPath.Offset
            Dim list As New PathList
            Dim p = OffsetCopy(Distance, CInt(Side))
            If p IsNot Nothing Then
                Owner?.AddPath(p)
                list.Add(p)
            End If
            Return list
        End Function

        Public Function OffsetSimple(Distance As Double, Side As R.AcamToolSide) As R.Path Implements R.IPath.OffsetSimple
            Dim p = OffsetCopy(Distance, CInt(Side))
            If p IsNot Nothing Then Owner?.AddPath(p)
            Return p
        End Function

        ''' <summary>
        ''' Corners is ignored in this stub, and the offset is built the same way whatever corner
        ''' style is asked for, whereas AlphaCAM uses it to choose how the corners of the offset are
        ''' formed.
        ''' </summary>
        Public Function OffsetTemporary(Distance As Double, Side As R.AcamToolSide, Corners As R.AcamCorners) As R.Paths Implements R.IPath.OffsetTemporary
            Dim list As New PathList
            Dim p = OffsetCopy(Distance, CInt(Side))
            If p IsNot Nothing Then list.Add(p)
            Return list
        End Function

        ''' <summary>
        ''' Tolerance is ignored in this stub, and the spline is simply built through the flattened
        ''' points, whereas AlphaCAM uses the tolerance to fit the spline to the path.
        ''' </summary>
        Public Function CreateSpline(Tolerance As Double) As R.Spline Implements R.IPath.CreateSpline
            Dim s As New SplineItem(Owner, Points())
            Owner?.Splines.Add(s)
            Return s
        End Function

        ''' <summary>
        ''' Cuts the path where it meets the selected geometries of its drawing, dropping the part
        ''' between the cut nearest the picked end and that end.
        ''' </summary>
        Public Sub TrimWithCuttingGeos(X As Double, Y As Double) Implements R.IPath.TrimWithCuttingGeos
            If Owner Is Nothing Then Return
            Dim pts = Points()
            If pts.Count < 2 Then Return
            Dim hits As New List(Of Double) ' distances along the path
            Dim run As Double = 0
            For i = 0 To pts.Count - 2
                Dim a = pts(i), b = pts(i + 1)
                Dim l = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
                For Each g In Owner.Geos.Where(Function(cg) cg.Selected AndAlso cg IsNot Me)
                    Dim gp = g.Points()
                    For k = 0 To gp.Count - 2
                        Dim t As Double
                        If SegCross(a, b, gp(k), gp(k + 1), t) Then hits.Add(run + t * l)
                    Next
                Next
                run += l
            Next
            If hits.Count = 0 Then Return
            Dim atEnd = (X - pts(pts.Count - 1).X) ^ 2 + (Y - pts(pts.Count - 1).Y) ^ 2 < (X - pts(0).X) ^ 2 + (Y - pts(0).Y) ^ 2
            Dim total = run
            Dim keepFrom, keepTo As Double
            If atEnd Then
                keepFrom = 0 : keepTo = hits.Max()
            Else
                keepFrom = hits.Min() : keepTo = total
            End If
            If keepTo - keepFrom < Geo.Eps Then Return
            Segs = Geo.Lines(SubRun(pts, keepFrom, keepTo), False)
        End Sub

        Public Shared Function SegCross(a As Pt, b As Pt, c As Pt, d As Pt, ByRef t As Double) As Boolean
            Dim rx = b.X - a.X, ry = b.Y - a.Y, sx = d.X - c.X, sy = d.Y - c.Y
            Dim den = rx * sy - ry * sx
            If Math.Abs(den) < 0.000000001 Then Return False
            t = ((c.X - a.X) * sy - (c.Y - a.Y) * sx) / den
            Dim u = ((c.X - a.X) * ry - (c.Y - a.Y) * rx) / den
            Return t >= -Geo.Eps AndAlso t <= 1 + Geo.Eps AndAlso u >= -Geo.Eps AndAlso u <= 1 + Geo.Eps
        End Function

        Public Shared Function SubRun(pts As List(Of Pt), fromD As Double, toD As Double) As List(Of Pt)
            Dim result As New List(Of Pt)
            Dim run As Double = 0
            For i = 0 To pts.Count - 2
                Dim a = pts(i), b = pts(i + 1)
                Dim l = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
                If l > 0 Then
                    Dim s = Math.Max(fromD, run), e = Math.Min(toD, run + l)
                    If e >= s Then
                        Dim p = New Pt(a.X + (b.X - a.X) * (s - run) / l, a.Y + (b.Y - a.Y) * (s - run) / l)
                        Dim q = New Pt(a.X + (b.X - a.X) * (e - run) / l, a.Y + (b.Y - a.Y) * (e - run) / l)
                        If result.Count = 0 OrElse Not Geo.Near(result(result.Count - 1), p, Geo.Eps) Then result.Add(p)
                        result.Add(q)
                    End If
                End If
                run += l
            Next
            Return result
        End Function

        Public Function IsSame(Other As R.Path) As Boolean Implements R.IPath.IsSame
            Return ReferenceEquals(Other, Me)
        End Function

        ''' <summary>True when Other has the same points moved by DX, DY (Angle is then 0).</summary>
        Public Function MatchGeometry(Other As R.Path, ByRef Angle As Double, ByRef DX As Double, ByRef DY As Double) As Boolean Implements R.IPath.MatchGeometry
            ' AlphaCAM can also match a copy that has been rotated and report that angle; this
            ' stub only finds copies shifted by DX, DY, so a rotated copy gives False here.
            Dim o = TryCast(Other, PathItem)
            If o Is Nothing Then Return False
            Dim a = Points(), b = o.Points()
            If a.Count <> b.Count OrElse a.Count = 0 Then Return False
            Dim mx = b(0).X - a(0).X, my = b(0).Y - a(0).Y
            For i = 0 To a.Count - 1
                If Not Geo.Near(New Pt(a(i).X + mx, a(i).Y + my), b(i), 0.001) Then Return False
            Next
            Angle = 0 : DX = mx : DY = my
            Return True
        End Function

        Public Function TestInsidePath(Other As R.Path) As R.AcamResult Implements R.IPath.TestInsidePath
            Dim o = TryCast(Other, PathItem)
            If o Is Nothing OrElse Not o.Closed Then Return R.AcamResult.acamResultFALSE
            Dim poly = o.Points()
            Return If(Points().All(Function(p) Geo.Inside(p, poly)), R.AcamResult.acamResultTRUE, R.AcamResult.acamResultFALSE)
        End Function

        Public Function TestIntersectPath(Other As R.Path, X As Double, Y As Double) As Boolean Implements R.IPath.TestIntersectPath
            Dim o = TryCast(Other, PathItem)
            If o Is Nothing Then Return False
            Dim a = Points(), b = o.Points()
            For i = 0 To a.Count - 2
                For k = 0 To b.Count - 2
                    Dim t As Double
                    If SegCross(a(i), a(i + 1), b(k), b(k + 1), t) Then Return True
                Next
            Next
            Return False
        End Function

        Public Function PointAtDistanceAlongPathL(Distance As Double, ByRef X As Double, ByRef Y As Double, ByRef Element As R.Element) As Boolean Implements R.IPath.PointAtDistanceAlongPathL
            If Distance < -Geo.Eps Then Return False
            Dim run As Double = 0
            For Each s In Segs
                Dim l = s.Length
                If Distance <= run + l + Geo.Eps Then
                    Dim f = If(l = 0, 0, Math.Min(1, Math.Max(0, (Distance - run) / l)))
                    If s.IsArc Then
                        Dim a = Math.Atan2(s.Y1 - s.CY, s.X1 - s.CX) + s.Sweep * f
                        X = s.CX + s.Radius * Math.Cos(a) : Y = s.CY + s.Radius * Math.Sin(a)
                    Else
                        X = s.X1 + (s.X2 - s.X1) * f : Y = s.Y1 + (s.Y2 - s.Y1) * f
                    End If
                    Element = New ElementItem(s)
                    Return True
                End If
                run += l
            Next
            Return False
        End Function

        Public Function GetFeedExtent(ByRef MinX As Double, ByRef MinY As Double, ByRef MaxX As Double, ByRef MaxY As Double) As Boolean Implements R.IPath.GetFeedExtent
            If Segs.Count = 0 Then Return False
            Dim b = Box
            MinX = b.MinX : MinY = b.MinY : MaxX = b.MaxX : MaxY = b.MaxY
            Return True
        End Function

        Public Function GetRectangleProperties() As R.RectangleProperties Implements R.IPath.GetRectangleProperties
            Return New RectProps(Box)
        End Function

        Public Function GetMillData() As R.MillData Implements R.IPath.GetMillData
            Return Mill
        End Function

        Public Function GetTool() As R.MillTool Implements R.IPath.GetTool
            Return Tool
        End Function

        Public Sub SetMaterial(Top As Double, Bottom As Double) Implements R.IPath.SetMaterial
            MaterialTop = Top
            MaterialBottom = Bottom
        End Sub

        Public Sub SetLeadInOutAuto(InType As R.AcamLeadType, OutType As R.AcamLeadType, InLength As Single, OutLength As Single, InAngle As Single, InFlag As Boolean, OutFlag As Boolean, OutAngle As Single) Implements R.IPath.SetLeadInOutAuto
            Lead = String.Join(" ", "auto", InType, OutType, InLength, OutLength, InAngle, InFlag, OutFlag, OutAngle)
        End Sub

        Public Sub SetLeadInOutManual(InType As R.AcamLeadType, OutType As R.AcamLeadType, InFlag As Boolean, OutFlag As Boolean, StartX As Single, StartY As Single, EndX As Single, EndY As Single, Length As Single, Scale As Single) Implements R.IPath.SetLeadInOutManual
            Lead = String.Join(" ", "manual", InType, OutType, InFlag, OutFlag, StartX, StartY, EndX, EndY, Length, Scale)
        End Sub
    End Class

    Public Class ElementItem
        Implements R.Element
        Private ReadOnly _s As Seg
        Public Sub New(s As Seg)
            _s = s
        End Sub
        Public ReadOnly Property StartXL As Double Implements R.Element.StartXL
            Get
                Return _s.X1
            End Get
        End Property
        Public ReadOnly Property StartYL As Double Implements R.Element.StartYL
            Get
                Return _s.Y1
            End Get
        End Property
        Public ReadOnly Property EndXL As Double Implements R.Element.EndXL
            Get
                Return _s.X2
            End Get
        End Property
        Public ReadOnly Property EndYL As Double Implements R.Element.EndYL
            Get
                Return _s.Y2
            End Get
        End Property
    End Class

    Public Class ElementList
        Implements R.Elements
        Private ReadOnly _segs As List(Of Seg)
        Public Sub New(segs As List(Of Seg))
            _segs = segs
        End Sub
        Public ReadOnly Property Count As Integer Implements R.Elements.Count
            Get
                Return _segs.Count
            End Get
        End Property
        Public Function Item(Index As Integer) As R.Element Implements R.Elements.Item
            Return New ElementItem(_segs(Index - 1))
        End Function
    End Class

    Public Class RectProps
        Implements R.RectangleProperties
        Private ReadOnly _b As Box
        Public Sub New(b As Box)
            _b = b
        End Sub
        Public ReadOnly Property Left As Double Implements R.RectangleProperties.Left
            Get
                Return _b.MinX
            End Get
        End Property
        Public ReadOnly Property Right As Double Implements R.RectangleProperties.Right
            Get
                Return _b.MaxX
            End Get
        End Property
        Public ReadOnly Property Top As Double Implements R.RectangleProperties.Top
            Get
                Return _b.MaxY
            End Get
        End Property
        Public ReadOnly Property Bottom As Double Implements R.RectangleProperties.Bottom
            Get
                Return _b.MinY
            End Get
        End Property
        Public ReadOnly Property Width As Double Implements R.RectangleProperties.Width
            Get
                Return _b.MaxX - _b.MinX
            End Get
        End Property
        Public ReadOnly Property Height As Double Implements R.RectangleProperties.Height
            Get
                Return _b.MaxY - _b.MinY
            End Get
        End Property
    End Class
End Namespace
