''' <summary>
''' Returns every PI_AddressRepositories row from dataContext as an unfiltered query that runs only
''' when enumerated.
''' </summary>
Public Class DLPIAddressRepository
    Inherits BaseData
    'Get

    Public Shared Function GetClassificationList() As IQueryable(Of PI_AddressRepository)
        Dim qClassification = From a In dataContext.PI_AddressRepositories
            Select a
        Return qClassification
    End Function

End Class
