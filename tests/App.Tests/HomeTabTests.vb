Imports System.Drawing
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms
Imports App.Strings

''' <summary>
''' The Home tab's jobs on the running form: the job queue, the form and the order import.
''' </summary>
Public Class HomeTabTests
    ''' <summary>
    ''' The one running form, shared by every test here, so each test first resets the parts of it
    ''' that it relies on, mostly through NewPart.
    ''' </summary>
    Private ReadOnly form As MainForm = ProgramHost.Form

    ''' <summary>
    ''' Reads the queue back from the temp file through JobStore, so the assertions check what was
    ''' saved rather than what the list view shows.
    ''' </summary>
    Private Shared Function Queue() As List(Of Dictionary(Of String, String))
        Return JobStore.LoadJobs(AppState.TempFile)
    End Function

    ''' <summary>An empty queue and a valid part on the form, with the given model.</summary>
    Private Sub NewPart(width As String, length As String, count As String, Optional model As String = "")
        ' Clearing the stored queue and then refreshing the list makes list indices start at 0
        ' again, which the tests rely on when they select Items(0) or Items(1).
        JobStore.ClearJobs(AppState.TempFile)
        form.RefreshJobList()
        form.MainTabs.SelectedTab = form.HomeTab
        form.HandleEnabled.Checked = False
        form.BottomSurface.Checked = False
        ' Applying a job that holds only the model key sets the model; with the default empty
        ' string no model is chosen.
        JobStore.ApplyJobToForm(form, New Dictionary(Of String, String) From {{StringTable.GetString94(), model}})
        form.PlateThickness.Text = "18"
        form.PartSide.Text = "10" : form.PartTop.Text = "10" : form.PartBottom.Text = "10"
        form.PartWidthTextBox.Text = width : form.PartLength.Text = length : form.PartCount.Text = count
    End Sub

    <Fact>
    Public Sub AddButtonQueuesTheFormJobAndRefusesAMissingOrNonNumericSize()
        ' A valid 400 x 700 part with count 3 becomes exactly one queued job, whose width, length
        ' and count are checked by key.
        ProgramHost.OnUi(Sub()
                             NewPart("400", "700", "3")
                             form.AddButton.PerformClick()
                         End Sub)
        Dim job = Queue().Single()
        Assert.Equal({"400", "700", "3"}, {job(StringTable.GetString181()), job(StringTable.GetString182()), job(StringTable.GetString775())})
        ' The list view shows the job's count in its third column.
        Assert.Equal("3", ProgramHost.OnUi(Function() form.ListView1.Items(0).SubItems(2).Text))

        ' With the length blank the click is refused: the message names the field, and focus moves
        ' to the length box.
        ProgramHost.OnUi(Sub()
                             form.PartLength.Text = ""
                             form.AddButton.PerformClick()
                         End Sub)
        Assert.Equal(Messages.Format(Messages.Text48, StringTable.GetString1084()), ProgramHost.Messages.Single())
        Assert.Same(form.PartLength, ProgramHost.OnUi(Function() form.ActiveControl))
        ' A non-numeric width is refused the same way; the queue still holds one job, so neither
        ' refused click added anything.
        ProgramHost.OnUi(Sub()
                             form.PartLength.Text = "700"
                             form.PartWidthTextBox.Text = "x"
                             form.AddButton.PerformClick()
                         End Sub)
        Assert.Equal(Messages.Format(Messages.Text48, StringTable.GetString1085()), ProgramHost.Messages.Single())
        Assert.Single(Queue())
    End Sub

    <Fact>
    Public Sub QueuedJobOpensIntoTheFormAndItsEditIsWrittenBackWithItsModel()
        ' The sixth model in the selector, so the test does not depend on its name.
        Dim model = ProgramHost.OnUi(Function() form.ModelSelector.Items(5).ToString())
        ProgramHost.OnUi(Sub()
                             NewPart("400", "700", "3", model)
                             form.AddButton.PerformClick()
                             form.PartLength.Text = "500"
                             ' The second job is queued with no model, so opening it must clear
                             ' the model the first job set.
                             JobStore.ApplyJobToForm(form, New Dictionary(Of String, String) From {{StringTable.GetString94(), ""}})
                             form.AddButton.PerformClick()
                             form.ListView1.Items(1).Selected = True
                         End Sub)
        ' Opening the second job fills the form with its length 500 and an empty model.
        ProgramHost.CallForm("OpenSelectedJob", form.ListView1, EventArgs.Empty)
        Assert.Equal({"500", ""}, ProgramHost.OnUi(Function() {form.PartLength.Text, form.ModelSelector.Text}))

        ProgramHost.OnUi(Sub()
                             form.ListView1.SelectedItems.Clear()
                             form.ListView1.Items(0).Selected = True
                         End Sub)
        ' Editing the first job brings back its length 700 and its model, and disables Add until
        ' the edit is saved.
        ProgramHost.CallForm("EditSelectedJob", form.EditMenuItem, EventArgs.Empty)
        Assert.Equal({"700", model}, ProgramHost.OnUi(Function() {form.PartLength.Text, form.ModelSelector.Text}))
        Assert.False(ProgramHost.OnUi(Function() form.AddButton.Enabled))
        ' Saving the edit writes the new count 9 into the first job and keeps its model, leaves
        ' the second job's length 500 as it was, and enables Add again.
        ProgramHost.OnUi(Sub()
                             form.PartCount.Text = "9"
                             form.SaveListButton.PerformClick()
                         End Sub)
        Dim jobs = Queue()
        Assert.Equal({"9", model}, {jobs(0)(StringTable.GetString775()), jobs(0)(StringTable.GetString94())})
        Assert.Equal("500", jobs(1)(StringTable.GetString182()))
        Assert.True(ProgramHost.OnUi(Function() form.AddButton.Enabled))
    End Sub

    <Fact>
    Public Sub RowAndColumnCountsAreRefusedUnlessGivenTogetherForEachModelThatHasThem()
        ' Finds the parameter row whose first cell holds the key and sets its value cell.
        Dim setRow = Sub(key As String, value As String) form.ParameterGrid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) key.Equals(r.Cells(0).Value)).Cells(1).Value = value
        ' Desen Oyma, Oval Kapak and Kafes Oyma, picked from the list.
        For Each model In {StringTable.GetString289(), StringTable.GetString297(), StringTable.GetString305()}
            ' With only one of the two counts given, the add is refused with Text61.
            ProgramHost.OnUi(Sub()
                                 NewPart("600", "800", "1", model)
                                 setRow(StringTable.GetString349(), "3")
                                 form.AddButton.PerformClick()
                             End Sub)
            Assert.Equal(Messages.Text61, ProgramHost.Messages.Single())
            ' Once the other count is given too, the add goes through; NewPart emptied the queue,
            ' so the single queued job proves the refused click queued nothing.
            ProgramHost.OnUi(Sub()
                                 setRow(StringTable.GetString351(), "2")
                                 form.AddButton.PerformClick()
                             End Sub)
            Assert.Empty(ProgramHost.Messages)
            Assert.Equal(model, Queue().Single()(StringTable.GetString94()))
        Next
    End Sub

    <Fact>
    Public Sub DeleteAndClearTakeJobsOffTheQueueOnlyWhenConfirmed()
        ' Two jobs differing only in length, 500 then 700, with the first one selected.
        ProgramHost.OnUi(Sub()
                             NewPart("300", "500", "1", StringTable.GetString284())
                             form.AddButton.PerformClick()
                             form.PartLength.Text = "700"
                             form.AddButton.PerformClick()
                             form.ListView1.Items(0).Selected = True
                         End Sub)
        ' Each queued answer is given to the confirmation question; No leaves both jobs in place.
        ProgramHost.Answers.Enqueue(DialogResult.No)
        ProgramHost.CallForm("DeleteSelectedJob", form.DeleteMenuItem, EventArgs.Empty)
        Assert.Equal(2, Queue().Count)
        ' The title is read before the deletion so the log entry can be looked up afterwards.
        Dim title = Queue()(0)(StringTable.GetString93())
        ProgramHost.Answers.Enqueue(DialogResult.Yes)
        ProgramHost.CallForm("DeleteSelectedJob", form.DeleteMenuItem, EventArgs.Empty)
        Assert.Equal("700", Queue().Single()(StringTable.GetString182()))
        ' The log names the deleted job by its title.
        Assert.Contains(String.Format(StringTable.GetString1058(), title, 1), File.ReadAllText(AppState.LogFile))

        ProgramHost.Answers.Enqueue(DialogResult.Yes)
        ' Clear asks too; after Yes both the stored queue and the list view are empty.
        ProgramHost.CallForm("DeleteAllJobs", form.ClearMenuItem, EventArgs.Empty)
        Assert.Empty(Queue())
        Assert.Equal(0, ProgramHost.OnUi(Function() form.ListView1.Items.Count))
    End Sub

    <Fact>
    Public Sub SavedSmallPartSettingsReRateTheQueueAndShowFittingJobsBrown()
        ' Both jobs are added with the small-part count at 0; only then is it raised to 2000, so
        ' the re-rating comes from saving the settings.
        ProgramHost.OnUi(Sub()
                             form.MiniCount.Value = 0
                             NewPart("300", "500", "1")
                             form.AddButton.PerformClick()
                             form.PartWidthTextBox.Text = "400"
                             form.PartLength.Text = "700"
                             form.AddButton.PerformClick()
                             form.MiniCount.Value = 2000
                         End Sub)
        ' Saving re-rates every queued job: the 300 x 500 job gets one value in that field and the
        ' 400 x 700 job the other, and only the first is shown in brown.
        ProgramHost.CallForm("SaveAndRefreshJobs", form.SaveSettingsButton, EventArgs.Empty)
        Assert.Equal({StringTable.GetString68(), StringTable.GetString47()}, Queue().Select(Function(j) j(StringTable.GetString916())))
        Assert.Equal(Color.Brown, ProgramHost.OnUi(Function() form.ListView1.Items(0).ForeColor))
        Assert.NotEqual(Color.Brown, ProgramHost.OnUi(Function() form.ListView1.Items(1).ForeColor))
        ' The saved settings come back as the start applies them.
        ProgramHost.OnUi(Sub()
                             ' Setting the box to 0 and then applying the stored settings shows
                             ' that 2000 was saved.
                             form.MiniCount.Value = 0
                             JobStore.ApplySettings(form)
                         End Sub)
        Assert.Equal(2000D, ProgramHost.OnUi(Function() form.MiniCount.Value))
        ' The form's value is put back to 0 for later tests on the shared form.
        ProgramHost.OnUi(Sub() form.MiniCount.Value = 0)
    End Sub

    <Fact>
    Public Sub HandleTypeColourHintsAndClearingTheForm()
        ProgramHost.OnUi(Sub()
                             NewPart("300", "500", "1")
                             form.HandleEnabled.Checked = True
                             form.BottomSurface.Checked = True
                         End Sub)
        ' Checking the handle and the bottom face shows their groups.
        Assert.True(ProgramHost.OnUi(Function() form.HandleGroup.Visible AndAlso form.BottomGroup.Visible))
        ' A typed type is kept; a blank one becomes the shape a blank type is cut as.
        ProgramHost.OnUi(Sub() form.HandleTypeSelector.Text = StringTable.GetString122())
        Assert.Equal(StringTable.GetString122(), ProgramHost.OnUi(Function() form.HandleTypeSelector.Text))
        ProgramHost.OnUi(Sub() form.HandleTypeSelector.Text = "")
        Assert.Equal(StringTable.GetString113(), ProgramHost.OnUi(Function() form.HandleTypeSelector.Text))

        ' Changing the count turns the Add button dark salmon; leaving the field through
        ' ClearFieldErrorOnLeave gives it its system colour back.
        ProgramHost.OnUi(Sub() form.PartCount.Text = "2")
        Assert.Equal(Color.DarkSalmon, ProgramHost.OnUi(Function() form.AddButton.BackColor))
        ProgramHost.CallForm("ClearFieldErrorOnLeave", form.PartCount, EventArgs.Empty)
        Assert.Equal(SystemColors.Control, ProgramHost.OnUi(Function() form.AddButton.BackColor))

        ' Clearing from the Settings tab empties the count, resets the handle type to the
        ' blank-type shape, unchecks the handle, hides its group and goes back to the Home tab.
        ProgramHost.OnUi(Sub()
                             form.MainTabs.SelectedTab = form.SettingsTab
                             form.ClearCustomerItem.PerformClick()
                         End Sub)
        Assert.Equal({"", StringTable.GetString113(), "False", "False"}, ProgramHost.OnUi(Function() {form.PartCount.Text, form.HandleTypeSelector.Text, form.HandleEnabled.Checked.ToString(), form.HandleGroup.Visible.ToString()}))
        Assert.Same(form.HomeTab, ProgramHost.OnUi(Function() form.MainTabs.SelectedTab))
    End Sub

    <Fact>
    Public Sub OrderFileImportsWithTheSavedCsvSettingsAndReportsARowWithoutModel()
        Dim folder = ProgramHost.NewFolder()
        ' The sixth model in the selector, named in the first two data rows.
        Dim model = ProgramHost.OnUi(Function() form.ModelSelector.Items(5).ToString())
        ' Models as they start when chosen: Düz Kapak, Desen Oyma, Kafes Oyma, Kare Desen, Oval Kapak.
        Dim others = {StringTable.GetString285(), StringTable.GetString289(), StringTable.GetString305(), StringTable.GetString299(), StringTable.GetString297()}
        ' Tab-separated rows after a header line. With width in column 2, length in 1, count in 3
        ' and model in 4, the first row 500, 300, 2 gives a 300 x 500 job with count 2. The second
        ' row has no count, the third has no model, and the last names the unknown model x.
        File.WriteAllLines(Path.Combine(folder, "order.csv"), {"1" & vbTab & "2", "500" & vbTab & "300" & vbTab & "2" & vbTab & model,
                                                               "700" & vbTab & "400" & vbTab & vbTab & model, "650" & vbTab & "450" & vbTab & "1" & vbTab}.
                                                               Concat(others.Select(Function(m) "800" & vbTab & "600" & vbTab & "1" & vbTab & m)).Concat({"800" & vbTab & "600" & vbTab & "1" & vbTab & "x"}))
        ' Fills the CSV panel from the saved settings before its boxes are edited and saved.
        ProgramHost.CallForm("LoadSettingsIntoForm", form.CsvSettingsButton, EventArgs.Empty)
        ProgramHost.OnUi(Sub()
                             form.CsvFolderTextBox.Text = folder
                             form.CsvDelimiterTextBox.Text = StringTable.GetString925()
                             form.CsvHeaderCheckBox.Checked = True
                             form.OrderWidthTextBox.Text = "2"
                             form.OrderLengthTextBox.Text = "1"
                             form.OrderQuantityTextBox.Text = "3"
                             form.OrderModelNameTextBox.Text = "4"
                         End Sub)
        ProgramHost.CallForm("SaveSettingsFromForm", form.CsvSaveButton, EventArgs.Empty)
        ' Reloaded as the start does, then shown again in the panel.
        ProgramHost.OnUi(Sub()
                             ' Reloaded as the start does; the delimiter and width boxes are then
                             ' blanked, so the values that come back can only have come from the
                             ' saved settings.
                             form.Document = Nothing
                             JobStore.ApplyImportSettings(form)
                             form.CsvDelimiterTextBox.Text = ""
                             form.OrderWidthTextBox.Text = ""
                         End Sub)
        ProgramHost.CallForm("LoadSettingsIntoForm", form.CsvSettingsButton, EventArgs.Empty)
        Assert.Equal({StringTable.GetString925(), "2"}, ProgramHost.OnUi(Function() {form.CsvDelimiterTextBox.Text, form.OrderWidthTextBox.Text}))

        ProgramHost.OnUi(Sub()
                             ' NewPart empties the queue, so the import's jobs are the only ones
                             ' in it.
                             NewPart("1", "1", "1")
                             form.CsvFilesComboBox.SelectedItem = "order.csv"
                         End Sub)
        ' A single message: a prefix, then data row 3 reported with no model, then data row 9
        ' reported with the unknown model x.
        ProgramHost.CallForm("ImportSelectedFile")
        Assert.Equal(StringTable.GetString1075() & String.Format(StringTable.GetString1071(), 3) & StringTable.CachedString617() & String.Format(StringTable.GetString1072(), 9, "x"), ProgramHost.Messages.Single())
        ' Neither reported row is queued: the queue holds data rows 1 and 2, then the five model
        ' rows in file order.
        Dim jobs = Queue()
        Assert.Equal(others, jobs.Skip(2).Select(Function(j) j(StringTable.GetString94())))
        Assert.Equal({"300", "500", "2", model}, {jobs(0)(StringTable.GetString181()), jobs(0)(StringTable.GetString182()), jobs(0)(StringTable.GetString775()), jobs(0)(StringTable.GetString94())})
        ' The row with an empty count takes the same count value the re-rating test gives the 300
        ' x 500 job.
        Assert.Equal({"400", "700", StringTable.GetString68()}, {jobs(1)(StringTable.GetString181()), jobs(1)(StringTable.GetString182()), jobs(1)(StringTable.GetString775())})
        ' A new save leaves no file name in the box, which opening the list would pick and import again.
        ProgramHost.CallForm("SaveSettingsFromForm", form.CsvSaveButton, EventArgs.Empty)
        Assert.Equal("", ProgramHost.OnUi(Function() form.CsvFilesComboBox.Text))
    End Sub
End Class
