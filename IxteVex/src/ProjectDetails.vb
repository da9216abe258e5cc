' Carries one project's header data as a data contract: product, client, entity, dates, request
' and inspection classification, and checklist and distributor links. Every property marked
' DataMember is included when the object is serialized. It holds no logic, so callers fill and
' read the properties directly.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class ProjectDetails

    <DataMember()> _
    Public Property ProductName As String

    <DataMember()> _
    Public Property Description As String

    <DataMember()> _
    Public Property ShortName As String

    <DataMember()> _
    Public Property Name As String

    <DataMember()> _
    Public Property ClientName As String

    <DataMember()> _
    Public Property EntityName As String

    <DataMember()> _
    Public Property RequestDate As Date

    <DataMember()> _
    Public Property StartDate As Date

    ''' <summary>
    ''' Unlike RequestDate and StartDate, which are plain Date values that default to Date.MinValue
    ''' when unset, EndDate is nullable so a project can carry no end date at all.
    ''' </summary>
    <DataMember()> _
    Public Property EndDate As Date?

    <DataMember()> _
    Public Property TechnicianInformation As String

    <DataMember()> _
    Public Property ClientInformation As String

    <DataMember()> _
    Public Property Observation As String

    <DataMember()> _
    Public Property RequestType As String

    <DataMember()> _
    Public Property Coordinator As String

    <DataMember()> _
    Public Property ProjectID As Long

    <DataMember()> _
    Public Property InspectionType As String

    <DataMember()> _
    Public Property DistributorRequired As Boolean?

    <DataMember()> _
    Public Property ID_Entity_Distributor As Long?

    <DataMember()> _
    Public Property ConsumerNo As String

    <DataMember()> _
    Public Property SupplierNo As String

    <DataMember()> _
    Public Property ChecklistId As Integer

    <DataMember()> _
    Public Property Checklist As String

    <DataMember()> _
    Public Property ID_PI_RequestType As Integer?

    <DataMember()> _
    Public Property PIServiceTypeID As Integer?

End Class
