' Builds equipment-service queries on a new BrareVio context and returns them untyped and
' deferred.
Imports System.Linq
Public Class DLEquipmentService
    Inherits BaseData

    Public Shared Function GetAllEquipmentTypeServices(Optional ByVal Equipmenttypeid As Integer = 0) As IQueryable
        Dim dc As New BrareVio
        If Equipmenttypeid = 0 Then
            Return From s In dc.DormeVelEquipmentServices _
                   Select s Order By s.EquipmentServiceId
        Else
            ' A nonzero type id keeps only that type's services, joined so each has an existing
            ' type row; this branch is unordered.
            Return From a In dc.DormeVelEquipmentServices _
                   Join b As DormeVelEquipmentType In dc.DormeVelEquipmentTypes On _
                   a.EquipmentTypeId Equals b.EquipmentTypeId _
                   Where a.EquipmentTypeId = Equipmenttypeid Select a

        End If
    End Function

End Class
