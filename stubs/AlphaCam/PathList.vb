' Stands in for AlphaCAM: collections of paths and the builders that make paths.
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    ''' <summary>A list of paths; Item runs from 1 to Count.</summary>
    Public Class PathList
        Implements R.Paths

        Public ReadOnly Items As New List(Of PathItem)

        Public Sub New(Optional items As IEnumerable(Of PathItem) = Nothing)
            If items IsNot Nothing Then Me.Items.AddRange(items)
        End Sub

        Public ReadOnly Property Count As Integer Implements R.IPaths.Count
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements R.IPaths.GetEnumerator, IEnumerable.GetEnumerator
            Return Items.ToList().GetEnumerator()
        End Function

        Public Function Item(Index As Integer) As R.Path Implements R.IPaths.Item
            If Index < 1 OrElse Index > Items.Count Then Return Nothing
            Return Items(Index - 1)
        End Function

        Public Sub Add(Path As R.Path) Implements R.IPaths.Add
            Dim p = TryCast(Path, PathItem)
            If p IsNot Nothing Then Items.Add(p)
        End Sub

        Public Sub Remove(Path As R.Path) Implements R.IPaths.Remove
            Items.Remove(TryCast(Path, PathItem))
        End Sub

        Public Function Duplicate() As R.Paths Implements R.IPaths.Duplicate
            Return New PathList(Items.Select(Function(p) DirectCast(p.Copy(), PathItem)))
        End Function

        Public Sub Delete() Implements R.IPaths.Delete
            For Each p In Items.ToList()
                p.Delete()
            Next
        End Sub

        Public Sub MoveL(X As Double, Y As Double) Implements R.IPaths.MoveL
            For Each p In Items
                p.MoveL(X, Y)
            Next
        End Sub

        Public Sub GetExtentL(ByRef MinX As Double, ByRef MinY As Double, ByRef MaxX As Double, ByRef MaxY As Double) Implements R.IPaths.GetExtentL
            Dim b = Geo.ExtentOf(Items.SelectMany(Function(p) p.Points()))
            MinX = b.MinX : MinY = b.MinY : MaxX = b.MaxX : MaxY = b.MaxY
        End Sub

        ''' <summary>
        ''' Returns 0 without drawing anything, whereas AlphaCAM redraws the paths of the collection
        ''' on screen.
        ''' </summary>
        Public Function Redraw() As Short Implements R.IPaths.Redraw
            Return 0
        End Function

        ''' <summary>Joins the paths of the list end to end; the list then holds the joined paths.</summary>
        Public Sub JoinGeosQuick(Tolerance As Double) Implements R.IPaths.JoinGeosQuick
            Dim joined = JoinChains(Items, Tolerance)
            Items.Clear()
            Items.AddRange(joined)
        End Sub

        ''' <summary>Each element of the path becomes a path of its own, in place of the path.</summary>
        Public Function BreakPath(Path As R.Path) As R.Paths Implements R.IPaths.BreakPath
            Dim p = TryCast(Path, PathItem)
            Dim list As New PathList
            If p Is Nothing Then Return list
            For Each s In p.Segs
                Dim piece = p.Duplicate()
                piece.Segs = New List(Of Seg) From {s.Clone()}
                p.Owner?.AddPath(piece)
                list.Items.Add(piece)
            Next
            p.Delete()
            Return list
        End Function

        ''' <summary>
        ''' Chains paths whose ends meet within tolerance into single paths. Joined paths replace
        ''' their parts in the drawing; a path that meets nothing stays as it is.
        ''' </summary>
        Public Shared Function JoinChains(paths As IEnumerable(Of PathItem), tolerance As Double) As List(Of PathItem)
            Dim tol = Math.Max(tolerance, 0.0001)
            Dim pool = paths.Where(Function(p) p IsNot Nothing AndAlso p.Segs.Count > 0).Distinct().ToList()
            Dim result As New List(Of PathItem)
            While pool.Count > 0
                Dim head = pool(0)
                pool.RemoveAt(0)
                Dim chain = head.Segs.Select(Function(s) s.Clone()).ToList()
                Dim parts As New List(Of PathItem) From {head}
                Dim grown = True
                While grown AndAlso Not Geo.IsClosed(chain)
                    grown = False
                    For Each other In pool.ToList()
                        If other.Closed Then Continue For
                        Dim os = other.Segs.Select(Function(s) s.Clone()).ToList()
                        Dim cEnd = New Pt(chain.Last().X2, chain.Last().Y2), cStart = New Pt(chain(0).X1, chain(0).Y1)
                        Dim oStart = New Pt(os(0).X1, os(0).Y1), oEnd = New Pt(os.Last().X2, os.Last().Y2)
                        If Geo.Near(cEnd, oStart, tol) Then
                            chain.AddRange(os)
                        ElseIf Geo.Near(cEnd, oEnd, tol) Then
                            os.Reverse() : os.ForEach(Sub(s) s.Reverse()) : chain.AddRange(os)
                        ElseIf Geo.Near(cStart, oEnd, tol) Then
                            chain.InsertRange(0, os)
                        ElseIf Geo.Near(cStart, oStart, tol) Then
                            os.Reverse() : os.ForEach(Sub(s) s.Reverse()) : chain.InsertRange(0, os)
                        Else
                            Continue For
                        End If
                        pool.Remove(other)
                        parts.Add(other)
                        grown = True
                    Next
                End While
                If parts.Count = 1 Then
                    result.Add(head)
                Else
                    Dim joined = head.Duplicate()
                    joined.Segs = chain
                    joined.Selected = head.Selected
                    Dim owner = head.Owner
                    Dim wasIn = head.InDrawing
                    For Each part In parts
                        part.Delete()
                    Next
                    If wasIn Then owner.AddPath(joined)
                    result.Add(joined)
                End If
            End While
            Return result
        End Function

        ' Members below are part of the collection's interface; the program does not use them.
    Public Function DragMove(ByVal Prompt As String, ByVal XBase As Double, ByVal YBase As Double, ByVal Flags As Integer, ByVal Events As R.IDragEvents, ByRef XNew As Double, ByRef YNew As Double) As Integer Implements R.IPaths.DragMove
        Throw New NotImplementedException()
    End Function
    Public Function DragRotate(ByVal Prompt As String, ByVal XBase As Double, ByVal YBase As Double, ByRef Angle As Double) As Integer Implements R.IPaths.DragRotate
        Throw New NotImplementedException()
    End Function
    Public Function DragRotate2(ByVal Prompt As String, ByVal XBase As Double, ByVal YBase As Double, ByVal Events As R.IDragEvents, ByRef Angle As Double) As Integer Implements R.IPaths.DragRotate2
        Throw New NotImplementedException()
    End Function
    Public Sub GetExtentXYG(ByRef MinX As Double, ByRef MinY As Double, ByRef MaxX As Double, ByRef MaxY As Double) Implements R.IPaths.GetExtentXYG
        Throw New NotImplementedException()
    End Sub
    Public Function GetSawNestPaths() As R.Paths Implements R.IPaths.GetSawNestPaths
        Throw New NotImplementedException()
    End Function
    Public Function GetSawPlacePaths() As R.Paths Implements R.IPaths.GetSawPlacePaths
        Throw New NotImplementedException()
    End Function
    Public Sub Append(ByVal Paths As R.Paths, ByVal First As Integer, ByVal Last As Integer) Implements R.IPaths.Append
        Throw New NotImplementedException()
    End Sub
    Public Function RunQuery(ByVal FileName As String) As Integer Implements R.IPaths.RunQuery
        Throw New NotImplementedException()
    End Function
    Public Function DragMove2(ByVal Prompt As String, ByVal XBase As Double, ByVal YBase As Double, ByRef XNew As Double, ByRef YNew As Double) As Integer Implements R.IPaths.DragMove2
        Throw New NotImplementedException()
    End Function
    Public Function Create2DConvexHull(ByVal Tolerance As Double) As R.Path Implements R.IPaths.Create2DConvexHull
        Throw New NotImplementedException()
    End Function
    Public Function DragRotate3(ByVal Prompt As String, ByVal XBase As Double, ByVal YBase As Double, ByVal Events As R.IDragEvents, ByRef Angle As Double) As Integer Implements R.IPaths.DragRotate3
        Throw New NotImplementedException()
    End Function
    Public Sub Skew(ByVal Corner As R.AcamSkewCorner, ByVal TargetX As Double, ByVal TargetY As Double) Implements R.IPaths.Skew
        Throw New NotImplementedException()
    End Sub
    Public Function GetSawNestPaths2(ByVal MaterialTop As Double) As R.Paths Implements R.IPaths.GetSawNestPaths2
        Throw New NotImplementedException()
    End Function
    Public Function GetSawPlacePaths2(ByVal MaterialTop As Double) As R.Paths Implements R.IPaths.GetSawPlacePaths2
        Throw New NotImplementedException()
    End Function
    Public Sub GetFeedExtentXYG(ByRef MinX As Double, ByRef MinY As Double, ByRef MaxX As Double, ByRef MaxY As Double) Implements R.IPaths.GetFeedExtentXYG
        Throw New NotImplementedException()
    End Sub
    Public Sub SetZLevels(ByVal ZBottom As Double, ByVal ZTop As Double) Implements R.IPaths.SetZLevels
        Throw New NotImplementedException()
    End Sub
    Public Sub RemoveSelected(ByVal Deselect As Boolean) Implements R.IPaths.RemoveSelected
        Throw New NotImplementedException()
    End Sub
    Public Function ExtractSelected(ByVal Deselect As Boolean) As R.Paths Implements R.IPaths.ExtractSelected
        Throw New NotImplementedException()
    End Function
    End Class
End Namespace
