''' <summary>
''' Data access for the regions of a client address (CompanyAddressRegions).
''' </summary>
Public Class DLCompanyAddressRegions
    Inherits BaseData

    Public Function InsertCompanyAddressRegions(ByVal lstCompanyAddressRegions As List(Of CompanyAddressRegion)) As Boolean
        Using dtx As New BrareVio
            dtx.CompanyAddressRegions.InsertAllOnSubmit(lstCompanyAddressRegions)
            dtx.SubmitChanges()
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Hard deletes every region row of the address. Returns True, also when there was none.
    ''' </summary>
    Public Function DeleteCompanyAddressRegionsByClientAddressId(ByVal clientAddressId As Long) As Boolean
        Using dtx As New BrareVio
            dtx.CompanyAddressRegions.DeleteAllOnSubmit(From a In dtx.CompanyAddressRegions Where a.ClientAddressId_DormeVelClientAddress = clientAddressId)
            dtx.SubmitChanges()
            Return True
        End Using
    End Function

End Class
