Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>A contact person of an entity or object (a row of dbo.PI_Contacts; ParentID and Type tell whose).</summary>
    <DataContract()>
    Public Class Contacts
        ''' <summary>
        ''' No DataMember here sets Name or Order, so each property name is its wire name and
        ''' DataContractSerializer writes the members in alphabetical order; renaming a property
        ''' changes what clients receive.
        ''' </summary>
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ContactName As String
        <DataMember()> Public Property Role As String
        <DataMember()> Public Property Department As String
        <DataMember()> Public Property Telephone As String
        <DataMember()> Public Property Mobile As String
        <DataMember()> Public Property Fax As String
        <DataMember()> Public Property EMail As String
        <DataMember()> Public Property Observations As String
        ''' <summary>
        ''' ParentID is a non-nullable Long read together with Type; a contact sent without it
        ''' deserializes with ParentID 0.
        ''' </summary>
        <DataMember()> Public Property ParentID As Long
        <DataMember()> Public Property Type As String
        <DataMember()> Public Property Company As String
        <DataMember()> Public Property SendReports As Boolean?
        ''' <summary>
        ''' SendReports and IsMainContact are Boolean?, so three states travel: True, False, and nil
        ''' for not given; in a VB If, nil tests as False.
        ''' </summary>
        <DataMember()> Public Property IsMainContact As Boolean?
        <DataMember()> Public Property SendReportTo As String
    End Class

    ''' <summary>An object (establishment) of an entity (a row of dbo.PI_Establishment): GetParentObject, GetParentObjectBySubObject.</summary>
    <DataContract()>
    Public Class Establishment
        <DataMember()> Public Property ID As Long
        ''' <summary>
        ''' ID_PI_Entity is a plain Long, so every establishment carries an entity id, while
        ''' ParentId is Long? and stays Nothing for an establishment with no parent object.
        ''' </summary>
        <DataMember()> Public Property ID_PI_Entity As Long
        <DataMember()> Public Property EntityName As String
        <DataMember()> Public Property NameofEstablishment As String
        <DataMember()> Public Property NIF As String
        <DataMember()> Public Property Addresses As String
        <DataMember()> Public Property DoorNo As String
        <DataMember()> Public Property Floor As String
        <DataMember()> Public Property Block As String
        <DataMember()> Public Property PostalCode As String
        <DataMember()> Public Property Location As String
        <DataMember()> Public Property County As String
        <DataMember()> Public Property District As String
        <DataMember()> Public Property CountryId As Integer?
        ''' <summary>
        ''' Latitude and Longitude are strings, so deserialization applies no numeric range or
        ''' decimal-separator check to them.
        ''' </summary>
        <DataMember()> Public Property Latitude As String
        <DataMember()> Public Property Longitude As String
        <DataMember()> Public Property EMail As String
        <DataMember()> Public Property Telephone As String
        <DataMember()> Public Property ParentId As Long?
        <DataMember()> Public Property ParentEstablishmentName As String
        <DataMember()> Public Property ValidityDate As Date?
    End Class

    ''' <summary>
    ''' A move of an object (asset) under another parent object (SaveTransfer); the latest one is where the
    ''' object is now (GetCurrentLocation).
    ''' </summary>
    <DataContract()>
    Public Class Transfers
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property EstablishmentId As Long
        ''' <summary>
        ''' Both ends of a transfer are Long?, so a move may lack a from-parent or a to-parent; the
        ''' name fields beside them are separate strings and are not derived from the ids in this
        ''' class.
        ''' </summary>
        <DataMember()> Public Property FromParentId As Long?
        <DataMember()> Public Property FromParentName As String
        <DataMember()> Public Property ToParentId As Long?
        <DataMember()> Public Property ToParentName As String
        <DataMember()> Public Property TransferDate As Date?
        <DataMember()> Public Property Observation As String
        ''' <summary>
        ''' UserId is a non-nullable Integer, so a transfer sent without a user arrives as 0.
        ''' </summary>
        <DataMember()> Public Property UserId As Integer
    End Class

    ''' <summary>
    ''' Until when an inspection keeps its object valid, and whether a re-inspection is to be scheduled
    ''' (GetObjectValidityDate for a schedule, CreateReInspection).
    ''' </summary>
    <DataContract()>
    Public Class ObjectValidity
        <DataMember()> Public Property ScheduleId As Integer
        <DataMember()> Public Property ObjectId As Long
        <DataMember()> Public Property ChecklistId As Integer
        <DataMember()> Public Property InspectionResult As String
        <DataMember()> Public Property ValidityDate As Date?
        <DataMember()> Public Property ValidityApplyDate As Date?
        <DataMember()> Public Property IntervalType As String
        ''' <summary>
        ''' Interval and RemindDays are Integer?, so a missing interval is nil rather than 0 and is
        ''' not confused with an interval of zero.
        ''' </summary>
        <DataMember()> Public Property Interval As Integer?
        <DataMember()> Public Property RemindDays As Integer?
        ''' <summary>
        ''' ReInspectionDate is nullable, letting a result with no re-inspection carry nil instead
        ''' of Date.MinValue.
        ''' </summary>
        <DataMember()> Public Property ReInspectionDate As Date?
        <DataMember()> Public Property UserId As Integer
    End Class

End Namespace
