' Builds AlphaCAM nesting jobs from rectangular or named parts, exports the nest result, saves
' mill styles and offcuts, and summarises toolpaths per sheet. NestParts starts a fresh drawing,
' turns each valid Sheet into a path through CreatePartPath, which falls back to
' CreateRectanglePart and MarkInnerSheet, then registers the sheets and runs the nest. The
' machining and summary helpers work on whatever drawing and nest are active afterwards, matching
' toolpaths to sheets by their extent centre. All members share the module's single AcamApp
' reference, and many properties are reached by late-bound CallByName calls whose member names
' come from StringTable.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports ACAMNESTLib
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
Module NestingService

    ' ALPHACAM INSTANCE
    Private ReadOnly AcamApp As AlphaCAMRouter.App = AppState.RouterApp

#Region "TAB 3 - NESTING HELPER"

    ' --- NESTING AND DRAWING SECTION ---

    ''' <summary>
    ''' Verilen parça bilgileriyle yeni bir çalışma (nesting) oluşturur.
    ''' </summary>
    ''' <param name="nestDataName">Yeni nesting'e verilecek isim</param>
    ''' <param name="partName">Parça Adı</param>
    ''' <param name="width">Parça Uzunluğu</param>
    ''' <param name="height">Parça Genişliği</param>
    ''' <param name="innerMargin">İç sheet için oran bilgisi</param>
    Public Sub NestSingleRectangle(nestDataName As String, partName As String, width As Double, height As Double, Optional innerMargin As SheetPart = Nothing)
        ' Wraps one rectangle in a single-item list so it goes through the same path as NestParts;
        ' Count is 0, so the sheet name always takes the zero-count placeholder text.
        Dim part As New Sheet()
        part.Name = partName
        part.Width = width
        part.Height = height
        part.Count = 0
        Dim parts As New List(Of Sheet) From {part}
        NestParts(nestDataName, parts, innerMargin)
    End Sub

    ''' <summary>
    ''' Bir koleksiyonu kullanarak yeni bir çalışma (NestData) oluşturur.
    ''' </summary>
    Public Sub NestParts(nestDataName As String, parts As IEnumerable(Of Sheet), Optional innerMargin As SheetPart = Nothing)
        Try
            ' A new drawing is started before ActiveDrawing is read, so the nest is built on an
            ' empty drawing.
            AcamApp.[New]()
            Dim acamDrawing As AlphaCAMRouter.Drawing = AcamApp.ActiveDrawing
            If acamDrawing Is Nothing Then Throw New InvalidOperationException(StringTable.CachedString424())

            Dim nestData As NestData = CType(acamDrawing.CreateNestData(nestDataName), NestData)
            ' sheetCount counts only the parts actually added; invalid or Nothing entries are
            ' skipped and do not move the X position.
            Dim sheetCount As Integer = 0
            Dim sheetPositionX As Double = 0
            If parts IsNot Nothing Then
                For Each part As Sheet In parts
                    If part IsNot Nothing AndAlso part.IsValid() Then
                        Dim sheetPath As AlphaCAMRouter.Path = CreatePartPath(acamDrawing, part, sheetPositionX, 0, innerMargin)
                        ' The name is formatted with the invariant culture so widths and heights
                        ' use a dot as decimal separator; a blank Code and a zero Count are
                        ' replaced by fixed StringTable texts.
                        sheetPath.Name = String.Format(CultureInfo.InvariantCulture, StringTable.CachedString425(), If(String.IsNullOrWhiteSpace(part.Code), StringTable.CachedString426(), part.Code), part.Width, part.Height, If(part.Count = 0, StringTable.CachedString427(), part.Count.ToString()))
                        ' The material is a late-bound property of the first material in the
                        ' drawing; with no materials the late-bound call fails and surfaces as the
                        ' wrapped exception below. The value from GetGlueThickness is passed as
                        ' the third argument.
                        nestData.AddSheet(sheetPath, CStr(CallByName(acamDrawing.Materials.Cast(Of Object)().ElementAtOrDefault(0), StringTable.CachedString428(), CallType.Get)), GetGlueThickness(), part.Count)

                        sheetCount += 1
                        ' Sheets are laid out left to right with a 200 unit gap, e.g. widths 1000
                        ' and 800 place the first at X 0, the second at 1200 and a third at 2200.
                        sheetPositionX += part.Width + 200
                    End If
                Next
            End If

            ' Thrown inside the Try, so this message also reaches the caller wrapped with the
            ' prefix below.
            If sheetCount = 0 Then Throw New InvalidOperationException(StringTable.CachedString429())
            nestData.DoNest()
            acamDrawing.ZoomAll()
        Catch ex As Exception
            ' Every failure, including the checks above, is rethrown as InvalidOperationException
            ' with a fixed prefix and the original as inner exception.
            Throw New InvalidOperationException(StringTable.CachedString430() & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mevcut çalışmadaki (Nesting) yerleşim bilgisini verilen klasöre bir dosya olarak kaydeder.
    ''' </summary>
    ''' <param name="folderPath">Kaydedilecek klasörün yolu.</param>
    Public Sub ExportNestingReport(folderPath As String)
        Try
            ' The nesting object is reached by late binding; the same property is read again in
            ' CreatePartPath.
            Dim nesting As Object = CallByName(AcamApp.Nesting, StringTable.CachedString431(), CallType.Get)
            Dim dosyaYolu As String = Path.Combine(folderPath, StringTable.CachedString432())
            ' Creates the folder if needed; this is a no-op when it already exists, so export
            ' works into existing folders.
            Directory.CreateDirectory(folderPath)

            ' StreamWriter kullanarak her satırı okunabilir formatta kaydet
            Using writer As New StreamWriter(dosyaYolu, False, Encoding.Default)
                ' The collection is 1-based, and its property is re-read through CallByName on
                ' each iteration; the writer overwrites any earlier file using the system default
                ' encoding.
                For i As Integer = 1 To CInt(CallByName(CallByName(nesting, StringTable.CachedString433(), CallType.Get), StringTable.CachedString434(), CallType.Get))
                    ' Nesting nesnesinden bir satır verisini alır
                    Dim satir As Object = CallByName(CallByName(nesting, StringTable.CachedString433(), CallType.Get), StringTable.CachedString435(), CallType.Get, i)
                    writer.WriteLine(CStr(CallByName(satir, StringTable.CachedString428(), CallType.Get)))
                Next
            End Using
        Catch ex As Exception
            ' Unlike the machining helpers, export errors are thrown to the caller rather than
            ' shown in a message box.
            Throw New InvalidOperationException(StringTable.CachedString436() & ex.Message, ex)
        End Try
    End Sub

    ' --- GEOMETRY CREATION FUNCTIONS ---

    ''' <summary>
    ''' Tek bir parçanın yol (path) nesnesini oluşturur.
    ''' </summary>
    Private Function CreatePartPath(acamDrawing As AlphaCAMRouter.Drawing, part As Sheet, offsetX As Double, offsetY As Double, innerMargin As SheetPart) As AlphaCAMRouter.Path
        ' A blank name or one equal to a fixed StringTable text, compared case-insensitively after
        ' trimming, means a plain rectangle.
        If String.IsNullOrWhiteSpace(part.Name) OrElse String.Equals(part.Name.Trim(), StringTable.GetString183(), StringComparison.OrdinalIgnoreCase) Then
            Return CreateRectanglePart(acamDrawing, part, offsetX, offsetY, innerMargin)
        End If

        Dim nestingObject As Object = CallByName(AcamApp.Nesting, StringTable.CachedString431(), CallType.Get)
        ' Any other name is looked up as a named part in the nesting object; Nothing means the
        ' part is unknown and stops the whole nest.
        Dim partObject As Object = CallByName(nestingObject, StringTable.CachedString437(), CallType.Get, part.Name)
        If partObject Is Nothing Then Throw New InvalidOperationException(StringTable.CachedString438() & part.Name)

        CallByName(partObject, StringTable.CachedString439(), CallType.Method, offsetX, offsetY)
        ' Relies on the late-bound call having appended its geometry last; with an empty
        ' Geometries collection ElementAtOrDefault yields Nothing.
        Return DirectCast(acamDrawing.Geometries.Cast(Of Object)().ElementAtOrDefault(acamDrawing.Geometries.Count - 1), AlphaCAMRouter.Path)
    End Function

    ''' <summary>
    ''' Standart bir dikdörtgen olarak oluşturulacak parçaları işler.
    ''' </summary>
    Private Function CreateRectanglePart(acamDrawing As AlphaCAMRouter.Drawing, part As Sheet, offsetX As Double, offsetY As Double, innerMargin As SheetPart) As AlphaCAMRouter.Path
        ' 1) Dış (stok) dikdörtgen
        Dim outerRect As AlphaCAMRouter.Path = acamDrawing.CreateRectangle(offsetX, offsetY, offsetX + part.Width, offsetY + part.Height)
        ' The outer rectangle is the stock sheet and is the only path returned to NestParts.
        outerRect.Color = AlphaCAMRouter.AcamColor.acamYELLOW
        outerRect.Sheet = True

        Dim innerOffsetX As Double, innerOffsetY As Double, innerLength As Double, innerWidth As Double

        ' 2) Met Metni varsa → doğrudan ondan al
        If Not String.IsNullOrWhiteSpace(part.Code) Then
            ' A part with Code takes precedence over innerMargin: when unclamped it gets no inner
            ' sheet at all, even if a margin was supplied.
            If Not part.Clamped Then
                Return outerRect
            End If
            innerOffsetX = part.OffsetX
            innerOffsetY = part.OffsetY
            ' PartWidth becomes the inner length along X and PartHeight the inner width along Y,
            ' offset from the outer sheet's corner.
            innerLength = part.PartWidth
            innerWidth = part.PartHeight
        ElseIf innerMargin IsNot Nothing AndAlso innerMargin.HasArea() Then
            ' 3) Met Metni yoksa kullanıcı oranından otomatik hesapla
            innerLength = part.Width * innerMargin.Ratio()
            innerWidth = part.Height * innerMargin.Ratio()
            ' The inner rectangle is centred, e.g. width 1000 with a ratio of 0.9 gives length 900
            ' and offset (1000 - 900) / 2 = 50 on each side.
            innerOffsetX = (part.Width - innerLength) / 2
            innerOffsetY = (part.Height - innerWidth) / 2
        Else
            Return outerRect
        End If

        ' 4) İç sheet çiz
        Dim ix1 As Double = offsetX + innerOffsetX
        Dim iy1 As Double = offsetY + innerOffsetY
        ' The inner rectangle stays in the drawing but is not flagged as a sheet; it is identified
        ' only by the attribute set in MarkInnerSheet.
        Dim innerRect As AlphaCAMRouter.Path = acamDrawing.CreateRectangle(ix1, iy1, ix1 + innerLength, iy1 + innerWidth)
        innerRect.Color = AlphaCAMRouter.AcamColor.acamYELLOW
        MarkInnerSheet(innerRect)

        Return outerRect
    End Function

    ''' <summary>
    ''' İç sheet yolunu bir öznitelik ile işaretler.
    ''' </summary>
    Private Sub MarkInnerSheet(ByVal path As AlphaCAMRouter.Path)
        ' The attribute name comes from StringTable; the value 1 is the marker.
        path.Attribute(StringTable.CachedString440()) = 1
    End Sub

    ''' <summary>
    ''' Reads the main form's combo text with the current culture's number format; a missing combo,
    ''' empty or non-numeric text all give 18.0.
    ''' </summary>
    Private Function GetGlueThickness() As Double
        ' GlueCombobox'tan değer al, yoksa varsayılan 18mm
        If My.Forms.MainForm.GlueComboBox Is Nothing Then Return 18.0
        Dim val As Double
        If Double.TryParse(My.Forms.MainForm.GlueComboBox.Text, val) Then Return val
        Return 18.0
    End Function

