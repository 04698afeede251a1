' Stands in for AlphaCAM: the nesting objects, placing part rectangles on sheets row by row.
Imports System.Globalization
Imports N = ACAMNESTLib
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    ''' <summary>A part of a nest list: a drawing file, its size and how many are wanted.</summary>
    Public Class NestPartItem
        Private ReadOnly _list As NestListItem
        Public Property Name As String
        Public ReadOnly FileName As String
        Public ReadOnly Quantity As Integer
        Public ReadOnly Size As Box
        Public Placed As Integer

        Public Sub New(list As NestListItem, fileName As String, quantity As Integer, size As Box)
            _list = list
            Me.FileName = fileName
            Name = Path.GetFileNameWithoutExtension(fileName)
            Me.Quantity = quantity
            Me.Size = size
        End Sub

        ''' <summary>
        ''' Inserts the part's drawing into the active drawing with its lower left corner at X, Y.
        ''' Its outline (the geometry of largest extent) comes last among the drawing's geometries.
        ''' </summary>
        Public Sub PlaceAt(x As Double, y As Double)
            Dim doc = _list.Host.Doc
            Dim src = DrawingFile.Open(_list.Host, FileName)
            Dim before = doc.Geos.Count
            doc.InsertFrom(src, x - Size.MinX, y - Size.MinY, 0)
            Dim added = doc.Geos.Skip(before).ToList()
            For Each p In doc.Geos.Concat(doc.Tools)
                p.Selected = False
            Next
            If added.Count = 0 Then Return
            Dim outline = added.OrderBy(Function(p) (p.Box.MaxX - p.Box.MinX) * (p.Box.MaxY - p.Box.MinY)).Last()
            doc.Geos.Remove(outline)
            doc.Geos.Add(outline)
            Placed += 1
        End Sub
    End Class

    ''' <summary>The parts of a nest list, from 1 to Count.</summary>
    Public Class NestPartList
        Private ReadOnly _items As List(Of NestPartItem)
        Public Sub New(items As List(Of NestPartItem))
            _items = items
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
        Public Function Item(index As Integer) As NestPartItem
            Return _items(index - 1)
        End Function
    End Class

    ''' <summary>
    ''' A nest list read from a list file: each line naming an existing drawing file is a part, and
    ''' the number at the start of the next line is its quantity (1 when there is none).
    ''' </summary>
    Public Class NestListItem
        Public ReadOnly Host As R.AppClass
        Public ReadOnly Name As String
        Public ReadOnly Items As New List(Of NestPartItem)

        Public Sub New(host As R.AppClass, listFile As String)
            Me.Host = host
            Name = listFile
            If String.IsNullOrEmpty(listFile) OrElse Not File.Exists(listFile) Then Return
            Dim lines = File.ReadAllLines(listFile, Text.Encoding.Default)
            For i = 0 To lines.Length - 1
                Dim f = lines(i).Trim()
                If f = "" OrElse f.IndexOfAny(Path.GetInvalidPathChars()) >= 0 OrElse Not File.Exists(f) Then Continue For
                Dim qty = 1
                If i + 1 < lines.Length Then
                    Dim digits = New String(lines(i + 1).TrimStart().TakeWhile(AddressOf Char.IsDigit).ToArray())
                    If digits <> "" Then qty = Math.Max(0, Integer.Parse(digits, CultureInfo.InvariantCulture))
                End If
                Dim doc As DrawingDoc
                Try
                    doc = DrawingFile.Open(host, f)
                Catch
                    Continue For
                End Try
                If doc.Geos.Count = 0 Then Continue For
                Dim size = Geo.ExtentOf(doc.Geos.SelectMany(Function(p) p.Points()))
                Items.Add(New NestPartItem(Me, f, qty, size))
            Next
        End Sub

        Public ReadOnly Property Parts As NestPartList
            Get
                Return New NestPartList(Items)
            End Get
        End Property

        Public Function FindPart(name As String) As NestPartItem
            Return Items.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    ''' <summary>The data of one nest: the sheets added, then the parts of the list placed on them.</summary>
    Public Class NestDataItem
        Implements N.NestData

        Private ReadOnly _doc As DrawingDoc
        Public ReadOnly Name As String
        Public ReadOnly SheetInputs As New List(Of Tuple(Of PathItem, String, Double, Integer))
        Public ReadOnly UsedSheets As New List(Of NestSheetItem)
        Public List As NestListItem
        Public Nested As Boolean

        Public Sub New(doc As DrawingDoc, name As String)
            _doc = doc
            Me.Name = name
        End Sub

        Public Sub AddSheet(Geometry As Object, MaterialName As String, Thickness As Double, Number As Integer) Implements N.INestData.AddSheet
            Dim p = TryCast(Geometry, PathItem)
            If p Is Nothing OrElse Not p.Closed Then Throw New ArgumentException(NameOf(Geometry))
            SheetInputs.Add(Tuple.Create(p, MaterialName, Thickness, Number))
        End Sub

        ''' <summary>
        ''' Places every wanted part, in list order, on the sheets in the order added: left to right
        ''' along a row, a new row above the tallest part of the last one, the next sheet when a sheet
        ''' is full. A sheet of number 0 is repeated as often as needed, one of number n up to n times.
        ''' </summary>
        Public Sub DoNest() Implements N.INestData.DoNest
            ' This stub packs each part's bounding rectangle in rows, without rotation, unlike
            ' AlphaCAM's nesting engine, which fits the true shapes of the parts.
            If SheetInputs.Count = 0 Then Throw New InvalidOperationException("No sheets.")
            List = New NestListItem(_doc.Host, Name)
            _doc.Host.NestingObject.ActiveList = List
            UsedSheets.Clear()
            Dim queue As New List(Of NestPartItem)
            For Each part In List.Items
                For k = 1 To part.Quantity
                    queue.Add(part)
                Next
            Next
            Dim nextX = _doc.Geos.Concat(_doc.Tools).Select(Function(p) p.Box.MaxX).DefaultIfEmpty(0).Max() + 200
            For Each sheetIn In SheetInputs
                Dim copies = 0
                Dim sheetPath = sheetIn.Item1
                While queue.Count > 0 AndAlso (sheetIn.Item4 = 0 OrElse copies < sheetIn.Item4)
                    If copies > 0 Then
                        sheetPath = sheetPath.Duplicate()
                        sheetPath.MoveL(nextX - sheetPath.Box.MinX, 0)
                        _doc.AddPath(sheetPath)
                    End If
                    nextX = Math.Max(nextX, sheetPath.Box.MaxX + 200)
                    copies += 1
                    Dim sheet As New NestSheetItem(sheetPath, String.Format(CultureInfo.InvariantCulture, "{0} {1}", If(sheetPath.Name = "", sheetIn.Item2, sheetPath.Name), copies))
                    Dim placed = FillSheet(sheet, queue)
                    If placed = 0 Then Exit While
                    UsedSheets.Add(sheet)
                End While
            Next
            Nested = True
        End Sub

        Private Function FillSheet(sheet As NestSheetItem, queue As List(Of NestPartItem)) As Integer
            Dim b = sheet.Outline.Box
            Dim x = b.MinX, y = b.MinY, rowHeight As Double = 0
            Dim placed = 0
            Dim i = 0
            While i < queue.Count
                Dim part = queue(i)
                Dim w = part.Size.MaxX - part.Size.MinX, h = part.Size.MaxY - part.Size.MinY
                If x + w > b.MaxX + Geo.Eps AndAlso x > b.MinX Then
                    x = b.MinX : y += rowHeight : rowHeight = 0
                End If
                If x + w <= b.MaxX + Geo.Eps AndAlso y + h <= b.MaxY + Geo.Eps Then
                    part.PlaceAt(x, y)
                    sheet.Parts.Add(part.Name)
                    x += w : rowHeight = Math.Max(rowHeight, h)
                    queue.RemoveAt(i)
                    placed += 1
                Else
                    i += 1
                End If
            End While
            Return placed
        End Function

        Public Sub Init(nestptr As N.Nesting, list As N.Nestlist) Implements N.INestData.Init
            ' Init throws NotImplementedException in this stub, unlike AlphaCAM's nest data
            ' object, which accepts the call; here the nest list is read from Name only when
            ' DoNest runs.
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class NestSheetItem
        Implements N.NestSheet

        Public ReadOnly Outline As PathItem
        Public ReadOnly Parts As New List(Of String)
        Private ReadOnly _name As String

        Public Sub New(outline As PathItem, name As String)
            Me.Outline = outline
            _name = name
        End Sub

        Public ReadOnly Property Name As String Implements N.INestSheet.Name
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Path As Object Implements N.INestSheet.Path
            Get
                Return Outline
            End Get
        End Property

        Public Function IsSame(Sheet As N.NestSheet) As Short Implements N.INestSheet.IsSame
            Return CShort(If(ReferenceEquals(Sheet, Me), 1, 0))
        End Function

        Public Function PlaceSheet(ByRef x As Double, ByRef y As Double) As Object Implements N.INestSheet.PlaceSheet
            Throw New NotImplementedException()
        End Function

        Public Sub InfoInitRemoved(Info As Integer, Index As Integer, Drawing As Object) Implements N.INestSheet.InfoInitRemoved
            Throw New NotImplementedException()
        End Sub

        Public Function GetRealPaths() As Object Implements N.INestSheet.GetRealPaths
            Throw New NotImplementedException()
        End Function

        Public Sub NotifyComplete(pPaths As Object) Implements N.INestSheet.NotifyComplete
            Throw New NotImplementedException()
        End Sub

        Public Sub SavePreviewImage(FileName As String, Width As Integer, Height As Integer, Flags As Integer) Implements N.INestSheet.SavePreviewImage
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class NestInfoItem
        Implements N.NestInformation, N.NestSheets

        Private ReadOnly _data As NestDataItem

        Public Sub New(data As NestDataItem)
            _data = data
        End Sub

        Public ReadOnly Property Sheets As N.NestSheets Implements N.INestInformation.Sheets
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements N.INestSheets.Count
            Get
                Return _data.UsedSheets.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements N.INestSheets.GetEnumerator, IEnumerable.GetEnumerator
            Return _data.UsedSheets.GetEnumerator()
        End Function

        ''' <summary>A sheet by number from 1, or by name.</summary>
        Public Function Item(Index As Object) As N.NestSheet Implements N.INestSheets.Item
            If TypeOf Index Is String Then Return _data.UsedSheets.FirstOrDefault(Function(s) s.Name = CStr(Index))
            Return _data.UsedSheets(CInt(Index) - 1)
        End Function

        Public Sub Refresh() Implements N.INestInformation.Refresh
        End Sub

        ''' <summary>Writes one line per sheet: its name and the parts placed on it.</summary>
        Public Sub SaveInfo(FileName As String) Implements N.INestSheets.SaveInfo
            File.WriteAllLines(FileName, _data.UsedSheets.Select(Function(s) s.Name & ": " & String.Join(", ", s.Parts)))
        End Sub

        Public Sub Init(Drawing As Object, nptr As N.Nesting) Implements N.INestInformation.Init
            Throw New NotImplementedException()
        End Sub

        Public Sub InitRemoved(Data As Integer, Drawing As Object) Implements N.INestSheets.InitRemoved
            Throw New NotImplementedException()
        End Sub
    End Class

    ''' <summary>
    ''' The nesting module of the host. ActiveList (read late-bound) is the list the last nest used.
    ''' </summary>
    Public Class NestingHost
        Implements N.Nesting

        Private ReadOnly _host As R.AppClass

        Public Sub New(host As R.AppClass)
            _host = host
        End Sub

        Public Property ActiveList As NestListItem

        ''' <summary>
        ''' Adds a rectangle for each free strip of the sheets of the last nest at least min_x by
        ''' min_y: the rest of each sheet above its parts. Returns them as paths.
        ''' </summary>
        Public Function MakeOffcuts(min_x As Double, min_y As Double, [Type] As N.OffcutType, apply_style As Boolean, cut_side As N.CutOffcutSide, style_full_path As String) As Object Implements N.INesting.MakeOffcuts
            Dim doc = _host.Doc
            Dim result As New PathList
            If doc.Nest Is Nothing OrElse Not doc.Nest.Nested Then Return result
            For Each sheet In doc.Nest.UsedSheets
                Dim b = sheet.Outline.Box
                Dim inside = doc.Geos.Concat(doc.Tools).Where(Function(p) p IsNot sheet.Outline AndAlso b.Contains(New Pt(p.Box.MinX, p.Box.MinY)) AndAlso b.Contains(New Pt(p.Box.MaxX, p.Box.MaxY)) AndAlso Not p.Sheet).ToList()
                Dim top = If(inside.Count = 0, b.MinY, inside.Max(Function(p) p.Box.MaxY))
                If b.MaxX - b.MinX >= min_x AndAlso b.MaxY - top >= min_y Then
                    Dim r = CType(doc.CreateRectangle(b.MinX, top, b.MaxX, b.MaxY), PathItem)
                    r.Name = sheet.Name
                    If apply_style Then r.Attribute("Style") = style_full_path
                    result.Add(r)
                End If
            Next
            Return result
        End Function

        Public Function GetNestInformation() As N.NestInformation Implements N.INesting.GetNestInformation
            Return TryCast(_host.Doc.GetNestInformation(), N.NestInformation)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements N.INesting.GetEnumerator, IEnumerable.GetEnumerator
            ' This stub enumerates nothing, unlike AlphaCAM, where the nesting object enumerates
            ' its nest lists, whatever lists the drawing has.
            Return New List(Of Object)().GetEnumerator()
        End Function

        Public Function Item(Index As Integer) As N.Nestlist Implements N.INesting.Item
            Throw New NotImplementedException()
        End Function

        ' Members below belong to the nesting interface; the program does not use them.
    Public Function NewNestList(ByVal Name As String) As N.Nestlist Implements N.INesting.NewNestList
        Throw New NotImplementedException()
    End Function
    Public Sub DeleteNestList(ByVal FileName As String) Implements N.INesting.DeleteNestList
        Throw New NotImplementedException()
    End Sub
    Public Function NewSheetList() As N.SheetList Implements N.INesting.NewSheetList
        Throw New NotImplementedException()
    End Function
    Public Sub RegisterEventHandler(ByVal EventHandler As N.NestEvents) Implements N.INesting.RegisterEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterCEventHandlerRemoved(ByVal EventHandler As Integer) Implements N.INesting.RegisterCEventHandlerRemoved
        Throw New NotImplementedException()
    End Sub
    Public Sub Init(ByVal App As Object, ByRef hInst As Integer) Implements N.INesting.Init
        Throw New NotImplementedException()
    End Sub
    Public Function GetNestData(ByVal FileName As String) As N.NestData Implements N.INesting.GetNestData
        Throw New NotImplementedException()
    End Function
    Public Function Nest(ByVal Nestlist As N.Nestlist, ByVal SheetList As N.SheetList) As N.Nestlist Implements N.INesting.Nest
        Throw New NotImplementedException()
    End Function
    Public Function NestUsingEngine(ByVal Nestlist As N.Nestlist, ByVal SheetList As N.SheetList, ByVal Engine As N.NestEngine) As N.Nestlist Implements N.INesting.NestUsingEngine
        Throw New NotImplementedException()
    End Function
    Public Function NewTemporaryNestList() As N.Nestlist Implements N.INesting.NewTemporaryNestList
        Throw New NotImplementedException()
    End Function
    Public Sub UnRegisterCEventHandlerRemoved(ByVal EventHandler As Integer) Implements N.INesting.UnRegisterCEventHandlerRemoved
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterEventHandler(ByVal EventHandler As N.NestEvents) Implements N.INesting.UnRegisterEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterCExtensionHandlerRemoved(ByVal ExtensionHandler As Integer) Implements N.INesting.RegisterCExtensionHandlerRemoved
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterCExtensionHandlerRemoved(ByVal ExtensionHandler As Integer) Implements N.INesting.UnRegisterCExtensionHandlerRemoved
        Throw New NotImplementedException()
    End Sub
    Public Function LoadNestList(ByVal FileName As String) As N.Nestlist Implements N.INesting.LoadNestList
        Throw New NotImplementedException()
    End Function
    Public Sub RegisterExtensionHandler(ByVal ExtensionHandler As N.NestingExtension) Implements N.INesting.RegisterExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterExtensionHandler(ByVal ExtensionHandler As N.NestingExtension) Implements N.INesting.UnRegisterExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterDebugEventHandler(ByVal EventHandler As N.NestEvents, ByVal DebugIndex As Integer) Implements N.INesting.RegisterDebugEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterDebugCEventHandler(ByVal EventHandler As Integer, ByVal DebugIndex As Integer) Implements N.INesting.RegisterDebugCEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterDebugEventHandler(ByVal DebugIndex As Integer) Implements N.INesting.UnRegisterDebugEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterDebugCEventHandler(ByVal DebugIndex As Integer) Implements N.INesting.UnRegisterDebugCEventHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterDebugExtensionHandler(ByVal ExtensionHandler As N.NestingExtension, ByVal DebugIndex As Integer) Implements N.INesting.RegisterDebugExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub RegisterDebugCExtensionHandler(ByVal ExtensionHandler As Integer, ByVal DebugIndex As Integer) Implements N.INesting.RegisterDebugCExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterDebugExtensionHandler(ByVal DebugIndex As Integer) Implements N.INesting.UnRegisterDebugExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub UnRegisterDebugCExtensionHandler(ByVal DebugIndex As Integer) Implements N.INesting.UnRegisterDebugCExtensionHandler
        Throw New NotImplementedException()
    End Sub
    Public Sub DeleteNestListByIndex(ByVal Index As Integer) Implements N.INesting.DeleteNestListByIndex
        Throw New NotImplementedException()
    End Sub
    Public Sub DeleteAllNestLists() Implements N.INesting.DeleteAllNestLists
        Throw New NotImplementedException()
    End Sub
    Public Function AutoNest(ByVal SheetPath As Object, ByVal Count As Integer, ByVal Nestlist As N.Nestlist) As N.Nestlist Implements N.INesting.AutoNest
        Throw New NotImplementedException()
    End Function
    Public Function CreateEventHandler() As N.NestEvents Implements N.INesting.CreateEventHandler
        Throw New NotImplementedException()
    End Function
    Public Function CreateExtensionHandler() As N.NestingExtension Implements N.INesting.CreateExtensionHandler
        Throw New NotImplementedException()
    End Function
    Public Function GetNestInformationForDrawing(ByVal Drawing As Object) As N.NestInformation Implements N.INesting.GetNestInformationForDrawing
        Throw New NotImplementedException()
    End Function
    Public Function IsNestListNameValid(ByVal pNestList As N.Nestlist, ByVal NewName As String) As Boolean Implements N.INesting.IsNestListNameValid
        Throw New NotImplementedException()
    End Function
    Public Function FindOffcuts() As Object Implements N.INesting.FindOffcuts
        Throw New NotImplementedException()
    End Function
    End Class
End Namespace
