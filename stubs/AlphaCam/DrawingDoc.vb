' Stands in for AlphaCAM: a drawing kept in memory, with its geometries, tool paths and layers.
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    ''' <summary>
    ''' Holds a drawing in memory as plain lists. AddPath sets each path's Owner and files it under
    ''' Tools or Geos by its IsTool flag, and the R.IDrawing collection members return a new
    ''' PathList, LayerList or OperationList over those lists on every call. Create2DLine,
    ''' CreateCircle, CreateEllipse, CreateRectangle and HatchPath build their elements with Seg and
    ''' Geo and pass them through NewPath, so each result is already stored when returned.
    ''' CreateLayer reuses a layer whose name matches regardless of case. Clear empties the lists
    ''' and leaves the single MDF material.
    ''' </summary>
    Public Class DrawingDoc
        Implements R.Drawing

        Public ReadOnly Host As R.AppClass
        Public ReadOnly Geos As New List(Of PathItem)
        Public ReadOnly Tools As New List(Of PathItem)
        Public ReadOnly LayerItems As New List(Of LayerItem)
        Public ReadOnly Splines As New List(Of SplineItem)
        Public ReadOnly MaterialItems As New List(Of MaterialItem) From {New MaterialItem With {.Name = "MDF"}}
        Public CurrentLayer As LayerItem
        Public FileName As String
        Public Nest As NestDataItem
        Private ReadOnly _stl As New AlphaCAMSTL.StlHost()

        Public Sub New(host As R.AppClass)
            Me.Host = host
        End Sub

        ''' <summary>Empties the drawing, as a new drawing starts: the host keeps one active drawing.</summary>
        Public Sub Clear()
            Geos.Clear()
            Tools.Clear()
            LayerItems.Clear()
            Splines.Clear()
            MaterialItems.Clear()
            MaterialItems.Add(New MaterialItem With {.Name = "MDF"})
            CurrentLayer = Nothing
            FileName = Nothing
            Nest = Nothing
            ScreenUpdating = True
        End Sub

        ''' <summary>Puts a path into the drawing: tool paths and geometries are kept apart.</summary>
        Public Sub AddPath(p As PathItem)
            p.Owner = Me
            If p.IsTool Then
                If Not Tools.Contains(p) Then Tools.Add(p)
            ElseIf Not Geos.Contains(p) Then
                Geos.Add(p)
            End If
        End Sub

        Public Function NewPath(segs As IEnumerable(Of Seg)) As PathItem
            Dim p As New PathItem(Me, segs)
            AddPath(p)
            Return p
        End Function

        Public ReadOnly Property Geometries As R.Paths Implements R.IDrawing.Geometries
            Get
                Return New PathList(Geos)
            End Get
        End Property

        Public ReadOnly Property ToolPaths As R.Paths Implements R.IDrawing.ToolPaths
            Get
                Return New PathList(Tools)
            End Get
        End Property

        Public ReadOnly Property Layers As R.Layers Implements R.IDrawing.Layers
            Get
                Return New LayerList(Me)
            End Get
        End Property

        Public ReadOnly Property Materials As IEnumerable Implements R.IDrawing.Materials
            Get
                Return MaterialItems
            End Get
        End Property

        Public ReadOnly Property Operations As R.Operations Implements R.IDrawing.Operations
            Get
                Return New OperationList(Tools.Select(Function(t) t.OpNumber).Distinct().Select(Function(n) CObj(New OperationItem(Me, n))))
            End Get
        End Property

        ''' <summary>
        ''' SolidParts, Surfaces and Workpieces each return a new empty collection whatever the
        ''' drawing holds, whereas in AlphaCAM they list what the drawing contains.
        ''' </summary>
        Public ReadOnly Property SolidParts As R.SolidParts Implements R.IDrawing.SolidParts
            Get
                Return New OperationList(New Object() {})
            End Get
        End Property

        Public ReadOnly Property Surfaces As R.Surfaces Implements R.IDrawing.Surfaces
            Get
                Return New OperationList(New Object() {})
            End Get
        End Property

        ''' <summary>The host keeps no workpiece.</summary>
        Public ReadOnly Property Workpiece As R.Workpiece Implements R.IDrawing.Workpiece
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Workpieces As R.Workpieces Implements R.IDrawing.Workpieces
            Get
                Return New OperationList(New Object() {})
            End Get
        End Property

        Public ReadOnly Property STLInterface As Object Implements R.IDrawing.STLInterface
            Get
                Return _stl
            End Get
        End Property

        Public Property ScreenUpdating As Boolean = True Implements R.IDrawing.ScreenUpdating
        Public Property ShowSelection As Boolean = True Implements R.IDrawing.ShowSelection
        Public Property SuppressUpdateRapids As Boolean Implements R.IDrawing.SuppressUpdateRapids

        Public Function Create2DGeometry(X As Double, Y As Double) As R.Geo2D Implements R.IDrawing.Create2DGeometry
            Return New Geo2DBuilder(Me, X, Y)
        End Function

        Public Function Create2DLine(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As R.Path Implements R.IDrawing.Create2DLine
            Return NewPath({Seg.Line(X1, Y1, X2, Y2)})
        End Function

        Public Function Create3DPolyline(X As Double, Y As Double, Z As Double) As R.PolyLine Implements R.IDrawing.Create3DPolyline
            Return New PolyBuilder(Me, X, Y, Z)
        End Function

        ''' <summary>A full anticlockwise circle starting at its rightmost point.</summary>
        Public Function CreateCircle(Diameter As Double, CenterX As Double, CenterY As Double) As R.Path Implements R.IDrawing.CreateCircle
            Dim r = Diameter / 2
            Return NewPath({Seg.Arc(CenterX + r, CenterY, CenterX + r, CenterY, CenterX, CenterY, False)})
        End Function

        ''' <summary>
        ''' An ellipse of lines: Segments lines per quarter, Quadrants quarters anticlockwise from the
        ''' right end (4 closes it).
        ''' </summary>
        Public Function CreateEllipse(Width As Double, Height As Double, Quadrants As Short, Segments As Short, CenterX As Double, CenterY As Double) As R.Path Implements R.IDrawing.CreateEllipse
            Dim q = Math.Max(1, Math.Min(4, CInt(Quadrants))), n = Math.Max(1, CInt(Segments)) * q
            Dim pts As New List(Of Pt)
            For i = 0 To n
                Dim a = (Math.PI / 2) * q * i / n
                pts.Add(New Pt(CenterX + Width / 2 * Math.Cos(a), CenterY + Height / 2 * Math.Sin(a)))
            Next
            If q = 4 Then pts(pts.Count - 1) = pts(0)
            Dim segs As New List(Of Seg)
            For i = 0 To pts.Count - 2
                segs.Add(Seg.Line(pts(i).X, pts(i).Y, pts(i + 1).X, pts(i + 1).Y))
            Next
            Return NewPath(segs)
        End Function

        ''' <summary>An anticlockwise rectangle starting at its lower left corner.</summary>
        Public Function CreateRectangle(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As R.Path Implements R.IDrawing.CreateRectangle
            Dim b As New Box(X1, Y1, X2, Y2)
            Return NewPath(Geo.Lines(New List(Of Pt) From {New Pt(b.MinX, b.MinY), New Pt(b.MaxX, b.MinY), New Pt(b.MaxX, b.MaxY), New Pt(b.MinX, b.MaxY)}, True))
        End Function

        Public Function CreatePathCollection() As R.Paths Implements R.IDrawing.CreatePathCollection
            Return New PathList()
        End Function

        ''' <summary>The layer of that name, made when it does not exist yet.</summary>
        Public Function CreateLayer(Name As String) As R.Layer Implements R.IDrawing.CreateLayer
            Dim l = LayerItems.FirstOrDefault(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            If l Is Nothing Then
                l = New LayerItem(Me, Name)
                LayerItems.Add(l)
            End If
            Return l
        End Function

        Public Sub SetLayer(Layer As R.Layer) Implements R.IDrawing.SetLayer
            CurrentLayer = TryCast(Layer, LayerItem)
        End Sub

        Public Function CreateNestData(Name As String) As Object Implements R.IDrawing.CreateNestData
            Nest = New NestDataItem(Me, Name)
            Return Nest
        End Function

        ''' <summary>The sheets of the last nest of this drawing, or Nothing before any nest.</summary>
        Public Function GetNestInformation() As Object Implements R.IDrawing.GetNestInformation
            If Nest Is Nothing OrElse Not Nest.Nested Then Return Nothing
            Return New NestInfoItem(Nest)
        End Function

        ''' <summary>Lines at Angle degrees, Spacing apart, across the inside of a closed path.</summary>
        Public Function HatchPath(Path As R.Path, Style As R.AcamHatchStyle, Angle As Double, Spacing As Double, Tolerance As Double) As R.Paths Implements R.IDrawing.HatchPath
            Dim src = TryCast(Path, PathItem)
            Dim list As New PathList
            If src Is Nothing OrElse Not src.Closed OrElse Spacing <= 0 Then Return list
            Dim a = -Angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a)
            Dim poly = src.Points().Select(Function(p) New Pt(p.X * c - p.Y * s, p.X * s + p.Y * c)).ToList()
            Dim b = Geo.ExtentOf(poly)
            Dim y = b.MinY + Spacing / 2
            While y < b.MaxY
                Dim xs As New List(Of Double)
                For i = 0 To poly.Count - 2
                    Dim p = poly(i), q = poly(i + 1)
                    If (p.Y > y) <> (q.Y > y) Then xs.Add(p.X + (y - p.Y) * (q.X - p.X) / (q.Y - p.Y))
                Next
                xs.Sort()
                For k = 0 To xs.Count - 2 Step 2
                    Dim p1 = New Pt(xs(k) * c + y * s, -xs(k) * s + y * c), p2 = New Pt(xs(k + 1) * c + y * s, -xs(k + 1) * s + y * c)
                    list.Add(NewPath({Seg.Line(p1.X, p1.Y, p2.X, p2.Y)}))
                Next
                y += Spacing
            End While
            Return list
        End Function

        ''' <summary>Copies the paths of a drawing file into this one, moved and turned; they come in selected.</summary>
        Public Sub InsertDrawing(FileName As String, X As Double, Y As Double, Angle As Double) Implements R.IDrawing.InsertDrawing
            Dim src = DrawingFile.Open(Host, FileName)
            InsertFrom(src, X, Y, Angle)
        End Sub

        Public Sub InsertFrom(src As DrawingDoc, x As Double, y As Double, angle As Double)
            For Each l In src.LayerItems
                CType(CreateLayer(l.Name), LayerItem).Color = l.Color
            Next
            For Each p In src.Geos.Concat(src.Tools).ToList()
                Dim c = p.Duplicate()
                c.Owner = Me
                If angle <> 0 Then c.RotateL(angle, 0, 0)
                c.MoveL(x, y)
                c.Selected = True
                AddPath(c)
            Next
        End Sub

        ''' <summary>Joins the selected geometries end to end.</summary>
        Public Function Join() As R.Paths Implements R.IDrawing.Join
            Return New PathList(PathList.JoinChains(Geos.Where(Function(p) p.Selected).ToList(), 0.01))
        End Function

        Public Sub SetGeosSelected(Selected As Boolean) Implements R.IDrawing.SetGeosSelected
            For Each p In Geos
                p.Selected = Selected
            Next
        End Sub

        Public Sub SetToolPathsSelected(Selected As Boolean) Implements R.IDrawing.SetToolPathsSelected
            For Each p In Tools
                p.Selected = Selected
            Next
        End Sub

        Public Sub SaveAs(FileName As String) Implements R.IDrawing.SaveAs
            DrawingFile.Save(Me, FileName)
            Me.FileName = FileName
        End Sub

        ' Nothing is drawn on screen, so the display calls have nothing to do.
        Public Sub Redraw() Implements R.IDrawing.Redraw
        End Sub

        Public Sub Refresh() Implements R.IDrawing.Refresh
        End Sub

        Public Sub ZoomAll() Implements R.IDrawing.ZoomAll
        End Sub

        ' Tool paths are made complete by the machining calls, so there is nothing to bring up to date.
        Public Sub UpdateToolPaths() Implements R.IDrawing.UpdateToolPaths
        End Sub

        Public Sub UpdateRapids() Implements R.IDrawing.UpdateRapids
        End Sub
    End Class
End Namespace
