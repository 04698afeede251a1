' Stands in for AlphaCAM: tools, machining data, mill styles and the tool paths they make.
Imports Newtonsoft.Json
Imports R = AlphaCAMRouter

Namespace AlphaCamHost

    Public Class ToolRecord
        Public Property Name As String
        Public Property Diameter As Double
        Public Property File As String
    End Class

    ''' <summary>A tool read from a tool file: a JSON object with Name and Diameter.</summary>
    Public Class ToolItem
        Implements R.MillTool

        Public Name As String
        Public FileName As String
        Private _diameter As Double

        Public ReadOnly Property Diameter As Double Implements R.MillTool.Diameter
            Get
                Return _diameter
            End Get
        End Property

        Public Shared Function Load(fileName As String) As ToolItem
            Dim rec = JsonConvert.DeserializeObject(Of ToolRecord)(IO.File.ReadAllText(fileName))
            If rec Is Nothing OrElse rec.Diameter <= 0 Then Throw New InvalidDataException(fileName)
            Return New ToolItem With {.Name = If(rec.Name, Path.GetFileNameWithoutExtension(fileName)), ._diameter = rec.Diameter, .FileName = fileName}
        End Function

        Public Function ToRecord() As ToolRecord
            Return New ToolRecord With {.Name = Name, .Diameter = _diameter, .File = FileName}
        End Function

        Public Shared Function FromRecord(rec As ToolRecord) As ToolItem
            Return New ToolItem With {.Name = rec.Name, ._diameter = rec.Diameter, .FileName = rec.File}
        End Function
    End Class

    Public Class MillRecord
        Public Property SafeRapidLevel As Single
        Public Property RapidDownTo As Single
        Public Property MaterialTop As Single
        Public Property FinalDepth As Single
        Public Property CutFeed As Single
        Public Property Stock As Single
        Public Property ChordError As Single
        Public Property NumberOfCuts As Integer
        Public Property XYCorners As Integer
        Public Property PolylineToolSide As Integer
        Public Property ProcessType2 As Integer
        Public Property DrillType As Integer
        Public Property RoughFinishUsePreviousMachining As Boolean
    End Class

    ''' <summary>
    ''' Machining settings. Each machining call makes one tool path per selected geometry of the
    ''' active drawing, with the selected tool and a copy of these settings.
    ''' </summary>
    Public Class MillDataItem
        Implements R.MillData

        Private ReadOnly _app As R.AppClass
        Public Data As New MillRecord With {.NumberOfCuts = 1}

        Public Sub New(app As R.AppClass)
            _app = app
        End Sub

        Public Function ToRecord() As MillRecord
            Return JsonConvert.DeserializeObject(Of MillRecord)(JsonConvert.SerializeObject(Data))
        End Function

        Public Shared Function FromRecord(app As R.AppClass, rec As MillRecord) As MillDataItem
            Return New MillDataItem(app) With {.Data = rec}
        End Function

        Public Property SafeRapidLevel As Single Implements R.MillData.SafeRapidLevel
            Get
                Return Data.SafeRapidLevel
            End Get
            Set(value As Single)
                Data.SafeRapidLevel = value
            End Set
        End Property

        Public Property RapidDownTo As Single Implements R.MillData.RapidDownTo
            Get
                Return Data.RapidDownTo
            End Get
            Set(value As Single)
                Data.RapidDownTo = value
            End Set
        End Property

        Public Property MaterialTop As Single Implements R.MillData.MaterialTop
            Get
                Return Data.MaterialTop
            End Get
            Set(value As Single)
                Data.MaterialTop = value
            End Set
        End Property

        Public Property FinalDepth As Single Implements R.MillData.FinalDepth
            Get
                Return Data.FinalDepth
            End Get
            Set(value As Single)
                Data.FinalDepth = value
            End Set
        End Property

        Public Property CutFeed As Single Implements R.MillData.CutFeed
            Get
                Return Data.CutFeed
            End Get
            Set(value As Single)
                Data.CutFeed = value
            End Set
        End Property

        Public Property Stock As Single Implements R.MillData.Stock
            Get
                Return Data.Stock
            End Get
            Set(value As Single)
                Data.Stock = value
            End Set
        End Property

        Public Property ChordError As Single Implements R.MillData.ChordError
            Get
                Return Data.ChordError
            End Get
            Set(value As Single)
                Data.ChordError = value
            End Set
        End Property

        Public Property NumberOfCuts As Integer Implements R.MillData.NumberOfCuts
            Get
                Return Data.NumberOfCuts
            End Get
            Set(value As Integer)
                Data.NumberOfCuts = value
            End Set
        End Property

        Public Property XYCorners As R.AcamCorners Implements R.MillData.XYCorners
            Get
                Return CType(Data.XYCorners, R.AcamCorners)
            End Get
            Set(value As R.AcamCorners)
                Data.XYCorners = CInt(value)
            End Set
        End Property

        Public Property PolylineToolSide As R.AcamToolSide Implements R.MillData.PolylineToolSide
            Get
                Return CType(Data.PolylineToolSide, R.AcamToolSide)
            End Get
            Set(value As R.AcamToolSide)
                Data.PolylineToolSide = CInt(value)
            End Set
        End Property

        Public Property ProcessType2 As R.AcamProcessType Implements R.MillData.ProcessType2
            Get
                Return CType(Data.ProcessType2, R.AcamProcessType)
            End Get
            Set(value As R.AcamProcessType)
                Data.ProcessType2 = CInt(value)
            End Set
        End Property

        Public Property DrillType As R.AcamDrillType Implements R.MillData.DrillType
            Get
                Return CType(Data.DrillType, R.AcamDrillType)
            End Get
            Set(value As R.AcamDrillType)
                Data.DrillType = CInt(value)
            End Set
        End Property

        Public Property RoughFinishUsePreviousMachining As Boolean Implements R.MillData.RoughFinishUsePreviousMachining
            Get
                Return Data.RoughFinishUsePreviousMachining
            End Get
            Set(value As Boolean)
                Data.RoughFinishUsePreviousMachining = value
            End Set
        End Property

        ''' <summary>Tool on the path's side: inside or outside for closed paths, left or right for open ones.</summary>
        Public Function RoughFinish() As R.Paths Implements R.MillData.RoughFinish
            Return Machine("RoughFinish", Function(g, rad)
                                              Dim side = ProfileSide(g)
                                              Return If(side = 0, g.Segs.Select(Function(s) s.Clone()).ToList(), Geo.Offset(g.Segs, rad, side))
                                          End Function)
        End Function

        ''' <summary>The tool runs one tool radius inside each closed path (outside for a path set to outside, an island).</summary>
        Public Function Pocket() As R.Paths Implements R.MillData.Pocket
            ' This stub makes only a single offset path one tool radius in from each closed
            ' geometry. AlphaCAM's pocketing clears the whole enclosed area.
            Return Machine("Pocket", Function(g, rad)
                                         If Not g.Closed Then Return Nothing
                                         Dim inward = If(g.CW, 1, -1)
                                         Return Geo.Offset(g.Segs, rad, If(g.ToolInOut = R.AcamToolInOut.acamOUTSIDE, -inward, inward))
                                     End Function)
        End Function

        ''' <summary>The tool centre follows the path.</summary>
        Public Function Engrave() As R.Paths Implements R.MillData.Engrave
            Return Machine("Engrave", Function(g, rad) g.Segs.Select(Function(s) s.Clone()).ToList())
        End Function

        Public Function CutPolylines() As R.Paths Implements R.MillData.CutPolylines
            Return Machine("CutPolylines", Function(g, rad)
                                               Dim side = CInt(Data.PolylineToolSide)
                                               Return If(side = 0, g.Segs.Select(Function(s) s.Clone()).ToList(), Geo.Offset(g.Segs, rad, side))
                                           End Function)
        End Function

        ''' <summary>One plunge at the centre of each selected path, from the material top to the final depth.</summary>
        Public Function DrillTap() As R.Paths Implements R.MillData.DrillTap
            Return Machine("DrillTap", Function(g, rad)
                                           Dim b = g.Box
                                           Dim cx = If(g.Segs.Count = 1 AndAlso g.Segs(0).IsArc, g.Segs(0).CX, (b.MinX + b.MaxX) / 2)
                                           Dim cy = If(g.Segs.Count = 1 AndAlso g.Segs(0).IsArc, g.Segs(0).CY, (b.MinY + b.MaxY) / 2)
                                           Return New List(Of Seg) From {Seg.Line(cx, cy, cx, cy, Data.MaterialTop, Data.FinalDepth)}
                                       End Function)
        End Function

        Private Function ProfileSide(g As PathItem) As Integer
            If g.Closed Then
                If g.ToolInOut = 0 Then Return 0
                Dim inward = If(g.CW, 1, -1)
                Return If(g.ToolInOut = R.AcamToolInOut.acamINSIDE, inward, -inward)
            End If
            Return CInt(g.ToolSide)
        End Function

        Private Function Machine(kind As String, make As Func(Of PathItem, Double, List(Of Seg))) As R.Paths
            Dim doc = _app.Doc
            Dim tool = _app.CurrentTool
            If tool Is Nothing Then Throw New InvalidOperationException("No tool selected.")
            Dim result As New PathList
            Dim selected = doc.Geos.Where(Function(p) p.Selected).ToList()
            If selected.Count = 0 Then Return result
            Dim opNo = doc.Tools.Select(Function(t) t.OpNumber).DefaultIfEmpty(0).Max() + 1
            For Each g In selected
                ' Each geometry gets one path, offset by the tool radius alone. Stock and
                ' NumberOfCuts are stored in the copied settings but never applied here, whereas
                ' AlphaCAM leaves the stock allowance on the part and splits the depth into that
                ' number of cuts.
                Dim segs = make(g, tool.Diameter / 2)
                If segs Is Nothing OrElse segs.Count = 0 Then Continue For
                Dim tp As New PathItem(doc, segs) With {
                    .IsTool = True, .Tool = tool, .Mill = FromRecord(_app, ToRecord()), .Operation = kind, .OpNumber = opNo,
                    .Name = tool.Name, .Color = g.Color, .LayerName = g.LayerName, .ToolInOut = g.ToolInOut, .ToolSide = g.ToolSide, .Lead = g.Lead}
                doc.AddPath(tp)
                result.Add(tp)
            Next
            Return result
        End Function
    End Class

    Public Class LeadDataItem
        Implements R.LeadData
    End Class

    ''' <summary>A list of operations (settings, tool, leads) saved as a JSON file.</summary>
    Public Class MillStyleItem
        Implements R.MillStyle

        Private ReadOnly _ops As New List(Of Object)

        Public Sub AddOp(MillData As R.MillData, MillTool As R.MillTool, LeadData As R.LeadData) Implements R.MillStyle.AddOp
            _ops.Add(New With {.Mill = TryCast(MillData, MillDataItem)?.ToRecord(), .Tool = TryCast(MillTool, ToolItem)?.ToRecord()})
        End Sub

        Public Sub SaveAs(FileName As String) Implements R.MillStyle.SaveAs
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(FileName))
            If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllText(FileName, JsonConvert.SerializeObject(New With {.Operations = _ops}, Formatting.Indented))
        End Sub
    End Class
End Namespace
