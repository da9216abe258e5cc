Imports System.Runtime.Serialization

Namespace PI.Entity.Transactions

    ''' <summary>
    ''' What a save of the integration service (ITransactions: SaveEntity, SaveObject, SaveQuickInspection)
    ''' answers: whether it was saved, under which id and code, or the error code and message.
    ''' </summary>
    <DataContract()>
    Public Class ServiceResult
        <DataMember()> Public Property IsSuccess As Boolean
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property ErrorCode As String
        <DataMember()> Public Property Message As String
    End Class

    ''' <summary>An entity (client) as an outside system sends and reads it (a row of dbo.PI_Entity): SaveEntity, GetEntityDetailsById.</summary>
    <DataContract()>
    Public Class Entity
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Name As String
        <DataMember()> Public Property NIF As String
        <DataMember()> Public Property EntityTypeId As Long
        <DataMember()> Public Property TitleId As Long?
        <DataMember()> Public Property Telephone As String
        <DataMember()> Public Property Fax As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property URL As String
        <DataMember()> Public Property Contact As String
        <DataMember()> Public Property Address As String
        <DataMember()> Public Property DoorNo As String
        <DataMember()> Public Property Floor As String
        <DataMember()> Public Property Block As String
        <DataMember()> Public Property PostalCode As String
        <DataMember()> Public Property Location As String
        <DataMember()> Public Property CountryId As Integer?
        <DataMember()> Public Property Country As String
        <DataMember()> Public Property Latitude As String
        <DataMember()> Public Property Longitude As String
        <DataMember()> Public Property Observations As String
        <DataMember()> Public Property AllowCredit As Boolean?
        <DataMember()> Public Property Erp_ClientCode As String
    End Class

    ''' <summary>An object (establishment) as an outside system sends and reads it: SaveObject, GetObjectDetailsById.</summary>
    <DataContract()>
    Public Class Establishment
        Inherits Global.PI.Entity.Establishment
    End Class

    ''' <summary>A schedule as an outside system reads it: GetScheduleDetailsById.</summary>
    <DataContract()>
    Public Class Schedule
        Inherits Global.PI.Entity.Schedule
    End Class

    ''' <summary>An inspection set up in one go by an outside system: SaveQuickInspection.</summary>
    <DataContract()>
    Public Class InspectionDetails
        Inherits Global.PI.Entity.InspectionDetails
    End Class

End Namespace
