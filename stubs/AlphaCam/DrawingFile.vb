' Stands in for AlphaCAM: the file form of a drawing (JSON), and a reader for plain DXF.
Imports System.Globalization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    ''' <summary>
    ''' Writes a DrawingDoc as indented JSON of layers, materials, geometries and tool paths, and
    ''' Open reads either that JSON (text whose first non-blank character is "{") or DXF text into a
    ''' new DrawingDoc. Each element is stored as an array tagged "arc" or "line". A line array
    ''' keeps X1, Y1, Z1, X2, Y2, Z2, so PathFromJson reads indices 1, 2, 4, 5, 3, 6 to fit
    ''' Seg.Line's argument order. Arc arrays carry no Z. ReadDxf sets the current layer for each
    ''' entity, and Open clears it afterwards.
    ''' </summary>
    Public Module DrawingFile

        Public Sub Save(doc As DrawingDoc, fileName As String)
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(fileName))
            If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
            Dim root As New JObject From {
                {"layers", New JArray(doc.LayerItems.Select(Function(l) New JObject From {{"name", l.Name}, {"color", CInt(l.Color)}}))},
                {"materials", New JArray(doc.MaterialItems.Select(Function(m) m.Name))},
                {"geometries", New JArray(doc.Geos.Select(AddressOf PathToJson))},
                {"toolpaths", New JArray(doc.Tools.Select(AddressOf PathToJson))}
            }
            File.WriteAllText(fileName, root.ToString(Formatting.Indented))
        End Sub

        Private Function PathToJson(p As PathItem) As JObject
            Dim o As New JObject From {
                {"name", p.Name},
                {"color", CInt(p.Color)},
                {"layer", p.LayerName},
                {"toolInOut", CInt(p.ToolInOut)},
                {"toolSide", CInt(p.ToolSide)},
                {"sheet", p.Sheet},
                {"elements", New JArray(p.Segs.Select(Function(s) SegToJson(s)))}
            }
            If p.Attrs.Count > 0 Then o("attributes") = JObject.FromObject(p.Attrs)
            If p.MaterialTop.HasValue Then o("materialTop") = p.MaterialTop.Value : o("materialBottom") = p.MaterialBottom.Value
            If p.Lead IsNot Nothing Then o("lead") = p.Lead
            If p.IsTool Then
                o("operation") = p.Operation
                o("opNo") = p.OpNumber
                If p.Tool IsNot Nothing Then o("tool") = JObject.FromObject(p.Tool.ToRecord())
                If p.Mill IsNot Nothing Then o("millData") = JObject.FromObject(p.Mill.ToRecord())
            End If
            Return o
        End Function

        Private Function SegToJson(s As Seg) As JArray
            If s.IsArc Then Return New JArray("arc", s.X1, s.Y1, s.X2, s.Y2, s.CX, s.CY, s.CW)
            Return New JArray("line", s.X1, s.Y1, s.Z1, s.X2, s.Y2, s.Z2)
        End Function

        ''' <summary>Opens a drawing file of this host, or a DXF file, into a new drawing.</summary>
        Public Function Open(host As R.AppClass, fileName As String) As DrawingDoc
            Dim text = File.ReadAllText(fileName)
            Dim doc As New DrawingDoc(host) With {.FileName = fileName}
            If text.TrimStart().StartsWith("{") Then
                ReadJson(doc, JObject.Parse(text))
            Else
                ReadDxf(doc, text)
            End If
            doc.SetLayer(Nothing)
            Return doc
        End Function

        Private Sub ReadJson(doc As DrawingDoc, root As JObject)
            For Each l As JObject In If(root("layers"), New JArray())
                CType(doc.CreateLayer(CStr(l("name"))), LayerItem).Color = CType(CInt(l("color")), R.AcamColor)
            Next
            Dim mats = TryCast(root("materials"), JArray)
            If mats IsNot Nothing AndAlso mats.Count > 0 Then
                doc.MaterialItems.Clear()
                doc.MaterialItems.AddRange(mats.Select(Function(m) New MaterialItem With {.Name = CStr(m)}))
            End If
            For Each o As JObject In If(root("geometries"), New JArray())
                doc.AddPath(PathFromJson(doc, o, False))
            Next
            For Each o As JObject In If(root("toolpaths"), New JArray())
                doc.AddPath(PathFromJson(doc, o, True))
            Next
        End Sub

        Private Function PathFromJson(doc As DrawingDoc, o As JObject, isTool As Boolean) As PathItem
            Dim segs As New List(Of Seg)
            For Each e As JArray In o("elements")
                If CStr(e(0)) = "arc" Then
                    segs.Add(Seg.Arc(CDbl(e(1)), CDbl(e(2)), CDbl(e(3)), CDbl(e(4)), CDbl(e(5)), CDbl(e(6)), CBool(e(7))))
                Else
                    segs.Add(Seg.Line(CDbl(e(1)), CDbl(e(2)), CDbl(e(4)), CDbl(e(5)), CDbl(e(3)), CDbl(e(6))))
                End If
            Next
            Dim p As New PathItem(doc, segs) With {
                .IsTool = isTool,
                .Name = CStr(o("name")),
                .Color = CType(CInt(o("color")), R.AcamColor),
                .LayerName = CStr(o("layer")),
                .ToolInOut = CType(CInt(o("toolInOut")), R.AcamToolInOut),
                .ToolSide = CType(CInt(o("toolSide")), R.AcamToolSide),
                .Sheet = CBool(o("sheet")),
                .Lead = CStr(o("lead"))}
            Dim attrs = TryCast(o("attributes"), JObject)
            If attrs IsNot Nothing Then
                For Each kv In attrs
                    p.Attrs(kv.Key) = CType(kv.Value, JValue).Value
                Next
            End If
            If o("materialTop") IsNot Nothing Then p.SetMaterial(CDbl(o("materialTop")), CDbl(o("materialBottom")))
            If isTool Then
                p.Operation = CStr(o("operation"))
                p.OpNumber = CInt(If(o("opNo"), 0))
                If o("tool") IsNot Nothing Then p.Tool = ToolItem.FromRecord(o("tool").ToObject(Of ToolRecord)())
                If o("millData") IsNot Nothing Then p.Mill = MillDataItem.FromRecord(Nothing, o("millData").ToObject(Of MillRecord)())
            End If
            Return p
        End Function

        ''' <summary>LINE, LWPOLYLINE, CIRCLE and ARC entities of a DXF text, each on its layer.</summary>
        Private Sub ReadDxf(doc As DrawingDoc, text As String)
            Dim lines = text.Replace(vbCr, "").Split(ControlChars.Lf)
            Dim pairs As New List(Of KeyValuePair(Of Integer, String))
            For i = 0 To lines.Length - 2 Step 2
                Dim code As Integer
                If Integer.TryParse(lines(i).Trim(), code) Then pairs.Add(New KeyValuePair(Of Integer, String)(code, lines(i + 1).Trim()))
            Next
            Dim inEntities = False
            Dim k = 0
            While k < pairs.Count
                Dim pr = pairs(k)
                If pr.Key = 2 AndAlso pr.Value = "ENTITIES" Then inEntities = True
                If pr.Key = 0 AndAlso pr.Value = "ENDSEC" Then inEntities = False
                If inEntities AndAlso pr.Key = 0 AndAlso {"LINE", "LWPOLYLINE", "CIRCLE", "ARC"}.Contains(pr.Value) Then
                    Dim kind = pr.Value
                    Dim j = k + 1
                    Dim layer = "0"
                    Dim xs As New List(Of Double), ys As New List(Of Double)
                    Dim v As New Dictionary(Of Integer, Double)
                    Dim flags = 0
                    While j < pairs.Count AndAlso pairs(j).Key <> 0
                        Dim c = pairs(j).Key, s = pairs(j).Value
                        Dim d As Double
                        Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
                        If c = 8 Then
                            layer = s
                        ElseIf kind = "LWPOLYLINE" AndAlso c = 10 Then
                            xs.Add(d)
                        ElseIf kind = "LWPOLYLINE" AndAlso c = 20 Then
                            ys.Add(d)
                        ElseIf c = 70 Then
                            flags = CInt(d)
                        Else
                            ' In DXF, group 42 of an LWPOLYLINE holds the bulge of a span. Here it
                            ' lands in v and is never read, so every span comes in as a straight
                            ' line. LINE and ARC entities are read flat, since their Z codes are
                            ' never looked up.
                            v(c) = d
                        End If
                        j += 1
                    End While
                    doc.SetLayer(doc.CreateLayer(layer))
                    Dim g = Function(c As Integer) If(v.ContainsKey(c), v(c), 0.0)
                    Select Case kind
                        Case "LINE"
                            doc.NewPath({Seg.Line(g(10), g(20), g(11), g(21))})
                        Case "CIRCLE"
                            doc.CreateCircle(2 * g(40), g(10), g(20))
                        Case "ARC"
                            Dim r = g(40), a1 = g(50) * Math.PI / 180, a2 = g(51) * Math.PI / 180
                            doc.NewPath({Seg.Arc(g(10) + r * Math.Cos(a1), g(20) + r * Math.Sin(a1), g(10) + r * Math.Cos(a2), g(20) + r * Math.Sin(a2), g(10), g(20), False)})
                        Case "LWPOLYLINE"
                            Dim pts = Enumerable.Range(0, Math.Min(xs.Count, ys.Count)).Select(Function(i) New Pt(xs(i), ys(i))).ToList()
                            If pts.Count > 1 Then doc.NewPath(Geo.Lines(pts, (flags And 1) = 1))
                    End Select
                    k = j
                Else
                    k += 1
                End If
            End While
        End Sub
    End Module
End Namespace
