' Carries inspection communication log entries between PI_InspectionCommunication_Log data rows
' and a serializable business object holding the same six values. GetData turns a row query into
' these objects, GetErrorlog pages that result for one completed job and schedule, and the insert
' method copies an object's values onto a new row for the data layer. The field mapping is written
' in both directions, so both must change together.
#Region " Imports "

Imports BralaVex
Imports System.Xml.XPath
Imports System.Data.SqlClient


#End Region

#Region " BL Inspection Communication Log "

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLInspectionCommunicationLog

    Inherits BaseBusiness

#Region " Properties "

    <Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Jobs_Completed() As Long

    <Runtime.Serialization.DataMember()> _
    Public Property dbScheduleId() As Nullable(Of Long)

    <Runtime.Serialization.DataMember()> _
    Public Property dbDescription() As String

    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)

    <Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)

    <Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Establishment() As Nullable(Of Long)


#End Region

#Region " Methods "

    ''' <summary>
    ''' The projection is deferred, so no row is read until a caller enumerates the result, as the
    ''' Count and ToList calls in GetErrorlog do.
    ''' </summary>
    Public Function GetData(ByVal query As IQueryable(Of Data.PI_InspectionCommunication_Log)) As IQueryable(Of BLInspectionCommunicationLog)

        Return From a In query
               Select New BLInspectionCommunicationLog With
                                {
                                .dbID_PI_Jobs_Completed = a.ID_PI_Jobs_Completed _
                                , .dbScheduleId = a.AgendamentorId_CH_tblagendamentor _
                                , .dbDescription = a.Description _
                                , .dbCreatedUserId = a.CreatedUserId _
                                , .dbCreatedDate = a.CreatedDate _
                                , .dbID_PI_Establishment = a.ID_PI_Establishment
                                }

    End Function


    Public Function GetErrorlog(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal jobCompletedId As Integer, ByVal scheduleId As Long) As List(Of BLInspectionCommunicationLog)

        Dim _dlInspectionCommunication As New DLInspectionCommunication

        ' recordCount receives the total number of matching entries before paging, so a caller can
        ' size its pager.
        recordCount = GetData(_dlInspectionCommunication.GetErrorlog(jobCompletedId, scheduleId)).Count

        ' pageIndex is zero-based: with pageIndex 2 and pageSize 10, Skip drops 20 entries and
        ' Take returns entries 21 to 30, or fewer on the last page.
        Return GetData(_dlInspectionCommunication.GetErrorlog(jobCompletedId, scheduleId)).Skip(pageIndex * pageSize).Take(pageSize).ToList()

    End Function

    Public Function InsertInspectionCommunicationErrorLog(ByVal entity As BLInspectionCommunicationLog) As Boolean
        Dim _dbInspectionCommunication As New Data.PI_InspectionCommunication_Log
        Dim _dlInspectionCommunication As New Data.DLInspectionCommunication


        ' Each value is copied unchanged, nulls included, and the Boolean result comes straight
        ' from the data layer's insert.
        _dbInspectionCommunication.ID_PI_Jobs_Completed = entity.dbID_PI_Jobs_Completed
        _dbInspectionCommunication.AgendamentorId_CH_tblagendamentor = entity.dbScheduleId
        _dbInspectionCommunication.Description = entity.dbDescription
        _dbInspectionCommunication.CreatedUserId = entity.dbCreatedUserId
        _dbInspectionCommunication.CreatedDate = entity.dbCreatedDate
        _dbInspectionCommunication.ID_PI_Establishment = entity.dbID_PI_Establishment
        Return _dlInspectionCommunication.InsertInspectionCommunicationLog(_dbInspectionCommunication)

    End Function

#End Region

End Class

#End Region
