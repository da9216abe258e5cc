''' <summary>
''' Reads and writes completed-job rows and their log rows through LINQ to SQL, mostly via the
''' shared DataContext from BaseData. SaveOrUpdate looks up the incoming ID to choose between update
''' and insert. It keeps the stored creation fields on update, stamps them on insert, and returns
''' the row's ID.
''' </summary>
Public Class DLJobs_Completed
    Inherits BaseData

    ''' <summary>
    ''' Get all Jobs Completed
    ''' </summary>
    Function GetAllJobs_Completed() As IQueryable(Of PI_Jobs_Completed)
        Return From a In DataContext.PI_Jobs_Completeds
    End Function


    ''' <summary>
    ''' Save or update jobs completed
    ''' </summary>
    Function SaveOrUpdate(ByVal userId As Integer?, ByVal pData As PI_Jobs_Completed) As Long
        Using lContext As New BrareVio()
        lContext.Connection.Open()

        Dim lResult = (From a In GetAllJobs_Completed()
                       Where a.ID = pData.ID _
                        And a.ID = pData.ID _
                        ).FirstOrDefault

        If lResult IsNot Nothing Then
            pData.ID = lResult.ID
            pData.CreatedUserId = lResult.CreatedUserId
            pData.CreatedDate = lResult.CreatedDate

            lContext.PI_Jobs_Completeds.Attach(pData, lResult)
        Else
            pData.ID = Nothing
            ' A userId of 0, a negative value or Nothing stores Nothing, because a comparison with
            ' Nothing counts as false in If. For example, userId 7 stores 7.
            pData.CreatedUserId = If(userId > 0, userId, Nothing)
            pData.CreatedDate = GetCurrentDateTime()

            lContext.PI_Jobs_Completeds.InsertOnSubmit(pData)
        End If

        lContext.SubmitChanges()
        Return pData.ID
        End Using
    End Function

    Public Shared Function GetData() As IQueryable(Of PI_Jobs_Completed)
        Return From a In DataContext.PI_Jobs_Completeds
    End Function

    Function GetErrorlog(ByVal completedId As Long) As IQueryable(Of PI_JObS_Completed_Log)
        Return From a In DataContext.PI_JObS_Completed_Logs
               Where a.ID_PI_Jobs_Completed = completedId
    End Function

    Function InsertJobCompletedLog(entityClient As PI_JObS_Completed_Log) As Boolean
        Dim lContext As BrareVio = DataContext
        lContext.PI_JObS_Completed_Logs.InsertOnSubmit(entityClient)
        lContext.SubmitChanges()
        Return True
    End Function

    Public Sub UpdateDownloadStatus(jobCompletedID As Integer)
        Dim lContext As BrareVio = DataContext
        ' First throws if no row has jobCompletedID; the flag change is tracked by the shared
        ' context and written by the next line.
        lContext.PI_Jobs_Completeds.Where(Function(JC) JC.ID = jobCompletedID).First.IsDownloaded = True
        lContext.SubmitChanges()
    End Sub

End Class
