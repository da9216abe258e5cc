' Reads and deletes DormeVelParameterZone rows through BaseData's shared DataContext, filtering by
' one ParameterID or by a list of IDs. Deletion marks every matching row and commits them in one
' SubmitChanges call.
Imports System.Data.Linq

Public Class DLParameterZona
    Inherits BaseData
    Public Shared Function GetAllParameterZona(ByVal ParameterId As Integer) As IQueryable(Of DormeVelParameterZone)
        Return From a In DataContext.DormeVelParameterZones Where a.ParameterID = ParameterId Select a

    End Function
    Public Shared Function DeleteParamZona(Optional ByVal ParameterId As Integer = 0, Optional ByVal lstParameterIds As List(Of Integer) = Nothing) As Boolean
        With DataContext

            Dim _items = From a In .DormeVelParameterZones
            ' A nonzero ParameterId wins, and the list is read only when ParameterId is 0. For
            ' example, (0, {3, 5}) deletes the rows for parameters 3 and 5.
            If Not ParameterId = 0 Then
                _items = From a In _items
                        Where a.ParameterID = ParameterId
            Else
                _items = From a In _items
                        Where lstParameterIds.Contains(a.ParameterID)
            End If

            .DormeVelParameterZones.DeleteAllOnSubmit(_items.ToList)
            .SubmitChanges()
        End With
        ' Reaching this line means SubmitChanges did not throw, even if no rows matched.
        Return True
    End Function
End Class
