' Carries one entity's result row as a data-contract object with no behavior. The row holds
' identifiers, name, location, a result percentage and per-category counts, and every field is
' serialized through DataMember.
Imports System.Runtime.Serialization


<Serializable()>
    <DataContract()> _
Public Class LVEntity
#Region "Public Properties"
        <DataMember()> _
        Public Property SerialNumber() As Integer
        <DataMember()> _
        Public Property EntityId() As Long
        <DataMember()> _
        Public Property EstablishmnetId() As Long
        <DataMember()>
        Public Property EntityName() As String
        ''' <summary>
        ''' Nullable, unlike EntityId, so an entity can be serialized without an execution.
        ''' </summary>
        <DataMember()> _
        Public Property ExecutionId() As Long?
        <DataMember()> _
        Public Property ResultPercentage() As Integer
        <DataMember()> _
        Public Property Location() As String
        <DataMember()> _
        Public Property InspectionDate() As Date?
        ''' <summary>
        ''' The count properties are nullable Integer, so Nothing stays distinct from a real zero.
        ''' </summary>
        <DataMember()> _
        Public Property CriticalNCCount() As Integer?
        <DataMember()> _
        Public Property ConformCount() As Integer?
        <DataMember()> _
        Public Property NotConformCount() As Integer?
        <DataMember()> _
        Public Property NotApplicableCount() As Integer?
        <DataMember()> _
        Public Property CommentsCount() As Integer?
        <DataMember()> _
        Public Property PhotosCount() As Integer?
        ''' <summary>
        ''' Typed as String, not Boolean.
        ''' </summary>
        <DataMember()> _
        Public Property IsFinalcoments() As String
#End Region

    End Class
