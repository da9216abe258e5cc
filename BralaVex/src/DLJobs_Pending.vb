''' <summary>
''' Inserts pending-job results, either a batch of inspection communications or one completed job,
''' through the shared DataContext and rethrows any failure. InsertJobsCompleted returns the ID read
''' from the entity after SubmitChanges.
''' </summary>
Public Class DLJobs_Pending
    Inherits BaseData

    Public Function InsertInspectionCommunication(inspections As List(Of PI_InspectionCommunication)) As Boolean
        Try
            Dim lContext As BrareVio = DataContext
            ' There is no empty-list check here; an empty list just submits nothing.
            lContext.PI_InspectionCommunications.InsertAllOnSubmit(inspections)
            lContext.SubmitChanges()
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function InsertJobsCompleted(jobsCompleted As PI_Jobs_Completed) As Long
        Try
            Dim lContext As BrareVio = DataContext
            lContext.PI_Jobs_Completeds.InsertOnSubmit(jobsCompleted)
            lContext.SubmitChanges()
            Return jobsCompleted.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
