''' <summary>
''' Inserts, updates and looks up Enterprise rows on the shared context inherited from BaseData.
''' Insert and update submit at once and return True, and any exception is rethrown, so callers see
''' a failure as an exception rather than as False. The two getters return deferred queries that run
''' against that same context when enumerated.
''' </summary>
Public Class DLEnterprise
    Inherits BaseData

    Public Shared Function InsertEnterprise(ByVal enterprise As Enterprise) As Boolean
        Dim DataContext As BrareVio = BaseData.DataContext
        Try
            DataContext.Enterprises.InsertOnSubmit(enterprise)
            DataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function UpdateEnterprise(ByVal enterprise As Enterprise) As Boolean
        Dim DataContext As BrareVio = BaseData.DataContext
        Try
            ' Attach has no original values, so Refresh with KeepCurrentValues loads the stored values
            ' while keeping the caller's. Only the fields that differ are then written.
            DataContext.Enterprises.Attach(enterprise)
            DataContext.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, enterprise)
            DataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetEnterprise() As IQueryable(Of Enterprise)
        Return BaseData.DataContext.Enterprises
    End Function

    ''' <summary>
    ''' Yields Nothing when no enterprise has this Id.
    ''' </summary>
    Public Shared Function GetEnterpriseById(ByVal Id As Integer) As Enterprise
        Return (From e In BaseData.DataContext.Enterprises Where e.Id = Id).FirstOrDefault()
    End Function
End Class
