''' <summary>
''' Looks up PI_StatusInformation rows by ID, or lists all of them ordered by ID, using a new
''' BrareVio context on each call.
''' </summary>
Public Class DLStatusInformation
    Inherits BaseData

#Region " Functions "
    Public Shared Function GetData(ByVal pID As Integer) As IQueryable(Of PI_StatusInformation)
        ' The query is deferred and runs on this new context when the caller enumerates it.
        With New BrareVio
            Dim _iqry = From a In .PI_StatusInformations
                      Where (a.ID = pID)
                      Select a
            Return _iqry
        End With
    End Function

    Public Shared Function GetAllData() As IQueryable(Of PI_StatusInformation)
        Dim dtx As New BrareVio

        Return From a In dtx.PI_StatusInformations Order By a.ID Select a
    End Function
#End Region

End Class
