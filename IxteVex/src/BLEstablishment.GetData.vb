Imports BralaVex

Partial Public Class BLEstablishment

    ''' <summary>
    ''' Maps establishment rows to business objects (the mapping of GetDataForExternalusers), as a
    ''' query the callers filter and page.
    ''' </summary>
    Private Shared Function GetData(ByVal pqEstablishment As IQueryable(Of PI_Establishment)) As IQueryable(Of BLEstablishment)
        Return GetDataForExternalusers(pqEstablishment)
    End Function

End Class
