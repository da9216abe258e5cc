''' <summary>
''' Returns a deferred query of one client's project default values, filtered by
''' ClientID_DormeVelClientBasic.
''' </summary>
Public Class DLProjectDefaultValues : Inherits BaseData


    Public Function GetProjectDefaultValues(ByVal clientId As Long) As IQueryable(Of PI_ProjectDefaultValue)
        Return From a In DataContext.PI_ProjectDefaultValues Where a.ClientID_DormeVelClientBasic = clientId
    End Function
End Class