#End Region

#Region "TAB 4 - MACHINING HELPER"

    ' --- MACHINING FUNCTIONS ---

    ''' <summary>
    ''' Belirtilen isimdeki takımla bir freze stili oluşturur ve kaydeder.
    ''' </summary>
    Public Sub SaveMillStyle(toolName As String, feedRate As Double, setupName As String)
        Try
            ' MillData nesnesini oluştur ve temel parametreleri ayarla
            Dim millData As AlphaCAMRouter.MillData = AcamApp.CreateMillData()
            Dim glueData As Double = GetGlueThickness()

            If feedRate > 0 Then
                ' A feed of zero or less leaves the MillData default cut feed untouched.
                millData.CutFeed = CSng(feedRate)
            End If

            millData.SafeRapidLevel = ToolpathOperations.GetSafeRapidLevel()
            millData.RapidDownTo = ToolpathOperations.GetRapidDownLevel()
            millData.MaterialTop = ToolpathOperations.GetMaterialTop()
            ' Final depth is derived from the same glue thickness value used when adding sheets.
            millData.FinalDepth = ToolpathOperations.GetFinalDepth(glueData)
            millData.ProcessType2 = CType(1, AlphaCAMRouter.AcamProcessType)

            ' Searches all subfolders under the tool data folder for a file named after the tool
            ' plus a fixed extension and takes the first match.
            Dim toolFile As String = Directory.GetFiles(AppState.RouterApp.LicomdatPath & StringTable.CachedString441(), toolName & StringTable.GetString133(), SearchOption.AllDirectories).FirstOrDefault()
            If String.IsNullOrEmpty(toolFile) Then
                MsgBox(Messages.Format(Messages.Text26, toolName))
                ' Returns without creating or saving a style when no tool file is found.
                Return
            End If

            Dim millTool As AlphaCAMRouter.MillTool = AcamApp.SelectTool(toolFile)
            Dim leadData As AlphaCAMRouter.LeadData = AcamApp.CreateLeadData()
            Dim millStyle As AlphaCAMRouter.MillStyle = AcamApp.CreateMillStyle()
            ' The style holds exactly one operation built from this MillData, tool and default
            ' lead data.
            millStyle.AddOp(millData, millTool, leadData)

            Dim fullPath As String = AcamApp.LicomdirPath & StringTable.CachedString442() & setupName & StringTable.CachedString443()
            ' Saved under LicomdirPath with setupName between a fixed folder part and a fixed
            ' extension; an existing style of that name is passed straight to SaveAs.
            millStyle.SaveAs(fullPath)
        Catch ex As Exception
            ' Errors here are reported in a message box and not rethrown, so callers cannot detect
            ' failure.
            MsgBox(Messages.Format(Messages.Text31, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Aktif yerleşimden artık parçaları oluşturur ve verilen isimle kaydeder.
    ''' </summary>
    ''' <param name="fileName">Kaydedilecek dosyanın adı.</param>
    ''' <param name="minWidth"></param>
    ''' <param name="minHeight"></param>
    Public Sub MakeOffcutsForNest(fileName As String, minWidth As Double, minHeight As Double)
        Try
            ' Uses AppState.RouterApp directly rather than the module field.
            Dim thisNesting As ACAMNESTLib.Nesting = CType(AppState.RouterApp.Nesting, ACAMNESTLib.Nesting)
            If thisNesting Is Nothing Then
                MsgBox(Messages.Text69)
                Return
            End If
            ' The file path is built with the same folder and extension parts as SaveMillStyle,
            ' with fileName in place of setupName.
            Dim filePath As String = AcamApp.LicomdirPath & StringTable.CachedString442() & fileName & StringTable.CachedString443()
            ' minWidth and minHeight are passed through unchanged as the offcut size limits.
            thisNesting.MakeOffcuts(minWidth, minHeight, CType(2, OffcutType), True, CType(2, CutOffcutSide), filePath)
        Catch ex As Exception
            MsgBox(Messages.Format(Messages.Text74, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Both lists are replaced with new instances, so the caller always gets non-null lists, empty
    ''' when there is no drawing or nest information.
    ''' </summary>
    Private Sub CollectSheetRects(ByRef names As List(Of String), ByRef rects As List(Of RectangleF))
        names = New List(Of String)()
        rects = New List(Of RectangleF)()
        Dim acamDrawing As AlphaCAMRouter.Drawing = AcamApp.ActiveDrawing
        If acamDrawing IsNot Nothing Then
            Dim nestInfo As NestInformation = CType(acamDrawing.GetNestInformation(), NestInformation)
            If nestInfo IsNot Nothing Then
                ' Sheets are 1-based in the loop but read by zero-based position through
                ' ElementAtOrDefault.
                For i As Integer = 1 To nestInfo.Sheets.Count
                    Dim nestSheet As NestSheet = DirectCast(nestInfo.Sheets.Cast(Of Object)().ElementAtOrDefault(i - 1), NestSheet)
                    If nestSheet IsNot Nothing Then
                        Dim sheetPath As AlphaCAMRouter.Path = CType(nestSheet.Path, AlphaCAMRouter.Path)
                        Dim minX, minY, maxX, maxY As Double
                        ' Sheets whose path or extent is unavailable are skipped, so names and
                        ' rects stay parallel, yet their indices may not match sheet positions in
                        ' the nest.
                        If sheetPath IsNot Nothing AndAlso sheetPath.GetFeedExtent(minX, minY, maxX, maxY) Then
                            names.Add(nestSheet.Name)
                            rects.Add(New RectangleF(CSng(minX), CSng(minY), CSng(maxX - minX), CSng(maxY - minY)))
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first rectangle containing the centre of the toolpath's extent, edges included;
    ''' e.g. extent X 100 to 300 and Y 50 to 150 gives centre (200, 100). Returns -1 when the extent
    ''' cannot be read or no rectangle matches.
    ''' </summary>
    Private Function FindSheetIndex(toolPath As AlphaCAMRouter.Path, rects As List(Of RectangleF)) As Integer
        Dim minX, minY, maxX, maxY As Double
        If Not toolPath.GetFeedExtent(minX, minY, maxX, maxY) Then
            Return -1
        End If
        Dim centerX As Double = (minX + maxX) / 2
        Dim centerY As Double = (minY + maxY) / 2
        For i As Integer = 0 To rects.Count - 1
            Dim rect As RectangleF = rects(i)
            If centerX >= rect.Left AndAlso centerX <= rect.Right AndAlso centerY >= rect.Top AndAlso centerY <= rect.Bottom Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function BuildNestSummary() As String
        Try
            Dim acamDrawing As AlphaCAMRouter.Drawing = AcamApp.ActiveDrawing
            ' Each early exit below returns the same StringTable value, so the caller cannot tell
            ' which check failed.
            If acamDrawing Is Nothing Then Return StringTable.GetString8()

            Dim toolPaths As AlphaCAMRouter.Paths = acamDrawing.ToolPaths
            If toolPaths Is Nothing Then Return StringTable.GetString8()

            Dim toolPathCount As Integer = toolPaths.Count
            Dim nestInfo As NestInformation = CType(acamDrawing.GetNestInformation(), NestInformation)
            If nestInfo Is Nothing Then Return StringTable.GetString8()

            Dim sheetCount As Integer = nestInfo.Sheets.Count
            If sheetCount = 0 Then Return StringTable.GetString8()

            Dim sheetNames(sheetCount - 1) As String
            Dim sheetRects(sheetCount - 1) As RectangleF
            ' sheetCounters keeps a running count per sheet, so the second matching toolpath on a
            ' sheet is reported with 2.
            Dim sheetCounters(sheetCount - 1) As Integer

            For i As Integer = 1 To sheetCount
                Dim sheetObject As Object = nestInfo.Sheets.Cast(Of Object)().ElementAtOrDefault(i - 1)
                If sheetObject IsNot Nothing Then
                    sheetNames(i - 1) = CStr(CallByName(sheetObject, StringTable.CachedString428(), CallType.Get))
                    Dim sheetPath As AlphaCAMRouter.Path = CType(CallByName(sheetObject, StringTable.CachedString444(), CallType.Get), AlphaCAMRouter.Path)
                    Dim minX, minY, maxX, maxY As Double
                    If sheetPath IsNot Nothing AndAlso sheetPath.GetFeedExtent(minX, minY, maxX, maxY) Then
                        ' A sheet without a readable extent keeps the default empty rectangle at
                        ' the origin, which only a toolpath centred exactly there can match.
                        sheetRects(i - 1) = New RectangleF(CSng(minX), CSng(minY), CSng(maxX - minX), CSng(maxY - minY))
                    End If
                End If
            Next

            Dim sb As New StringBuilder()
            For j As Integer = 1 To toolPathCount
                Dim toolPath As AlphaCAMRouter.Path = toolPaths.Item(j)
                If toolPath IsNot Nothing Then
                    Dim pathName As String = toolPath.Name
                    Dim minX, minY, maxX, maxY As Double
                    ' Only toolpaths whose name contains a fixed StringTable text, ignoring case,
                    ' and whose extent is readable are reported.
                    If Not String.IsNullOrEmpty(pathName) AndAlso pathName.IndexOf(StringTable.GetString256(), StringComparison.OrdinalIgnoreCase) >= 0 AndAlso toolPath.GetFeedExtent(minX, minY, maxX, maxY) Then
                        Dim centerX As Double = (minX + maxX) / 2
                        Dim centerY As Double = (minY + maxY) / 2
                        For k As Integer = 0 To sheetCount - 1
                            Dim rect As RectangleF = sheetRects(k)
                            ' Same centre-in-rectangle test as FindSheetIndex; Top and Bottom are
                            ' the rectangle's smaller and larger Y values.
                            If centerX >= rect.Left AndAlso centerX <= rect.Right AndAlso centerY >= rect.Top AndAlso centerY <= rect.Bottom Then
                                sheetCounters(k) += 1
                                If sb.Length > 0 Then
                                    sb.Append(StringTable.CachedString445())
                                End If
                                ' Each entry holds sheet name, sheet width and height, the
                                ' per-sheet counter, then the toolpath extent relative to the
                                ' sheet's corner, all numbers formatted with one fixed
                                ' invariant-culture format; entries are joined by a separator
                                ' text.
                                sb.Append(sheetNames(k)).Append(StringTable.CachedString446()).Append(rect.Width.ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture)).Append(StringTable.CachedString446()).Append(rect.Height.ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture)).Append(StringTable.CachedString446()).Append(sheetCounters(k)).Append(StringTable.CachedString446()).Append((minX - rect.Left).ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture)).Append(StringTable.CachedString446()).Append((minY - rect.Top).ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture)).Append(StringTable.CachedString446()).Append((maxX - rect.Left).ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture)).Append(StringTable.CachedString446()).Append((maxY - rect.Top).ToString(StringTable.CachedString447(), CultureInfo.InvariantCulture))
                                ' A toolpath is counted on the first matching sheet only.
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
            Return sb.ToString()
        Catch ex As Exception
            ' Failures become a returned text with a fixed prefix and the message instead of an
            ' exception.
            Return StringTable.CachedString448() & ex.Message
        End Try
    End Function

#End Region

End Module

End Namespace
