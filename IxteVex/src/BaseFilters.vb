Imports System.Runtime.Serialization

Namespace Global.PI.Business

    ''' <summary>
    ''' The filters a mobile list is asked with in a POST body (inspections: GetInspections, GetDashboardDetails,
    ''' GetInspectionDetailsBulkApproval ...; tasks: GetAllTaskManagerLists, GetAllOpenNCLists,
    ''' GetTaskListbyProjectId). They stand for the filterCondition and date strings of the GET forms:
    ''' CommonFilter is the free-text search, FilterColumns the list's column filters as
    ''' BLDynamicList.GetDynamicListPagingData takes them, StartDate and EndDate the period (as text, like the
    ''' GET forms), StatusType and TaskType the status and task type of BLDynamicList.GetTaskManagerListing.
    ''' </summary>
    <DataContract()>
    Public Class BaseFilters
        <DataMember()>
        Public Property CommonFilter As String
        <DataMember()>
        Public Property FilterColumns As List(Of IxteVex.BLListFilterColumns)
        <DataMember()>
        Public Property StartDate As String
        <DataMember()>
        Public Property EndDate As String
        <DataMember()>
        Public Property StatusType As String
        <DataMember()>
        Public Property TaskType As String
        <DataMember()>
        Public Property MyInspections As Boolean
        <DataMember()>
        Public Property Sorting As String
    End Class

End Namespace
