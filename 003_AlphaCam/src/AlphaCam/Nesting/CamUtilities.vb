Imports System.Globalization
Imports AlphaCAMRouter
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' Offsets, finds and deletes AlphaCAM router paths in the active drawing, and reads settings and
''' tool data from grids and fields on MainForm. OffsetPath and OffsetPathAuto both pick a tool side
''' before calling the path's own offset methods: OffsetPath maps side text through GetToolSide,
''' while OffsetPathAuto derives the side from the path's geometry. LookupGridValue is the shared
''' key lookup behind ValidateSettings. ReadToolRow turns one tool grid row into a ToolRow through
''' ToSafeDouble, ToPassCount and ParseDirection. ShowBalloonTip shows a tray notification and
''' removes the icon after a delay.
''' </summary>
Friend Module CamUtilities

    Private ReadOnly Property CurrentDrawing As AlphaCAMRouter.Drawing
        Get
            ' The null-conditional operator makes this Nothing when no router app is set, instead
            ' of throwing.
            Return AppState.RouterApp?.ActiveDrawing
        End Get
    End Property

    Private Function GetToolSide(side As String) As AcamToolSide
        ' A Nothing side falls back to a table default before trimming, and lowercasing makes the
        ' later matches case-insensitive.
        Dim value = If(side, StringTable.GetString8()).Trim().ToLowerInvariant()
        ' Two exact matches or one prefix select the right side, and any other text, including
        ' empty, falls through to the left side.
        If value = StringTable.GetString991() OrElse value = StringTable.CachedString382() OrElse value.StartsWith(StringTable.GetString992()) Then
            Return AcamToolSide.acamRIGHT
        End If
        Return AcamToolSide.acamLEFT
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing path or a zero tolerans, but a negative tolerans is passed
    ''' through as is. Corner is used only by the temporary branch.
    ''' </summary>
    Public Function OffsetPath(sourcePath As Path, side As String, tolerans As Double, Optional Corner As AcamCorners = 0, Optional temporary As Boolean = False) As Path
        ' Eğer path nothing ise veya tolerans 0 ise işlem yapma
        If sourcePath Is Nothing OrElse tolerans = 0 Then
            Return Nothing
        End If
        ' Taraf belirle
        Dim toolSide As AcamToolSide = GetToolSide(side)

        If temporary = False Then
            ' Basit offset uygula
            Dim newPath As Path = sourcePath.OffsetSimple(tolerans, toolSide)

            Return newPath
        Else
            ' Geçici offset oluştur, ilk yolu sakla
            Dim tempPaths = sourcePath.OffsetTemporary(tolerans, toolSide, Corner)
            If tempPaths Is Nothing OrElse tempPaths.Count = 0 Then
                Return Nothing
            End If
            ' The collection is 1-based, as in the loops below, and only the first of the offset
            ' results is returned.
            Dim tempPath As Path = tempPaths.Item(1)
            tempPath.StoreTemporary()
            Return tempPath
        End If
    End Function

    ''' <summary>
    ''' Picks the side from winding so that outward means the same for either direction. For
    ''' example, a closed CW path with outward True gets acamLEFT and a CCW one gets acamRIGHT. Open
    ''' paths ignore outward and use openRight. sourcePath is not null-checked.
    ''' </summary>
    Public Function OffsetPathAuto(sourcePath As Path, offset As Double, Optional outward As Boolean = True, Optional openRight As Boolean = True) As Paths
        Dim toolSide As AcamToolSide

        If sourcePath.Closed Then
            If sourcePath.CW Then
                toolSide = If(outward, AcamToolSide.acamLEFT, AcamToolSide.acamRIGHT)
            Else
                toolSide = If(outward, AcamToolSide.acamRIGHT, AcamToolSide.acamLEFT)
            End If
        Else
            toolSide = If(openRight, AcamToolSide.acamRIGHT, AcamToolSide.acamLEFT)
        End If
        ' Unlike OffsetPath, a zero offset is not short-circuited here.
        Return sourcePath.Offset(offset, toolSide)
    End Function

    ''' <summary>
    ''' Scans every geometry of the active drawing by index and keeps those whose attribute,
    ''' converted to text, equals attributeValue exactly, with a case-sensitive ordinal comparison.
    ''' The result is a new collection created by the drawing, and it is empty when nothing matches.
    ''' </summary>
    Public Function FindPathsByAttribute(camApp As AlphaCAMRouter.App, attributeName As String, attributeValue As String) As Paths
        Dim drawing = camApp.ActiveDrawing
        Dim geom = drawing.Geometries
        Dim result As Paths = drawing.CreatePathCollection()

        For i As Integer = 1 To geom.Count
            Dim p = geom.Item(i)
            If p Is Nothing Then Continue For

            Dim attr = p.Attribute(attributeName)
            If attr IsNot Nothing Then
                If String.Equals(CStr(attr), attributeValue, StringComparison.Ordinal) Then
                    ' The reference check keeps the same path from being added twice. The cost
                    ' grows with the square of the number of matches.
                    If Not ContainsPath(result, p) Then
                        result.Add(p)
                    End If
                End If
            End If
        Next

        Return result
    End Function

    ' Aynı referanslı path var mı diye bakar (contain)
    Private Function ContainsPath(px As Paths, p As Path) As Boolean
        ' A missing collection or path counts as not contained.
        If px Is Nothing OrElse p Is Nothing Then
            Return False
        End If

        Dim s = px.Count
        Dim i As Integer
        For i = 1 To s
            ' Is compares object references, so two distinct objects are never treated as the same
            ' path.
            If px.Item(i) Is p Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' ByRef lets the method clear the caller's variable. A failing Delete is swallowed, and the
    ''' variable is still set to Nothing.
    ''' </summary>
    Public Sub DeletePath(ByRef targetPath As Path)
        If targetPath Is Nothing Then
            Return
        End If

        Try
            targetPath.Delete()
        Catch

        End Try

        targetPath = Nothing
    End Sub
    Public Sub DeletePaths(ByRef collection As Paths)
        If collection Is Nothing Then
            Return
        End If

        Try
            Dim i As Integer
            ' Walks from Count down to 1, so the indices still to visit stay valid if a deletion
            ' shrinks the collection.
            For i = collection.Count To 1 Step -1
                Dim p = collection.Item(i)
                If p Is Nothing Then Continue For
                Try
                    p.Delete()
                Catch
                End Try
            Next i
        Catch
        End Try

        ' The caller's reference is cleared even if some deletions failed.
        collection = Nothing
    End Sub

    ''' <summary>
    ''' Finds the grid by name anywhere under MainForm (recursive Find) and returns column 1 of the
    ''' first row whose column 0, trimmed, matches Anahtar ignoring case; for example, key " Width "
    ''' matches a cell holding "width". If the grid is missing, no row matches, or the cell is
    ''' Nothing, the result is varsayilan. Anahtar must not be Nothing.
    ''' </summary>
    Public Function LookupGridValue(Anahtar As String, Optional varsayilan As String = "0") As String
        ' Ayar tablosundan anahtara karşılık gelen değeri oku
        Dim grid As DataGridView = DirectCast(My.Forms.MainForm.Controls.Find(StringTable.GetString867(), True).FirstOrDefault, DataGridView)
        If grid IsNot Nothing Then
            For Each row As DataGridViewRow In grid.Rows
                If Not row.IsNewRow AndAlso row.Cells(0).Value IsNot Nothing AndAlso row.Cells(0).Value.ToString().Trim.Equals(Anahtar.Trim(), StringComparison.OrdinalIgnoreCase) Then
                    ' Only a Nothing cell falls back to varsayilan, so an empty-string cell
                    ' returns an empty string.
                    Return If(row.Cells(1).Value?.ToString(), varsayilan)
                End If
            Next
        End If
        Return varsayilan
    End Function

    ' Ölçü ve aşama ayarlarını doğrula
    Public Function ValidateSettings() As Boolean
        ' Sizes come from the form's text boxes, and minimums come from the settings grid with a
        ' table default. A minimum of zero or less disables its check. For example, minWidth 300
        ' with w 250 fails.
        Dim w As Double = NumericText.ParseNumber(My.Forms.MainForm.PartWidthTextBox.Text)
        Dim h As Double = NumericText.ParseNumber(My.Forms.MainForm.PartLength.Text)

        Dim minWidth As Double = NumericText.ParseNumber(LookupGridValue(StringTable.GetString993(), StringTable.GetString47()))
        Dim minHeight As Double = NumericText.ParseNumber(LookupGridValue(StringTable.GetString994(), StringTable.GetString47()))

        If minWidth > 0 AndAlso w < minWidth Then Return False

        If minHeight > 0 AndAlso h < minHeight Then Return False

        ' If the stage control is missing or is not a ComboBox, stage keeps its default.
        Dim stage As String = StringTable.GetString8()
        Try
            Dim stageControl = My.Forms.MainForm.Controls.Find(StringTable.GetString94(), True).FirstOrDefault
            If stageControl IsNot Nothing Then
                stage = DirectCast(stageControl, ComboBox).Text
            End If
        Catch
        End Try
        ' The pair check runs only when the stage text contains one of three table values, matched
        ' as substrings ignoring case.
        If stage.IndexOf(StringTable.GetString995(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse stage.IndexOf(StringTable.GetString304(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse stage.IndexOf(StringTable.GetString996(), StringComparison.OrdinalIgnoreCase) >= 0 Then
            Dim x As Integer = CInt(NumericText.ParseNumber(LookupGridValue(StringTable.GetString351(), StringTable.GetString350())))
            Dim y As Integer = CInt(NumericText.ParseNumber(LookupGridValue(StringTable.GetString349(), StringTable.GetString352())))
            ' Fails only when exactly one value is zero and the other is positive. For example,
            ' x=0 and y=3 fails, while 0/0 and 2/3 pass. CInt rounds half to even.
            If (x = 0 AndAlso y > 0) OrElse (y = 0 AndAlso x > 0) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing grid, an out-of-range index, or the new-row placeholder. Cells
    ''' are read by column name, and a Nothing Enabled value converts to False.
    ''' </summary>
    Public Function ReadToolRow(grid As DataGridView, index As Integer) As ToolRow
        If grid Is Nothing OrElse index < 0 OrElse index >= grid.Rows.Count Then Return Nothing
        Dim row = grid.Rows(index)
        If row.IsNewRow Then Return Nothing

        Return New ToolRow With {
                    .Enabled = Convert.ToBoolean(row.Cells(StringTable.GetString324()).Value),
                    .ToolName = row.Cells(StringTable.GetString997()).Value?.ToString(),
                    .Diameter = ToSafeDouble(row.Cells(StringTable.GetString328()).Value),
                    .Feedrate = ToSafeDouble(row.Cells(StringTable.GetString998()).Value),
                    .Depth = ToSafeDouble(row.Cells(StringTable.GetString327()).Value),
                    .Passes = ToPassCount(row.Cells(StringTable.GetString999()).Value),
                    .Corners = row.Cells(StringTable.GetString1000()).Value?.ToString(),
                    .Layer = row.Cells(StringTable.GetString326()).Value?.ToString(),
                    .Direction = ParseDirection(row.Cells(StringTable.GetString1001()).Value?.ToString())
                    }
    End Function

    ''' <summary>
    ''' NaN and infinity become 0, so stored tool numbers are always finite.
    ''' </summary>
    Private Function ToSafeDouble(v As Object) As Double
        Dim d As Double = NumericText.ParseObject(v)
        If Double.IsNaN(d) OrElse Double.IsInfinity(d) Then Return 0.0
        Return d
    End Function

    ''' <summary>
    ''' Clamps to 1..Short.MaxValue before converting. For example, 0 gives 1, 40000 gives 32767,
    ''' and 2.5 gives 2 because CShort rounds half to even.
    ''' </summary>
    Private Function ToPassCount(v As Object) As Short
        Dim d As Double = ToSafeDouble(v)
        If d < 1 Then d = 1
        If d > Short.MaxValue Then d = Short.MaxValue
        Return CShort(d)
    End Function

    ''' <summary>
    ''' Returns 1, -1 or 0, and blank text gives 0. The text is lowercased with a table-named
    ''' culture, and a chain of pairwise replacements normalises characters before any comparison.
    ''' </summary>
    Private Function ParseDirection(text As String) As Integer
        If String.IsNullOrWhiteSpace(text) Then Return 0
        Dim v = text.Trim().ToLower(New CultureInfo(StringTable.CachedString385()))
        v = v.Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString270(), StringTable.GetString269()).Replace(StringTable.GetString267(), StringTable.GetString266()).Replace(StringTable.GetString276(), StringTable.GetString275()).Replace(StringTable.GetString261(), StringTable.GetString260()).Replace(StringTable.GetString273(), StringTable.GetString272())

        If v = StringTable.GetString68() Then Return 1
        If v = StringTable.GetString312() Then Return -1
        If v = StringTable.GetString47() Then Return 0

        ' Exact matches are checked first, then substrings in order, so text containing both a 1
        ' token and a -1 token yields 1.
        If v.Contains(StringTable.GetString1002()) OrElse v.Contains(StringTable.GetString314()) OrElse v.Contains(StringTable.GetString1003()) Then Return 1
        If v.Contains(StringTable.GetString1004()) OrElse v.Contains(StringTable.GetString316()) OrElse v.Contains(StringTable.GetString1005()) Then Return -1
        If v.Contains(StringTable.GetString1006()) OrElse v.Contains(StringTable.GetString1007()) Then Return 0
        Return 0
    End Function

    ''' <summary>
    ''' Async Sub returns to the caller at the first Await, so the caller is not blocked. With the
    ''' default sure of 5, the tip lasts 5000 ms and the icon is removed after 5500 ms. Each call
    ''' creates its own icon.
    ''' </summary>
    Public Async Sub ShowBalloonTip(baslik As String, Mesaj As String, Optional sure As Integer = 5)
        ' Tray ikonu oluştur ve mesajı göster
        Dim trayIcon As New NotifyIcon()
        trayIcon.Icon = System.Drawing.SystemIcons.Information
        trayIcon.Visible = True
        trayIcon.BalloonTipTitle = baslik
        trayIcon.BalloonTipText = Mesaj
        trayIcon.BalloonTipIcon = ToolTipIcon.Info
        trayIcon.ShowBalloonTip(sure * 1000)

        ' Mesajı gösterdikten sonra tray ikonu temizle
        Await Task.Delay(sure * 1000 + 500)
        ' Hiding the icon before Dispose removes it from the tray.
        trayIcon.Visible = False
        trayIcon.Dispose()
    End Sub

    ''' <summary>
    ''' Plain holder filled by ReadToolRow. Passes is at least 1, and Direction is 1, -1 or 0.
    ''' </summary>
    Public Class ToolRow
        Public Property Enabled As Boolean
        Public Property ToolName As String
        Public Property Diameter As Double
        Public Property Feedrate As Double
        Public Property Depth As Double
        Public Property Passes As Short
        Public Property Corners As String
        Public Property Layer As String
        Public Property Direction As Integer
    End Class

End Module
End Namespace
