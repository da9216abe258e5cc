' Holds one answer keyed by checklist config id, serialized as a data contract with no logic.
Imports System.Runtime.Serialization


<Serializable()>
    <DataContract()> _
Public Class LVInspectionData
#Region "Public Properties"
        <DataMember()> _
        Public Property ChecklistConfigId() As Long
        <DataMember()> _
        Public Property Answer() As String
        <DataMember()> _
        Public Property IsPositive() As Boolean?
#End Region

    End Class
