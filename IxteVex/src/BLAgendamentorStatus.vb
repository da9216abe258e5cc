' Reads agenda-status rows from the data layer and maps each row's four columns into serializable
' business objects, returning all rows, the rows with one status id, or one page of an optionally
' filtered set. The paging path projects through GetReadOnlyData before filtering, so dynamic
' filter text works on the business shape, while saving passes straight to the data layer.
Imports System.Linq.Dynamic.Core
Imports System.Data.Linq.SqlClient
Imports Ionic.Zip
Imports System.Web
Imports System.Runtime.Serialization

Imports BralaVex

<DataContract()>
Public Class BLAgendamentorStatus
    Inherits BaseBusiness
    ''' <summary>
    ''' Both id properties start at Integer.MaxValue rather than 0; every query in this class
    ''' overwrites them from the row.
    ''' </summary>
    <DataMember()> Property dbAgendamentorStatusIdentityId As Integer = Integer.MaxValue
    <DataMember()> Property dbAgendamentorStatusId As Integer = Integer.MaxValue
    <DataMember()> Property dbDescription As String
    <DataMember()> Property dbShortDescription As String
    Public Function GetAllAgendamentorStaus(ByVal AgendamentorStatusId As Integer) As List(Of BLAgendamentorStatus)
        Dim iqAgendaStatus As IQueryable(Of DormeVelMastAgendamentorStatus) = Nothing
        iqAgendaStatus = DLAgendamentorStatus.GetAllAgendamentorStaus
        ' An id of 0 returns every row; any other id keeps only rows with a matching
        ' AgendamentorStatusId, so an unknown id yields an empty list.
        If (AgendamentorStatusId = 0) Then
            Return (From a In iqAgendaStatus Select New BLAgendamentorStatus With {.dbAgendamentorStatusIdentityId = a.AgendamentorStatusIdentityId, .dbAgendamentorStatusId = a.AgendamentorStatusId, .dbDescription = a.Description, .dbShortDescription = a.ShortDescription}).ToList
        Else
            Return (From a In iqAgendaStatus Where a.AgendamentorStatusId = AgendamentorStatusId Select New BLAgendamentorStatus With {.dbAgendamentorStatusIdentityId = a.AgendamentorStatusIdentityId, .dbAgendamentorStatusId = a.AgendamentorStatusId, .dbDescription = a.Description, .dbShortDescription = a.ShortDescription}).ToList
        End If
    End Function

    Public Function SaveAgedamentorStatus(ByVal AgendamentorStatusId As Integer, ByVal Description As String) As Integer
        Return DLAgendamentorStatus.SaveAgendamentorStatus(AgendamentorStatusId, Description)
    End Function

    Public Function GetPagingAgendamentorStatus(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLAgendamentorStatus)
        recordCount = DLAgendamentorStatus.GetAllAgendamentorStaus.Count()
        ' Pages are zero-based: pageIndex 2 with pageSize 10 skips 20 rows and returns rows 21 to
        ' 30.
        Dim skipRecords As Integer = pageIndex * pageSize
        If filterCondition = String.Empty Then
            recordCount = DLAgendamentorStatus.GetAllAgendamentorStaus.Count()
            Return GetReadOnlyData(DLAgendamentorStatus.GetAllAgendamentorStaus.Skip(skipRecords).Take(pageSize)).ToList()
        End If
        ' Dynamic LINQ parses the filter after projection, so the filter text must use db* names
        ' such as dbDescription; recordCount then becomes the filtered total from a second query.
        Dim result = GetReadOnlyData(DLAgendamentorStatus.GetAllAgendamentorStaus).Where(filterCondition).Skip(skipRecords).Take(pageSize).ToList()
        recordCount = GetReadOnlyData(DLAgendamentorStatus.GetAllAgendamentorStaus).Where(filterCondition).Count()
        Return result
    End Function

    Private Shared Function GetReadOnlyData(ByVal iqAgentamentorStatus As IQueryable(Of DormeVelMastAgendamentorStatus)) As IQueryable(Of BLAgendamentorStatus)
        Return From a In iqAgentamentorStatus Select New BLAgendamentorStatus With {.dbAgendamentorStatusIdentityId = a.AgendamentorStatusIdentityId, .dbAgendamentorStatusId = a.AgendamentorStatusId, .dbDescription = a.Description, .dbShortDescription = a.ShortDescription}
    End Function
End Class
