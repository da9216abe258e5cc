''' <summary>
''' Returns one employee's enterprise memberships as a deferred query on the shared context.
''' </summary>
Public Class DLUserEnterprise
    Inherits BaseData

    Public Shared Function GetUserEnterpriseByUser(ByVal userId As Integer) As IQueryable(Of EnterpriseUser)
        Return (From e In BaseData.DataContext.EnterpriseUsers Where e.EmployeeId = userId)
    End Function
End Class
