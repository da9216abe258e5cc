' Holds the fields of one checklist item as a data-contract object with no logic. Each DataMember
' property is serialized.
Imports System.Runtime.Serialization


<Serializable()>
    <DataContract()> _
Public Class LVCheckList
#Region "Public Properties"
        <DataMember()> _
        Public Property CheckListConfigId() As Long
        <DataMember()> _
        Public Property Description() As String
        <DataMember()> _
        Public Property Type() As String
        <DataMember()> _
        Public Property IsCritical() As Boolean?
        ''' <summary>
        ''' Nullable, so it stays Nothing unless assigned.
        ''' </summary>
        <DataMember()> _
        Public Property ParentId() As Long?
#End Region

    End Class
