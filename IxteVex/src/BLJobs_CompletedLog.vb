' Converts completed-job log rows into serializable BLJobs_CompletedLog objects and back:
' GetErrorlog fetches rows by completed-job id through DLJobs_Completed and projects them with
' GetData, while InsertJobCompletedErrorLog copies the four properties onto a new row for
' insertion.
Imports BralaVex
Imports System.Runtime.Serialization

#Region " Imports "


#End Region

<DataContract()>
Public Class BLJobs_CompletedLog
    Inherits BaseBusiness

#Region "Methods..."
    ''' <summary>
    ''' The projection stays deferred, so no rows are read until the caller enumerates the result.
    ''' </summary>
    Public Function GetData(ByVal query As IQueryable(Of PI_JObS_Completed_Log)) As IQueryable(Of BLJobs_CompletedLog)
        Return From a In query Select New BLJobs_CompletedLog With {
            .dbID_PI_Jobs_Completed = a.ID_PI_Jobs_Completed,
                .dbDescription = a.Description,
            .dbCreatedUserId = a.CreatedUserId,
            .dbCreatedDate = a.CreatedDate
            }
    End Function
    Public Function GetErrorlog(completedId As Long) As List(Of BLJobs_CompletedLog)
        Dim _dl As New DLJobs_Completed()
        ' ToList runs the query immediately; no matching rows yields an empty list.
        Return GetData(_dl.GetErrorlog(completedId)).ToList()
    End Function
    Public Function InsertJobCompletedErrorLog(entity As BLJobs_CompletedLog) As Boolean
        Dim _dbJobs_Completed As New PI_JObS_Completed_Log()
        Dim _dl As New DLJobs_Completed()

        _dbJobs_Completed.ID_PI_Jobs_Completed = entity.dbID_PI_Jobs_Completed
        _dbJobs_Completed.Description = entity.dbDescription
        _dbJobs_Completed.CreatedUserId = entity.dbCreatedUserId
        _dbJobs_Completed.CreatedDate = entity.dbCreatedDate

        Return _dl.InsertJobCompletedLog(_dbJobs_Completed)
    End Function

#End Region


#Region "Properties..."
    <DataMember()>
    Public Property dbID_PI_Jobs_Completed As Long = 0
    <DataMember()>
    Public Property dbDescription As String = Nothing
    <DataMember()>
    Public Property dbCreatedUserId() As Integer?
    <DataMember()>
    Public Property dbCreatedDate() As DateTime?

#End Region
End Class
