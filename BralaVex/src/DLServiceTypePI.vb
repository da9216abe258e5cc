''' <summary>
''' Lists all master service type rows from the inherited DataContext, sorted by Description in
''' ascending order.
''' </summary>
Public Class DLServiceTypePI : Inherits BaseData
#Region "Get ServiceType PI"
    Public Shared Function GetAllServiceTypesPI() As IQueryable(Of PI_TblMasterServiceType)
        Dim output As IQueryable(Of PI_TblMasterServiceType)
        output = (From a In DataContext.PI_TblMasterServiceTypes Select a).OrderBy(Function(a) a.Description)
        Return output
    End Function
#End Region
End Class
