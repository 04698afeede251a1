Imports App.Strings
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

Public Class OwnClassesTests
    ''' <summary>
    ''' Builds a two-entry job: the first key takes the value passed in and the second is fixed at
    ''' "400", so the tests can tell jobs apart by that first value.
    ''' </summary>
    Private Shared Function Job(width As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{StringTable.GetString181(), width}, {StringTable.GetString182(), "400"}}
    End Function

    <Fact>
    Public Sub QueueFileKeepsJobsThroughAppendUpdateAndRemove()
        ' Each run gets a new folder, so the queue file does not exist yet and LoadJobs is
        ' expected to give an empty list for a missing file.
        Dim file = IO.Path.Combine(ProgramHost.NewFolder(), "queue.txt")
        Assert.Empty(JobStore.LoadJobs(file))
        ' AppendJob and UpdateJob take the form, so they run on its UI thread through OnUi, which
        ' also clears the captured message texts first.
        ProgramHost.OnUi(
            Sub()
                JobStore.AppendJob(file, ProgramHost.Form, Job("100"))
                JobStore.AppendJob(file, ProgramHost.Form, Job("200"))
                JobStore.UpdateJob(file, 1, ProgramHost.Form, Job("250"))
                ' Index 5 is past the two stored jobs; the single job left at the end shows that
                ' this update adds nothing.
                JobStore.UpdateJob(file, 5, ProgramHost.Form, Job("999"))
            End Sub)
        ' Trace: the appends store 100 and 200, the update turns 200 into 250, and removing index
        ' 0 drops 100, leaving only 250.
        JobStore.RemoveJob(file, 0)
        Dim jobs = JobStore.LoadJobs(file)
        Assert.Equal("250", Assert.Single(jobs)(StringTable.GetString181()))
        ' The writer rates each job for the small-part rule.
        Assert.True(jobs(0).ContainsKey(StringTable.GetString916()))
        JobStore.ClearJobs(file)
        Assert.Empty(JobStore.LoadJobs(file))
    End Sub

    <Fact>
    Public Sub ExportReadsTheQueueSectionsTheFormWrote()
        ' ProjectExporter splits each line of a section at the first "=".
        IO.File.Delete(AppState.TempFile)
        ProgramHost.OnUi(Sub() JobStore.AppendJob(AppState.TempFile, ProgramHost.Form, JobStore.ReadFormValues(ProgramHost.Form)))
        ' Each line is split into at most two parts, so a value containing "=" still yields only
        ' its key; Single needs exactly one section, which is why the temp file was deleted first.
        Dim keys = LogReader.ReadLogSections().Single().Select(Function(line) line.Split({"="c}, 2)(0)).ToList()
        Assert.Contains(ProgramHost.Form.PartWidthTextBox.Name, keys)
        Assert.Contains(ProgramHost.Form.PartCount.Name, keys)
        Assert.Contains(StringTable.GetString93(), keys)
        IO.File.Delete(AppState.TempFile)
    End Sub

    <Fact>
    Public Sub CsvRowsSkipTheHeaderAndGiveColumnsByNumber()
        Dim file = IO.Path.Combine(ProgramHost.NewFolder(), "order.csv")
        ' Line one is the header and line three is empty; ReadRows is expected to skip both and
        ' give two rows. "?" in the model column names no known model.
        IO.File.WriteAllLines(file, {"w;l;q;m", "500;700;2;" & TitleNormalizer.GetAliases()(0), "", "300;400;1;?"})
        Dim options As New RowReader.CutOptimizer With {.Delimiter = ";", .HasHeader = True, .ModelColumn = 4}
        Dim rows = RowReader.ReadRows(file, options).ToList()
        Assert.Equal(2, rows.Count)
        ' LengthColumn is left at its default; the expected "700" shows that it points at the
        ' second field.
        Assert.Equal("700", RowReader.GetColumn(rows(0), options.LengthColumn))
        ' Column 9 lies past the four fields and column 0 lies before the first; both are expected
        ' to give GetString8. Column 4 yields the model, so columns count from 1.
        Assert.Equal(StringTable.GetString8(), RowReader.GetColumn(rows(0), 9))
        Assert.Equal(StringTable.GetString8(), RowReader.GetColumn(rows(0), 0))
        Assert.Equal(TitleNormalizer.GetAliases()(0), RowReader.LoadModel(RowReader.GetColumn(rows(0), 4))(StringTable.GetString94()))
        ' An unknown model name gives Nothing rather than an empty record.
        Assert.Null(RowReader.LoadModel(RowReader.GetColumn(rows(1), 4)))
    End Sub

    <Fact>
    Public Sub CustomerRecordsAreSavedListedAndDeleted()
        ' The GUID makes each run's customer new, so no record from an earlier run can be loaded.
        Dim customer = "Musteri " & Guid.NewGuid().ToString("N")
        Assert.Null(JobStore.LoadCustomerList(customer))
        ProgramHost.OnUi(
            Sub()
                JobStore.SaveCustomerList(ProgramHost.Form, customer)
                ' Saving twice adds a second record instead of replacing the first; the count of 2
                ' checks this.
                JobStore.SaveCustomerList(ProgramHost.Form, customer)
            End Sub)
        Assert.Equal(2, JobStore.LoadCustomerList(customer).Count)
        Assert.True(JobStore.LoadCustomerList(customer)(0).ContainsKey(StringTable.GetString96()))
        ' Index 7 is past both records and is expected to remove nothing; index 0 then removes
        ' one, leaving a single record.
        RecordFiles.DgvSatirSil(customer, 7)
        RecordFiles.DgvSatirSil(customer, 0)
        Assert.Single(JobStore.LoadCustomerList(customer))
        ' After this call the list loads as an empty collection, not Nothing, since Assert.Empty
        ' needs a collection.
        RecordFiles.DGVDoldurCrmsIDYeni(customer)
        Assert.Empty(JobStore.LoadCustomerList(customer))
    End Sub

    <Fact>
    Public Sub LogKeepsOnlyTheEntriesMeantForTheFile()
        Dim kept = Guid.NewGuid().ToString("N")
        Dim traced = Guid.NewGuid().ToString("N")
        ' The third argument decides whether the entry reaches the log file; only the True one is
        ' expected there, and the GUID texts keep the check exact in a shared log.
        LogQueue.WriteLogEntry(StringTable.GetString88(), kept, True)
        LogQueue.WriteLogEntry(StringTable.GetString88(), traced, False)
        Dim log = IO.File.ReadAllText(AppState.LogFile)
        Assert.Contains(kept, log)
        Assert.DoesNotContain(traced, log)
    End Sub
End Class
