' Hands a propagation save request to the data layer unchanged and returns its result.
Imports System.Runtime.Serialization
Imports BralaVex

<DataContract()>
Public Class BLProjectObjectPropagate
    Inherits BaseBusiness

    ''' <summary>
    ''' All ten arguments go to DLProjectObjectPropogate.SavePropagate in the same order, with no
    ''' checks here, including on whether the id and value lists match in length.
    ''' </summary>
    Public Shared Function SavePropagate(ObjectAttributeIds As List(Of Integer), ObjectAttributeValues As List(Of String), ParentId As Integer, IsRelatoria As Boolean, ServicesIds As List(Of Integer), TobeDeletingObjectAttributeIds As List(Of Integer), TobeDeletingServiceIds As List(Of Integer), Idade As String, Aream2 As String, TipologiaId As String) As Object

        Return DLProjectObjectPropogate.SavePropagate(ObjectAttributeIds, ObjectAttributeValues, ParentId, IsRelatoria, ServicesIds, TobeDeletingObjectAttributeIds, TobeDeletingServiceIds, Idade, Aream2, TipologiaId)
    End Function
End Class
