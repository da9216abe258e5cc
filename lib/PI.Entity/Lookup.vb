Imports System.Runtime.Serialization

Namespace PI.Entity

    ''' <summary>
    ''' One row of a pick-list for the mobile app (enterprises, verticals, entities, objects, lookup items ...).
    ''' It is the business layer's lookup row (Value, Description, IsDefault, IDParent, SubDescription), and
    ''' Lookup.LookupTypes is the business layer's BLLookupItems.LookupTypes, so a type sent by the app passes
    ''' straight to BLLookupItems.
    ''' </summary>
    <DataContract()>
    Public Class Lookup
        Inherits IxteVex.BLLookupItems
    End Class

    ''' <summary>A priced service product as the mobile app's product lists carry it (the business layer's BLPIServiceTypes).</summary>
    <DataContract()>
    Public Class BLPIServiceTypes
        Inherits IxteVex.BLPIServiceTypes
    End Class

    ''' <summary>An object (establishment) in a pick-list: GetLookUpObjects, GetCustomObjectLookupPaging.</summary>
    <DataContract()>
    Public Class ObjectLookup
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Name As String
        <DataMember()> Public Property EntityId As Long
        <DataMember()> Public Property EntityName As String
        <DataMember()> Public Property ParentId As Long?
        <DataMember()> Public Property ObjectTypeId As Integer?
        <DataMember()> Public Property NIF As String
        <DataMember()> Public Property Address As String
        <DataMember()> Public Property PostalCode As String
        <DataMember()> Public Property Location As String
    End Class

    ''' <summary>An entity (client) in a pick-list: GetCustomEntityLookupPaging.</summary>
    <DataContract()>
    Public Class EntityLookup
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Name As String
        <DataMember()> Public Property NIF As String
        <DataMember()> Public Property Address As String
        <DataMember()> Public Property PostalCode As String
        <DataMember()> Public Property Location As String
    End Class

    ''' <summary>One value of a cascading dropdown (a row of dbo.PI_CCCascadingDropdown).</summary>
    <DataContract()>
    Public Class CascadingDropdown
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ID_PI_CCCascadingDropdownMaster As Integer
        <DataMember()> Public Property Level As String
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property ParentID As Long?
        <DataMember()> Public Property BookmarkName As String
    End Class

    ''' <summary>One value of an internal table (a lookup table the client defines), under its master's id.</summary>
    <DataContract()>
    Public Class InternalTables
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property ParentId As Long
        <DataMember()> Public Property Code As String
        <DataMember()> Public Property Description As String
        <DataMember()> Public Property IsActive As Boolean
    End Class

    ''' <summary>A table the mobile app keeps offline and when it last changed (a row of dbo.PI_FO_SyncTables).</summary>
    <DataContract()>
    Public Class FOSyncTable
        <DataMember()> Public Property ID As Long
        <DataMember()> Public Property TableName As String
        <DataMember()> Public Property TableCode As String
        <DataMember()> Public Property RefreshValue As String
        <DataMember()> Public Property ReferenceId As Long?
        <DataMember()> Public Property ClientID As Integer?
        <DataMember()> Public Property ModifiedDate As Date?
        <DataMember()> Public Property IsDeleted As Boolean?
    End Class

End Namespace
