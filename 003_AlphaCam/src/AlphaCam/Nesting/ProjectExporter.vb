' Writes a line-based nesting job file into the data folder from the open MainForm's fields, then
' passes that file and a sheet list to NestingService for nesting and a report, and finally saves
' the bottom-cleaning settings. Most lines come straight from StringTable. The lines that vary are
' edge values parsed from form text, a checkbox choice, and one block for each log section that
' LogReader.ReadLogSections returns. Each block reads the section's key=value lines, with GetParam
' and GetBoolParam supplying defaults for absent keys, and uses the SheetPart built from the form
' to pick its camera and height lines. The Using block closes the file before
' NestingService.NestParts receives its path.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports AlphaCamRouter.Forms
Imports App.Strings

Namespace AlphaCam.Nesting
    Module ProjectExporter
        ''' <summary>
        ''' Initialized from AppState.RouterApp when the module's fields are first set up, so a
        ''' later change to AppState.RouterApp is not seen through this field.
        ''' </summary>
        Private routerApp As AlphaCAMRouter.App = AppState.RouterApp

        ''' <summary>
        ''' Without an open MainForm, nothing is written. With one, the job file is overwritten on
        ''' every call (append is False) in the platform's default encoding. Nesting errors are
        ''' shown in a message box rather than thrown, and the bottom-cleaning save runs afterwards
        ''' either way.
        ''' </summary>
        Sub ExportProject()
            ' Takes the first open MainForm; if several are open, the others are ignored.
            Dim currentForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
            If currentForm Is Nothing Then
                MessageBox.Show(Messages.Text30, Messages.Text01)
                Return
            End If

            Dim filePath As String = Path.Combine(AppState.DataFolder, StringTable.CachedString724())

            ' Built once from the form, then reused for every section's fit and rotation checks
            ' and passed again to NestParts.
            Dim worker As SheetPart = SheetPart.FromForm(currentForm)
            ' Each section is a sequence of text lines, and its position sets the number i + 1
            ' used in the names below.
            Dim allSections = LogReader.ReadLogSections()
            Dim fonBesleme As Boolean
            Dim fonDevir As Boolean

            Using writer As New StreamWriter(filePath, False, System.Text.Encoding.Default)
                writer.WriteLine(StringTable.CachedString725())
                writer.WriteLine(StringTable.GetString8())
                writer.WriteLine(StringTable.CachedString726())
                writer.WriteLine(StringTable.CachedString727())
                writer.WriteLine(StringTable.CachedString728())
                ' The edge value is parsed from the text box with NumericText.ParseNumber and
                ' written before a fixed suffix from the table.
                writer.WriteLine(NumericText.ParseNumber(currentForm.PartEdge.Text) & StringTable.CachedString729())
                writer.WriteLine(StringTable.CachedString730())
                writer.WriteLine(StringTable.CachedString731())
                writer.WriteLine(StringTable.CachedString732())
                writer.WriteLine(StringTable.CachedString733())
                writer.WriteLine(StringTable.CachedString734())
                writer.WriteLine(StringTable.CachedString735())
                writer.WriteLine(StringTable.CachedString736())
                writer.WriteLine(StringTable.CachedString737())
                writer.WriteLine(StringTable.CachedString738())
                writer.WriteLine(StringTable.CachedString739())
                writer.WriteLine(StringTable.CachedString740())
                writer.WriteLine(StringTable.CachedString741())
                writer.WriteLine(NumericText.ParseNumber(currentForm.PlateEdge.Text) & StringTable.CachedString742())
                writer.WriteLine(StringTable.CachedString743())
                writer.WriteLine(StringTable.CachedString744())

                ' The null-conditional ?. gives Nothing when no such checkbox is found, and
                ' If(..., False) turns that into False, so a missing control counts as unchecked.
                fonBesleme = If(ControlFinder.FindControl(Of CheckBox)(currentForm, StringTable.CachedString745())?.Checked, False)
                If fonBesleme = True Then
                    writer.WriteLine(StringTable.CachedString746())
                Else
                    writer.WriteLine(StringTable.CachedString747())
                End If
                writer.WriteLine(StringTable.CachedString748())
                writer.WriteLine(StringTable.GetString8())
                writer.WriteLine(StringTable.CachedString749())
                writer.WriteLine(StringTable.GetString750())
                writer.WriteLine(StringTable.GetString751())
                writer.WriteLine(StringTable.GetString752())
                writer.WriteLine(StringTable.GetString753())
                writer.WriteLine(StringTable.GetString754())
                writer.WriteLine(StringTable.GetString755())
                writer.WriteLine(StringTable.GetString756())
                writer.WriteLine(StringTable.GetString757())
                writer.WriteLine(StringTable.GetString758())
                writer.WriteLine(StringTable.GetString759())
                writer.WriteLine(StringTable.GetString760())
                writer.WriteLine(StringTable.GetString761())
                writer.WriteLine(StringTable.GetString762())
                writer.WriteLine(StringTable.GetString763())
                writer.WriteLine(StringTable.GetString764())
                writer.WriteLine(StringTable.GetString765())
                writer.WriteLine(StringTable.GetString766())
                writer.WriteLine(StringTable.GetString767())
                writer.WriteLine(StringTable.GetString768())
                writer.WriteLine(StringTable.GetString769())
                writer.WriteLine(StringTable.GetString770())
                writer.WriteLine(StringTable.GetString771())
                ' Writes one block per log section; with zero sections the file holds only the
                ' header lines above.
                For i As Integer = 0 To allSections.Count - 1
                    Dim section = allSections(i)
                    ' Keys compare case-insensitively, and a repeated key keeps its last value
                    ' because the indexer overwrites it.
                    Dim params As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                    For Each line In section
                        If line.Contains(StringTable.GetString772()) Then
                            ' Split with a count of 2 cuts only at the first '=', so a value that
                            ' itself contains '=' stays whole; the key is trimmed, but the value
                            ' is kept as written.
                            Dim kvp = line.Split({"="c}, 2)
                            params(kvp(0).Trim()) = kvp(1)
                        End If
                    Next

                    fonDevir = If(ControlFinder.FindControl(Of CheckBox)(currentForm, StringTable.GetString773())?.Checked, False)

                    ' A section without a name falls back to a numbered format, so the third
                    ' section (i = 2) gets i + 1 = 3 in its name.
                    Dim sectionName = GetParam(params, StringTable.GetString93(), String.Format(StringTable.GetString774(), i + 1))
                    Dim riveRoutine = GetParam(params, StringTable.GetString775(), StringTable.GetString68())
                    ' activeCamera holds one of two table strings, chosen by whether the SheetPart
                    ' fits this section's parameters; the height choice further down compares
                    ' against the first of them.
                    Dim activeCamera = If(worker.FitsFromDictionary(params), StringTable.GetString68(), StringTable.GetString47())
                    Dim orientationAxis = GetParam(params, StringTable.GetString180(), StringTable.GetString47())
                    Dim contourCrossRev = GetBoolParam(params, StringTable.GetString776(), False)

                    ' True when any key with the given prefix parses as a true Boolean; keys whose
                    ' values do not parse count as False.
                    Dim condition1 As Boolean = params.Where(Function(p) p.Key.StartsWith(StringTable.GetString1393(), StringComparison.OrdinalIgnoreCase)) _
                                     .Any(Function(p) GetBoolParam(params, p.Key, False))
                    Dim condition2 As Boolean = HasNonDefaultValue(params)
                    ' Worked through the branches: with fonDevir and contourCrossRev both True,
                    ' condition1 gives 1 whatever condition2 is, condition2 alone gives 2, and
                    ' neither gives 3. If fonDevir or contourCrossRev is False, the result is 3.
                    Dim sonuc As Integer = 3
                    If fonDevir Then
                        If contourCrossRev Then
                            If condition1 AndAlso condition2 Then
                                sonuc = 1
                            ElseIf condition1 Then
                                sonuc = 1
                            ElseIf condition2 Then
                                sonuc = 2
                            Else
                                sonuc = 3
                            End If
                        Else
                            sonuc = 3
                        End If
                    Else
                        sonuc = 3
                    End If
                    writer.WriteLine(StringTable.GetString777())
                    ' Index and section name are formatted together and passed through
                    ' TitleNormalizer.ToSafeFileName before the table suffix is appended. The
                    ' resulting path under the data folder is only written into the file here.
                    Dim subFolderPath = TitleNormalizer.ToSafeFileName(String.Format(StringTable.GetString778(), i + 1, sectionName)) & StringTable.GetString281()
                    writer.WriteLine([Path].Combine(AppState.DataFolder, subFolderPath))
                    writer.WriteLine(riveRoutine & StringTable.GetString779())
                    writer.WriteLine(sonuc.ToString & StringTable.GetString780())
                    writer.WriteLine(StringTable.GetString781())
                    writer.WriteLine(StringTable.GetString782())
                    writer.WriteLine(StringTable.GetString783())
                    writer.WriteLine(StringTable.GetString784())
                    writer.WriteLine(activeCamera & StringTable.GetString785())
                    writer.WriteLine(StringTable.GetString786())
                    writer.WriteLine(StringTable.GetString787())
                    writer.WriteLine(StringTable.GetString788())

                    ' Three-way choice for the height line. A matching orientation value writes a
                    ' fixed line. Otherwise the SheetPart's height is written only when the
                    ' section fits and the part is rotatable, and a fallback line is written in
                    ' every other case.
                    If orientationAxis = StringTable.GetString789() Then
                        writer.WriteLine(StringTable.GetString790())
                    Else
                        If activeCamera = StringTable.GetString68() AndAlso worker.Rotatable() Then
                            writer.WriteLine(NumericText.FormatNumber(worker.Height()) & StringTable.GetString791())
                        Else
                            writer.WriteLine(StringTable.GetString792())
                        End If
                    End If

                    writer.WriteLine(StringTable.GetString793())
                    writer.WriteLine(StringTable.GetString8())
                Next
            End Using

            Try
                ' Only sheets that are not Nothing and that pass IsValid reach nesting, and each
                ' one is passed through Clone.
                Dim jobs As List(Of Sheet) = AppState.Sheets _
                .Where(Function(j) j IsNot Nothing AndAlso j.IsValid()) _
                .Select(Function(j) j.Clone()) _
                .ToList()

                ' With no usable sheet, one sheet is built from the form's plate width and length
                ' with Count 0, so nesting always receives at least one sheet.
                If jobs.Count = 0 Then
                    Dim defaultSheet As New Sheet()
                    defaultSheet.Name = StringTable.GetString183()
                    defaultSheet.Width = NumericText.ParseNumber(currentForm.PlateWidth.Text)
                    defaultSheet.Height = NumericText.ParseNumber(currentForm.PlateLength.Text)
                    defaultSheet.Count = 0
                    jobs.Add(defaultSheet)
                End If

                NestingService.NestParts(filePath, jobs, worker)
                NestingService.ExportNestingReport(AppState.DataFolder)

            Catch ex As Exception
                ' A failure in building the sheets, nesting or the report ends up here. The
                ' message combines a table text with the exception message, and the method then
                ' goes on.
                MessageBox.Show(Messages.Format(Messages.Text68, StringTable.CachedString617(), ex.Message), Messages.Text01)
            End Try
            ' Placed after the Try block, so the bottom-cleaning settings are saved even when
            ' nesting failed.
            SaveBottomCleaning(currentForm)
        End Sub

        ''' <summary>
        ''' string parametre getirir.  Alanı yoksa defaultValue döner.
        ''' </summary>
        Private Function GetParam(values As Dictionary(Of String, String), key As String, Optional defaultValue As String = "") As String
            Dim found As String = Nothing
            ' A Nothing dictionary is treated like a missing key, and an empty string stored under
            ' the key is returned as is, not replaced by the default.
            If values IsNot Nothing AndAlso values.TryGetValue(key, found) Then
                Return found
            Else
                Return defaultValue
            End If
        End Function

        ''' <summary>
        ''' bool parametre getirir.  Parse başarısız olursa defaultValue.
        ''' </summary>
        Private Function GetBoolParam(values As Dictionary(Of String, String), key As String, Optional defaultValue As Boolean = False) As Boolean
            Dim parsed As Boolean
            ' A missing key yields one of two table strings, picked by defaultValue, and that
            ' string is parsed like any stored value. Whenever parsing fails, defaultValue is
            ' returned. Boolean.TryParse ignores case and surrounding whitespace.
            If Boolean.TryParse(GetParam(values, key, If(defaultValue, StringTable.GetString789(), StringTable.GetString794())), parsed) Then
                Return parsed
            Else
                Return defaultValue
            End If
        End Function

        ''' <summary>
        ''' True only when the key holds a non-blank value that, after trimming, differs
        ''' case-insensitively from the table default. A missing key receives that same default and
        ''' so gives False.
        ''' </summary>
        Private Function HasNonDefaultValue(values As Dictionary(Of String, String)) As Boolean
            Dim value As String = GetParam(values, StringTable.GetString795(), StringTable.GetString183())
            If String.IsNullOrWhiteSpace(value) Then Return False
            Return Not String.Equals(value.Trim(), StringTable.GetString183(), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Passes the BottomCleaning text as the source folder and the parsed speed text as
        ''' priority. Any exception is shown in a message box and is not passed on to ExportProject.
        ''' </summary>
        Private Sub SaveBottomCleaning(openForm As MainForm)
            Try
                Dim sourceFolder As String = openForm.BottomCleaning.Text
                Dim priority As Double = NumericText.ParseNumber(openForm.BottomCleaningSpeed.Text)
                NestingService.SaveMillStyle(sourceFolder, priority, StringTable.GetString796())
            Catch ex As Exception
                MessageBox.Show(Messages.Format(Messages.Text31, ex.Message), Messages.Text01)
            End Try
        End Sub
    End Module
End Namespace
