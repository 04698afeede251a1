' Stands in for AlphaCAM: builders, layers, the window and the drawing's other collections.
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    ''' <summary>Builds a path from a start point with lines and three-point arcs.</summary>
    Public Class Geo2DBuilder
        Implements R.Geo2D

        Private ReadOnly _doc As DrawingDoc
        Private ReadOnly _segs As New List(Of Seg)
        Private ReadOnly _sx As Double, _sy As Double
        Private _x As Double, _y As Double

        Public Sub New(doc As DrawingDoc, x As Double, y As Double)
            _doc = doc : _sx = x : _sy = y : _x = x : _y = y
        End Sub

        Public Sub AddLine(X As Double, Y As Double) Implements R.IGeo2D.AddLine
            If Math.Abs(X - _x) > Geo.Eps OrElse Math.Abs(Y - _y) > Geo.Eps Then _segs.Add(Seg.Line(_x, _y, X, Y))
            _x = X : _y = Y
        End Sub

        ''' <summary>Arc from the current point through X1, Y1 to X2, Y2.</summary>
        Public Sub AddArc2Point(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) Implements R.IGeo2D.AddArc2Point
            Dim ax = _x, ay = _y
            Dim d = 2 * (ax * (Y1 - Y2) + X1 * (Y2 - ay) + X2 * (ay - Y1))
            If Math.Abs(d) < 0.000000001 Then
                AddLine(X2, Y2)
                Return
            End If
            Dim a2 = ax * ax + ay * ay, b2 = X1 * X1 + Y1 * Y1, c2 = X2 * X2 + Y2 * Y2
            Dim cx = (a2 * (Y1 - Y2) + b2 * (Y2 - ay) + c2 * (ay - Y1)) / d
            Dim cy = (a2 * (X2 - X1) + b2 * (ax - X2) + c2 * (X1 - ax)) / d
            Dim cross = (X1 - ax) * (Y2 - Y1) - (Y1 - ay) * (X2 - X1)
            _segs.Add(Seg.Arc(ax, ay, X2, Y2, cx, cy, cross < 0))
            _x = X2 : _y = Y2
        End Sub

        Public Function Finish() As R.Path Implements R.IGeo2D.Finish
            Dim p As New PathItem(_doc, _segs)
            _doc.AddPath(p)
            Return p
        End Function

        Public Function CloseAndFinishLine() As R.Path Implements R.IGeo2D.CloseAndFinishLine
            AddLine(_sx, _sy)
            Return Finish()
        End Function
    End Class

    ''' <summary>Builds a path through 3D points.</summary>
    Public Class PolyBuilder
        Implements R.PolyLine

        Private ReadOnly _doc As DrawingDoc
        Private ReadOnly _segs As New List(Of Seg)
        Private _x As Double, _y As Double, _z As Double

        Public Sub New(doc As DrawingDoc, x As Double, y As Double, z As Double)
            _doc = doc : _x = x : _y = y : _z = z
        End Sub

        Public Sub AddLine(X As Double, Y As Double, Z As Double) Implements R.IPolyLine.AddLine
            _segs.Add(Seg.Line(_x, _y, X, Y, _z, Z))
            _x = X : _y = Y : _z = Z
        End Sub

        Public Function Finish() As R.Path Implements R.IPolyLine.Finish
            Dim p As New PathItem(_doc, _segs)
            _doc.AddPath(p)
            Return p
        End Function
    End Class

    Public Class SplineItem
        Implements R.Spline

        Public ReadOnly Points As List(Of Pt)
        Public LayerName As String
        Private ReadOnly _doc As DrawingDoc

        Public Sub New(doc As DrawingDoc, pts As List(Of Pt))
            _doc = doc
            Points = pts
            LayerName = doc?.CurrentLayer?.Name
        End Sub

        Public Sub SetLayer(Layer As R.Layer) Implements R.Spline.SetLayer
            LayerName = TryCast(Layer, LayerItem)?.Name
        End Sub

        Public Sub Delete() Implements R.Spline.Delete
            _doc?.Splines.Remove(Me)
        End Sub
    End Class

    Public Class LayerItem
        Implements R.Layer

        Public ReadOnly Name As String
        Private ReadOnly _doc As DrawingDoc

        Public Sub New(doc As DrawingDoc, name As String)
            _doc = doc
            Me.Name = name
            Color = R.AcamColor.acamWHITE
        End Sub

        Public Property Color As R.AcamColor Implements R.Layer.Color

        Public ReadOnly Property Geometries As R.Paths Implements R.Layer.Geometries
            Get
                Return New PathList(_doc.Geos.Where(Function(p) String.Equals(p.LayerName, Name, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property
    End Class

    Public Class LayerList
        Implements R.Layers

        Private ReadOnly _doc As DrawingDoc

        Public Sub New(doc As DrawingDoc)
            _doc = doc
        End Sub

        ''' <summary>A layer by name, or by number from 1; an unknown layer throws.</summary>
        Public Function Item(Index As Object) As R.Layer Implements R.Layers.Item
            If TypeOf Index Is String Then
                Dim l = _doc.LayerItems.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If l Is Nothing Then Throw New ArgumentException(CStr(Index))
                Return l
            End If
            Return _doc.LayerItems(CInt(Index) - 1)
        End Function
    End Class

    Public Class FrameItem
        Implements R.Frame
        Public Property ProjectBarUpdating As Boolean Implements R.Frame.ProjectBarUpdating
    End Class

    ''' <summary>A material of a drawing; the nesting reads its Name late-bound.</summary>
    Public Class MaterialItem
        Public Property Name As String
    End Class

    ''' <summary>One machining call of a drawing, with the tool paths it made.</summary>
    Public Class OperationItem
        Implements R.Operation, R.SubOperation

        Private ReadOnly _doc As DrawingDoc
        Public ReadOnly Number As Integer

        Public Sub New(doc As DrawingDoc, number As Integer)
            _doc = doc
            Me.Number = number
        End Sub

        Public ReadOnly Property SubOperations As R.SubOperations Implements R.Operation.SubOperations
            Get
                Return New OperationList(New Object() {Me})
            End Get
        End Property

        Public ReadOnly Property ToolPaths As R.Paths Implements R.SubOperation.ToolPaths
            Get
                Return New PathList(_doc.Tools.Where(Function(p) p.OpNumber = Number))
            End Get
        End Property

        Public Property NeedsUpdate As Boolean Implements R.SubOperation.NeedsUpdate

        Public Function GetChildOperations() As R.SubOperations Implements R.SubOperation.GetChildOperations
            Return New OperationList(New Object() {})
        End Function
    End Class

    ''' <summary>
    ''' A plain list behind the drawing's collections; the solid, surface and workpiece lists stay
    ''' empty, as the host keeps plane paths only.
    ''' </summary>
    Public Class OperationList
        Implements R.Operations, R.SubOperations, R.SolidParts, R.Surfaces, R.Workpieces

        Private ReadOnly _items As List(Of Object)

        Public Sub New(items As IEnumerable(Of Object))
            _items = items.ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements R.Operations.GetEnumerator, R.SubOperations.GetEnumerator, R.SolidParts.GetEnumerator, R.Surfaces.GetEnumerator, R.IWorkpieces.GetEnumerator, IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Public ReadOnly Property Count As Integer Implements R.SolidParts.Count, R.Surfaces.Count, R.IWorkpieces.Count
            Get
                Return _items.Count
            End Get
        End Property

        Public Function SolidItem(Index As Integer) As R.SolidPart Implements R.SolidParts.Item
            Return DirectCast(_items(Index - 1), R.SolidPart)
        End Function

        Public Function SurfaceItem(Index As Integer) As R.Surface Implements R.Surfaces.Item
            Return DirectCast(_items(Index - 1), R.Surface)
        End Function

        Public Function WorkpieceItem(Index As Integer) As R.Workpiece Implements R.IWorkpieces.Item
            Return DirectCast(_items(Index - 1), R.Workpiece)
        End Function
    End Class
