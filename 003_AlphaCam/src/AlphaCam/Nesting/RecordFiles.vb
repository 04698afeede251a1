Imports AlphaCamRouter.Forms

Namespace AlphaCam.Nesting
''' <summary>
''' The customer records of the record viewer, kept in the files JobStore writes.
''' </summary>
Public Module RecordFiles
    ''' <summary>
    ''' The folder of the records' .ngc files: the data folder, where each run saves its drawing
    ''' under the name the record keeps.
    ''' </summary>
    Public dosyaYolu As String = AppState.DataFolder

    ''' <summary>
    ''' A record has the layout of a queued job, so it fills the form the same way.
    ''' </summary>
    Public Sub ApplyRecordToForm(form As MainForm, record As Dictionary(Of String, String))
        JobStore.ApplyJobToForm(form, record)
    End Sub

    ''' <summary>
    ''' Removes record index from the customer's record file. A missing file or an index outside
    ''' it changes nothing.
    ''' </summary>
    Public Sub DgvSatirSil(customerId As String, index As Integer)
        Dim records As List(Of Dictionary(Of String, String)) = JobStore.LoadCustomerList(customerId)
        If records Is Nothing OrElse index < 0 OrElse index >= records.Count Then Return

        records.RemoveAt(index)
        JobStore.WriteJobs(JobStore.CustomerFile(customerId), records)
    End Sub

    ''' <summary>
    ''' Removes every record of the customer. The record file stays, empty, so the customer is
    ''' still listed; deleting the customer itself is a separate action.
    ''' </summary>
    Public Sub DGVDoldurCrmsIDYeni(customerId As String)
        If String.IsNullOrWhiteSpace(customerId) Then Return

        Dim filePath As String = JobStore.CustomerFile(customerId)
        If IO.File.Exists(filePath) Then JobStore.WriteJobs(filePath, New List(Of Dictionary(Of String, String)))
    End Sub
End Module
End Namespace
