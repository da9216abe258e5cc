Imports System.Runtime.Serialization

''' <summary>
''' One row of the lookup window (the search-and-pick dialog for entities, objects and other lookups of a
''' LookupTypes type): GetLookUpWindowData, GetLookUpWindowInfo, and the entities kept for offline use
''' (GetOfflineEntities). ParentID is the owning record (the entity of an object).
''' </summary>
<DataContract()>
Public Class LookupWindow
    <DataMember()>
    Public Property ID As Long
    <DataMember()>
    Public Property Code As String
    <DataMember()>
    Public Property Description As String
    <DataMember()>
    Public Property NIF As String
    <DataMember()>
    Public Property Address As String
    <DataMember()>
    Public Property PostalCode As String
    <DataMember()>
    Public Property Location As String
    <DataMember()>
    Public Property ParentID As Long
    <DataMember()>
    Public Property AllowCredit As Boolean?
End Class