End Namespace

Namespace AlphaCAMSTL

    ''' <summary>The STL add-in of a drawing.</summary>
    Public Interface ISTL
        Function Parts() As StlParts
    End Interface

    Public Interface StlParts
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Function Item(Index As Integer) As StlPart
    End Interface

    Public Interface StlPart
        ReadOnly Property MinX As Double
        ReadOnly Property MinY As Double
        ReadOnly Property MaxX As Double
        ReadOnly Property MaxY As Double
        ReadOnly Property SolidPart As Object
        Sub MoveG(DX As Double, DY As Double, DZ As Double)
        Sub RotateG(Angle As Double, X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double)
        Sub ScaleG3D(SX As Double, SY As Double, SZ As Double, X As Double, Y As Double, Z As Double)
    End Interface

    ''' <summary>The STL add-in of a stand-in drawing: it holds no STL parts.</summary>
    Public Class StlHost
        Implements ISTL, StlParts

        Public Function Parts() As StlParts Implements ISTL.Parts
            Return Me
        End Function

        Public ReadOnly Property Count As Integer Implements StlParts.Count
            Get
                ' The count is fixed at 0 in this stub, so loops over STL parts never run, unlike
                ' AlphaCAM's STL add-in, which reports the STL parts loaded in the drawing.
                Return 0
            End Get
        End Property

        Public Function Item(Index As Integer) As StlPart Implements StlParts.Item
            Throw New ArgumentOutOfRangeException(NameOf(Index))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of StlPart)().GetEnumerator()
        End Function
    End Class
End Namespace
