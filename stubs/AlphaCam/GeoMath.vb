' Stands in for AlphaCAM: plain plane geometry behind the paths of the stand-in host.
Namespace AlphaCamHost

    ''' <summary>
    ''' One element of a path: a line, or an arc about a centre, from start to end.
    ''' </summary>
    Public Class Seg
        Public X1 As Double, Y1 As Double, Z1 As Double
        Public X2 As Double, Y2 As Double, Z2 As Double
        Public IsArc As Boolean
        Public CX As Double, CY As Double
        Public CW As Boolean

        Public Shared Function Line(x1 As Double, y1 As Double, x2 As Double, y2 As Double, Optional z1 As Double = 0, Optional z2 As Double = 0) As Seg
            Return New Seg With {.X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .Z1 = z1, .Z2 = z2}
        End Function

        Public Shared Function Arc(x1 As Double, y1 As Double, x2 As Double, y2 As Double, cx As Double, cy As Double, cw As Boolean) As Seg
            Return New Seg With {.X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .IsArc = True, .CX = cx, .CY = cy, .CW = cw}
        End Function

        Public Function Clone() As Seg
            Return DirectCast(MemberwiseClone(), Seg)
        End Function

        Public ReadOnly Property Radius As Double
            Get
                Return Math.Sqrt((X1 - CX) ^ 2 + (Y1 - CY) ^ 2)
            End Get
        End Property

        ''' <summary>Signed sweep in radians, negative when clockwise; a closed arc sweeps a full turn.</summary>
        Public ReadOnly Property Sweep As Double
            Get
                Dim a1 = Math.Atan2(Y1 - CY, X1 - CX), a2 = Math.Atan2(Y2 - CY, X2 - CX)
                Dim s = a2 - a1
                If CW Then
                    While s >= 0 : s -= 2 * Math.PI : End While
                Else
                    While s <= 0 : s += 2 * Math.PI : End While
                End If
                Return s
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                If IsArc Then Return Math.Abs(Sweep) * Radius
                Return Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
            End Get
        End Property

        Public Sub Reverse()
            Dim tx = X1, ty = Y1, tz = Z1
            X1 = X2 : Y1 = Y2 : Z1 = Z2
            X2 = tx : Y2 = ty : Z2 = tz
            CW = Not CW
        End Sub

        ''' <summary>Points along the element, start excluded, end included.</summary>
        Public Function Points() As List(Of Pt)
            Dim list As New List(Of Pt)
            If Not IsArc Then
                list.Add(New Pt(X2, Y2))
                Return list
            End If
            Dim r = Radius, a1 = Math.Atan2(Y1 - CY, X1 - CX), s = Sweep
            Dim n = Math.Max(2, CInt(Math.Ceiling(Math.Abs(s) / (Math.PI / 36))))
            For i = 1 To n - 1
                Dim a = a1 + s * i / n
                list.Add(New Pt(CX + r * Math.Cos(a), CY + r * Math.Sin(a)))
            Next
            list.Add(New Pt(X2, Y2))
            Return list
        End Function

        Public Sub Transform(f As Func(Of Pt, Pt), mirrors As Boolean)
            Dim p = f(New Pt(X1, Y1)) : X1 = p.X : Y1 = p.Y
            p = f(New Pt(X2, Y2)) : X2 = p.X : Y2 = p.Y
            If IsArc Then
                p = f(New Pt(CX, CY)) : CX = p.X : CY = p.Y
                If mirrors Then CW = Not CW
            End If
        End Sub
    End Class

    Public Structure Pt
        Public X As Double, Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Structure Box
        Public MinX As Double, MinY As Double, MaxX As Double, MaxY As Double
        Public Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
            MinX = Math.Min(x1, x2) : MaxX = Math.Max(x1, x2) : MinY = Math.Min(y1, y2) : MaxY = Math.Max(y1, y2)
        End Sub
        Public Function Contains(p As Pt) As Boolean
            Return p.X >= MinX - Geo.Eps AndAlso p.X <= MaxX + Geo.Eps AndAlso p.Y >= MinY - Geo.Eps AndAlso p.Y <= MaxY + Geo.Eps
        End Function
        Public Function Overlaps(b As Box) As Boolean
            Return b.MinX < MaxX AndAlso b.MaxX > MinX AndAlso b.MinY < MaxY AndAlso b.MaxY > MinY
        End Function
    End Structure

    ''' <summary>
    ''' Plain computations on element lists: extents, length, winding, offset, corner rounding and
    ''' cutting by a rectangle.
    ''' </summary>
    Public Module Geo
        Public Const Eps As Double = 0.000001

        Public Function Near(a As Pt, b As Pt, Optional tol As Double = 0.0001) As Boolean
            Return Math.Abs(a.X - b.X) <= tol AndAlso Math.Abs(a.Y - b.Y) <= tol
        End Function

        Public Function Flatten(segs As List(Of Seg)) As List(Of Pt)
            Dim pts As New List(Of Pt)
            If segs.Count = 0 Then Return pts
            pts.Add(New Pt(segs(0).X1, segs(0).Y1))
            For Each s In segs
                pts.AddRange(s.Points())
            Next
            Return pts
        End Function

        Public Function IsClosed(segs As List(Of Seg)) As Boolean
            If segs.Count = 0 Then Return False
            Dim a = segs(0), b = segs(segs.Count - 1)
            If segs.Count = 1 AndAlso Not a.IsArc Then Return False
            Return Near(New Pt(a.X1, a.Y1), New Pt(b.X2, b.Y2), 0.001)
        End Function

        Public Function Extent(segs As List(Of Seg)) As Box
            Dim pts = Flatten(segs)
            If pts.Count = 0 Then Return New Box(0, 0, 0, 0)
            Return ExtentOf(pts)
        End Function

        Public Function ExtentOf(pts As IEnumerable(Of Pt)) As Box
            Dim b As New Box With {.MinX = Double.MaxValue, .MinY = Double.MaxValue, .MaxX = Double.MinValue, .MaxY = Double.MinValue}
            For Each p In pts
                b.MinX = Math.Min(b.MinX, p.X) : b.MaxX = Math.Max(b.MaxX, p.X)
                b.MinY = Math.Min(b.MinY, p.Y) : b.MaxY = Math.Max(b.MaxY, p.Y)
            Next
            Return b
        End Function

        ''' <summary>Shoelace area; positive when the points run anticlockwise.</summary>
        Public Function SignedArea(pts As List(Of Pt)) As Double
            Dim a As Double = 0
            For i = 0 To pts.Count - 1
                Dim p = pts(i), q = pts((i + 1) Mod pts.Count)
                a += p.X * q.Y - q.X * p.Y
            Next
            Return a / 2
        End Function

        Public Function Inside(p As Pt, poly As List(Of Pt)) As Boolean
            Dim c As Boolean = False
            Dim j = poly.Count - 1
            For i = 0 To poly.Count - 1
                If ((poly(i).Y > p.Y) <> (poly(j).Y > p.Y)) AndAlso
                   (p.X < (poly(j).X - poly(i).X) * (p.Y - poly(i).Y) / (poly(j).Y - poly(i).Y) + poly(i).X) Then c = Not c
                j = i
            Next
            Return c
        End Function

        Public Function Lines(pts As List(Of Pt), closed As Boolean) As List(Of Seg)
            Dim list As New List(Of Seg)
            For i = 0 To pts.Count - 2
                If Not Near(pts(i), pts(i + 1), Eps) Then list.Add(Seg.Line(pts(i).X, pts(i).Y, pts(i + 1).X, pts(i + 1).Y))
            Next
            If closed AndAlso pts.Count > 2 AndAlso Not Near(pts(0), pts(pts.Count - 1), Eps) Then
                list.Add(Seg.Line(pts(pts.Count - 1).X, pts(pts.Count - 1).Y, pts(0).X, pts(0).Y))
            End If
            Return list
        End Function

        ''' <summary>
        ''' Moves every edge sideways by distance (side -1 left of the direction of travel, 1 right)
        ''' and joins neighbouring edges where they meet. Arcs are taken as their chords.
        ''' </summary>
        Public Function Offset(segs As List(Of Seg), distance As Double, side As Integer) As List(Of Seg)
            Dim closed = IsClosed(segs)
            If segs.Count = 1 AndAlso segs(0).IsArc AndAlso closed Then
                Dim c = segs(0)
                ' A circle: right of an anticlockwise run is outside.
                Dim grow = If(c.CW, -side, side) * distance
                Dim r = c.Radius + grow
                If r <= Eps Then Return Nothing
                Return New List(Of Seg) From {Seg.Arc(c.CX + r, c.CY, c.CX + r, c.CY, c.CX, c.CY, c.CW)}
            End If
            Dim pts = Flatten(segs)
            If closed AndAlso pts.Count > 1 Then pts.RemoveAt(pts.Count - 1)
            ' drop repeated points
            Dim clean As New List(Of Pt)
            For Each p In pts
                If clean.Count = 0 OrElse Not Near(clean(clean.Count - 1), p, Eps) Then clean.Add(p)
            Next
            If closed AndAlso clean.Count > 1 AndAlso Near(clean(0), clean(clean.Count - 1), Eps) Then clean.RemoveAt(clean.Count - 1)
            If clean.Count < 2 Then Return Nothing
            Dim n = clean.Count
            Dim edgeCount = If(closed, n, n - 1)
            Dim shifted As New List(Of Pt())
            For i = 0 To edgeCount - 1
                Dim a = clean(i), b = clean((i + 1) Mod n)
                Dim dx = b.X - a.X, dy = b.Y - a.Y, l = Math.Sqrt(dx * dx + dy * dy)
                ' left normal is (-dy, dx); side 1 (right) takes the opposite
                Dim nx = -dy / l * distance * -side, ny = dx / l * distance * -side
                shifted.Add({New Pt(a.X + nx, a.Y + ny), New Pt(b.X + nx, b.Y + ny)})
            Next
            Dim result As New List(Of Pt)
            If closed Then
                For i = 0 To edgeCount - 1
                    result.Add(Meet(shifted((i - 1 + edgeCount) Mod edgeCount), shifted(i)))
                Next
            Else
                result.Add(shifted(0)(0))
                For i = 1 To edgeCount - 1
                    result.Add(Meet(shifted(i - 1), shifted(i)))
                Next
                result.Add(shifted(edgeCount - 1)(1))
            End If
            If closed Then
                ' An inward offset larger than the shape turns it inside out: nothing is left. Nor is
                ' anything left of a shape too large for its area to be a number.
                Dim before = SignedArea(clean), after = SignedArea(result)
                If Double.IsNaN(before) OrElse Double.IsNaN(after) OrElse Math.Sign(after) <> Math.Sign(before) Then Return Nothing
            End If
            Return Lines(result, closed)
        End Function

        Private Function Meet(e1 As Pt(), e2 As Pt()) As Pt
            Dim p As Pt
            If LineLine(e1(0), e1(1), e2(0), e2(1), p) Then Return p
            Return e2(0)
        End Function

        Public Function LineLine(a As Pt, b As Pt, c As Pt, d As Pt, ByRef p As Pt) As Boolean
            Dim d1x = b.X - a.X, d1y = b.Y - a.Y, d2x = d.X - c.X, d2y = d.Y - c.Y
            Dim den = d1x * d2y - d1y * d2x
            If Math.Abs(den) < 0.000000001 Then Return False
            Dim t = ((c.X - a.X) * d2y - (c.Y - a.Y) * d2x) / den
            p = New Pt(a.X + t * d1x, a.Y + t * d1y)
            Return True
        End Function

        ''' <summary>
        ''' Rounds each corner between two lines with radius r; reverse puts the arc about the
        ''' corner point instead, cutting into the shape.
        ''' </summary>
        Public Function Fillet(segs As List(Of Seg), r As Double, reverse As Boolean) As List(Of Seg)
            If r <= 0 OrElse segs.Count < 2 Then Return segs
            Dim closed = IsClosed(segs)
            Dim n = segs.Count
            Dim work = segs.Select(Function(s) s.Clone()).ToList()
            Dim corners As New Dictionary(Of Integer, Seg) ' arc placed after element i
            Dim last = If(closed, n - 1, n - 2)
            For i = 0 To last
                Dim s1 = work(i), s2 = work((i + 1) Mod n)
                If s1.IsArc OrElse s2.IsArc Then Continue For
                Dim l1 = s1.Length, l2 = s2.Length
                Dim u1x = (s1.X2 - s1.X1) / l1, u1y = (s1.Y2 - s1.Y1) / l1
                Dim u2x = (s2.X2 - s2.X1) / l2, u2y = (s2.Y2 - s2.Y1) / l2
                Dim cross = u1x * u2y - u1y * u2x, dot = u1x * u2x + u1y * u2y
                If Math.Abs(cross) < 0.000001 Then Continue For
                Dim theta = Math.Acos(Math.Max(-1, Math.Min(1, dot))) ' turn angle
                Dim cut = If(reverse, r, r * Math.Tan(theta / 2))
                If cut >= l1 - Eps OrElse cut >= l2 - Eps Then Continue For
                Dim px = s1.X2, py = s1.Y2
                Dim ax = px - u1x * cut, ay = py - u1y * cut
                Dim bx = px + u2x * cut, by = py + u2y * cut
                Dim arc As Seg
                If reverse Then
                    arc = Seg.Arc(ax, ay, bx, by, px, py, cross > 0)
                Else
                    ' centre lies on the inner side of the turn
                    Dim sgn = Math.Sign(cross)
                    Dim cx = ax - u1y * r * sgn, cy = ay + u1x * r * sgn
                    arc = Seg.Arc(ax, ay, bx, by, cx, cy, cross < 0)
                End If
                s1.X2 = ax : s1.Y2 = ay
                s2.X1 = bx : s2.Y1 = by
                corners(i) = arc
            Next
            Dim result As New List(Of Seg)
            For i = 0 To n - 1
                result.Add(work(i))
                If corners.ContainsKey(i) Then result.Add(corners(i))
            Next
            Return result
        End Function

        ''' <summary>Sutherland-Hodgman: the part of a closed outline inside the box.</summary>
        Public Function ClipPolygon(poly As List(Of Pt), b As Box) As List(Of Pt)
            Dim output = poly
            For edge = 0 To 3
                Dim input = output
                output = New List(Of Pt)
                If input.Count = 0 Then Exit For
                Dim prev = input(input.Count - 1)
                For Each cur In input
                    Dim curIn = InsideEdge(cur, b, edge), prevIn = InsideEdge(prev, b, edge)
                    If curIn Then
                        If Not prevIn Then output.Add(EdgeCross(prev, cur, b, edge))
                        output.Add(cur)
                    ElseIf prevIn Then
                        output.Add(EdgeCross(prev, cur, b, edge))
                    End If
                    prev = cur
                Next
            Next
            Return output
        End Function

        Private Function InsideEdge(p As Pt, b As Box, edge As Integer) As Boolean
            Select Case edge
                Case 0 : Return p.X >= b.MinX
                Case 1 : Return p.X <= b.MaxX
                Case 2 : Return p.Y >= b.MinY
                Case Else : Return p.Y <= b.MaxY
            End Select
        End Function

        Private Function EdgeCross(a As Pt, c As Pt, b As Box, edge As Integer) As Pt
            Dim t As Double
            Select Case edge
                Case 0 : t = (b.MinX - a.X) / (c.X - a.X)
                Case 1 : t = (b.MaxX - a.X) / (c.X - a.X)
                Case 2 : t = (b.MinY - a.Y) / (c.Y - a.Y)
                Case Else : t = (b.MaxY - a.Y) / (c.Y - a.Y)
            End Select
            Return New Pt(a.X + t * (c.X - a.X), a.Y + t * (c.Y - a.Y))
        End Function

        ''' <summary>Parameters (0..1) where segment a-c crosses the box outline, sorted.</summary>
        Private Function BoxCrossings(a As Pt, c As Pt, b As Box) As List(Of Double)
            Dim ts As New List(Of Double)
            Dim dx = c.X - a.X, dy = c.Y - a.Y
            If Math.Abs(dx) > Eps Then
                For Each x In {b.MinX, b.MaxX}
                    Dim t = (x - a.X) / dx
                    Dim y = a.Y + t * dy
                    If t > Eps AndAlso t < 1 - Eps AndAlso y >= b.MinY - Eps AndAlso y <= b.MaxY + Eps Then ts.Add(t)
                Next
            End If
            If Math.Abs(dy) > Eps Then
                For Each y In {b.MinY, b.MaxY}
                    Dim t = (y - a.Y) / dy
                    Dim x = a.X + t * dx
                    If t > Eps AndAlso t < 1 - Eps AndAlso x >= b.MinX - Eps AndAlso x <= b.MaxX + Eps Then ts.Add(t)
                Next
            End If
            ts.Sort()
            Return ts
        End Function

        ''' <summary>
        ''' Splits an open point run into the pieces inside (keepInside) or outside the box.
        ''' </summary>
        Public Function SplitRun(pts As List(Of Pt), b As Box, keepInside As Boolean) As List(Of List(Of Pt))
            Dim pieces As New List(Of List(Of Pt))
            Dim cur As List(Of Pt) = Nothing
            For i = 0 To pts.Count - 2
                Dim a = pts(i), c = pts(i + 1)
                Dim cuts As New List(Of Double) From {0.0}
                cuts.AddRange(BoxCrossings(a, c, b))
                cuts.Add(1.0)
                For k = 0 To cuts.Count - 2
                    Dim p = Lerp(a, c, cuts(k)), q = Lerp(a, c, cuts(k + 1))
                    Dim mid = Lerp(a, c, (cuts(k) + cuts(k + 1)) / 2)
                    If StrictInside(mid, b) = keepInside Then
                        If cur Is Nothing Then cur = New List(Of Pt) From {p} : pieces.Add(cur)
                        cur.Add(q)
                    Else
                        cur = Nothing
                    End If
                Next
            Next
            Return pieces
        End Function

        Private Function StrictInside(p As Pt, b As Box) As Boolean
            Return p.X > b.MinX AndAlso p.X < b.MaxX AndAlso p.Y > b.MinY AndAlso p.Y < b.MaxY
        End Function

        Private Function Lerp(a As Pt, c As Pt, t As Double) As Pt
            Return New Pt(a.X + (c.X - a.X) * t, a.Y + (c.Y - a.Y) * t)
        End Function

        ''' <summary>
        ''' A closed outline with the box taken away (union False) or added (union True). The outline's
        ''' run inside the box is replaced by the way round the box that lies inside the outline
        ''' (take away) or outside it (add). Nothing when the result is not one outline.
        ''' </summary>
        Public Function CutByBox(poly As List(Of Pt), b As Box, union As Boolean) As List(Of Pt)
            ' walk the outline, splitting at the box crossings
            Dim walk As New List(Of Pt)
            Dim onBox As New List(Of Boolean)
            For i = 0 To poly.Count - 1
                Dim a = poly(i), c = poly((i + 1) Mod poly.Count)
                walk.Add(a) : onBox.Add(False)
                For Each t In BoxCrossings(a, c, b)
                    walk.Add(Lerp(a, c, t)) : onBox.Add(True)
                Next
            Next
            Dim crossings = onBox.Where(Function(x) x).Count()
            Dim boxPts = BoxCorners(b)
            If crossings < 2 Then
                Dim boxInPoly = boxPts.All(Function(p) Inside(p, poly))
                Dim polyInBox = poly.All(Function(p) b.Contains(p))
                If union Then
                    If polyInBox Then Return boxPts
                    If boxInPoly OrElse Not ExtentOf(poly).Overlaps(b) Then Return If(boxInPoly, New List(Of Pt)(poly), Nothing)
                    Return Nothing
                Else
                    If Not ExtentOf(poly).Overlaps(b) Then Return New List(Of Pt)(poly)
                    Return Nothing
                End If
            End If
            Dim count = walk.Count
            Dim edgeIn As New List(Of Boolean)
            For k = 0 To count - 1
                edgeIn.Add(StrictInside(Lerp(walk(k), walk((k + 1) Mod count), 0.5), b))
            Next
            Dim start = edgeIn.IndexOf(False)
            If start < 0 Then Return If(union, boxPts, Nothing)
            Dim result As New List(Of Pt)
            Dim wi = start, visited = 0
            While visited < count
                result.Add(walk(wi))
                If Not edgeIn(wi) Then
                    wi = (wi + 1) Mod count : visited += 1
                Else
                    Dim j = wi
                    While edgeIn(j) AndAlso visited < count
                        j = (j + 1) Mod count : visited += 1
                    End While
                    result.AddRange(RouteOnBox(walk(wi), walk(j), b, poly, Not union))
                    wi = j
                End If
            End While
            Return result
        End Function

        Private Function BoxCorners(b As Box) As List(Of Pt)
            Return New List(Of Pt) From {New Pt(b.MinX, b.MinY), New Pt(b.MaxX, b.MinY), New Pt(b.MaxX, b.MaxY), New Pt(b.MinX, b.MaxY)}
        End Function

        ''' <summary>Corners of the box passed going round from p to q, in the direction whose run lies inside (or outside) poly.</summary>
        Private Function RouteOnBox(p As Pt, q As Pt, b As Box, poly As List(Of Pt), wantInside As Boolean) As List(Of Pt)
            Dim corners = BoxCorners(b)
            Dim tp = Perimeter(p, b), tq = Perimeter(q, b)
            Dim per = 2 * ((b.MaxX - b.MinX) + (b.MaxY - b.MinY))
            Dim ccw As New List(Of Pt), cw As New List(Of Pt)
            Dim cornerT = corners.Select(Function(c) Perimeter(c, b)).ToList()
            Dim dCcw = (tq - tp + per) Mod per
            For Each idx In Enumerable.Range(0, 4).OrderBy(Function(i) (cornerT(i) - tp + per) Mod per)
                If (cornerT(idx) - tp + per) Mod per < dCcw Then ccw.Add(corners(idx))
            Next
            Dim dCw = (tp - tq + per) Mod per
            For Each idx In Enumerable.Range(0, 4).OrderBy(Function(i) (tp - cornerT(i) + per) Mod per)
                If (tp - cornerT(idx) + per) Mod per < dCw Then cw.Add(corners(idx))
            Next
            Dim probeCcw = PointAlong(b, tp + dCcw / 2, per), probeCw = PointAlong(b, tp - dCw / 2, per)
            Dim ccwOk = Inside(probeCcw, poly) = wantInside
            Dim cwOk = Inside(probeCw, poly) = wantInside
            If ccwOk AndAlso Not cwOk Then Return ccw
            If cwOk AndAlso Not ccwOk Then Return cw
            Return If(ccw.Count <= cw.Count, ccw, cw)
        End Function

        Private Function Perimeter(p As Pt, b As Box) As Double
            Dim w = b.MaxX - b.MinX, h = b.MaxY - b.MinY
            If Math.Abs(p.Y - b.MinY) < 0.0001 Then Return p.X - b.MinX
            If Math.Abs(p.X - b.MaxX) < 0.0001 Then Return w + (p.Y - b.MinY)
            If Math.Abs(p.Y - b.MaxY) < 0.0001 Then Return w + h + (b.MaxX - p.X)
            Return 2 * w + h + (b.MaxY - p.Y)
        End Function

        Private Function PointAlong(b As Box, t As Double, per As Double) As Pt
            t = ((t Mod per) + per) Mod per
            Dim w = b.MaxX - b.MinX, h = b.MaxY - b.MinY
            If t <= w Then Return New Pt(b.MinX + t, b.MinY)
            If t <= w + h Then Return New Pt(b.MaxX, b.MinY + t - w)
            If t <= 2 * w + h Then Return New Pt(b.MaxX - (t - w - h), b.MaxY)
            Return New Pt(b.MinX, b.MaxY - (t - 2 * w - h))
        End Function
    End Module
End Namespace
