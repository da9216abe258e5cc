' Data-access helpers for coverage-value rows, all working through the DataContext member
' inherited from BaseData. The write methods call SubmitChanges before returning, so each call is
' its own save. The read method returns an IQueryable that runs only when enumerated.
Imports System.Data.Linq
Public Class DLCoverageValues : Inherits BaseData


    Public Shared Function InsertCoverageValues(ByVal lCoverageValues As List(Of PI_CoverageValue)) As Boolean
        Dim _DataContextDataContext As BrareVio = DataContext
        Try
            _DataContextDataContext.PI_CoverageValues.InsertAllOnSubmit(lCoverageValues)
            _DataContextDataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function DeleteCoverageValue(ByVal CoverageValueId As Long) As Long
        Dim _DataContextDataContext As BrareVio = DataContext
        Try
            Dim _ObjCoverageValue As PI_CoverageValue
            _ObjCoverageValue = (From a In _DataContextDataContext.PI_CoverageValues Where a.ID = CoverageValueId).FirstOrDefault
            DataContext.PI_CoverageValues.DeleteOnSubmit(_ObjCoverageValue)
            _DataContextDataContext.SubmitChanges()
            ' Returns the key of the row just deleted, which equals the CoverageValueId that was
            ' passed in.
            Return _ObjCoverageValue.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function UpdateCoverageValues(ByVal lCoverageValues As List(Of PI_CoverageValue)) As Long
        Dim _DataContextDataContext As BrareVio = DataContext
        Try
            ' AttachAll tracks the detached rows as unchanged. Refresh with KeepCurrentValues then
            ' reloads the stored values as originals and keeps the list's values as current, so
            ' SubmitChanges writes an UPDATE for every differing column.
            _DataContextDataContext.PI_CoverageValues.AttachAll(lCoverageValues)
            _DataContextDataContext.Refresh(RefreshMode.KeepCurrentValues, _DataContextDataContext.PI_CoverageValues)
            _DataContextDataContext.SubmitChanges()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetCoverageValues(ByVal ProjectObjectID As Integer) As IQueryable(Of PI_CoverageValue)

        ' The query is deferred and runs each time it is enumerated.
        Return From a In DataContext.PI_CoverageValues Where a.ProjectObjectId = ProjectObjectID Select a

    End Function

End Class
