' Loads, saves and deletes group inspection result rows through the inherited LINQ to SQL context.
' The two Shared query methods return deferred queries. SaveGroupInspectionResult chooses insert
' or update from the entity's ID, and for an update it calls GetGroupInspectionResult to fetch the
' stored row.
Imports System
Imports System.Linq
Imports System.Data.Linq
Imports System.Linq.Expressions

Public Class DLGroupInspectionResult
    Inherits BaseData

    ''' <summary>
    ''' The argument is compared with the service type column, and the rows come back in ascending
    ''' ID order.
    ''' </summary>
    Public Shared Function GetAllGroupInspectionResult(ByVal productId As Integer) As IQueryable(Of PI_GroupInspectionResult)
        Dim data = From a In DataContext.PI_GroupInspectionResults
                   Where a.PIServiceTypeId_PI_TblMasterServiceType = productId
                   Order By a.ID Ascending
                   Select a
        Return data
    End Function


    Public Function SaveGroupInspectionResult(ByVal inspectionResult As PI_GroupInspectionResult) As Long
        Try
            Dim dt As BrareVio = DataContext
            ' An ID of 0 marks a new row to insert. Any other ID updates the stored row, which is
            ' attached as the original so the context can work out which columns changed.
            If inspectionResult.ID = 0 Then
                dt.PI_GroupInspectionResults.InsertOnSubmit(inspectionResult)
            Else
                Dim old As PI_GroupInspectionResult = DLGroupInspectionResult.GetGroupInspectionResult(inspectionResult.ID).FirstOrDefault
                dt.PI_GroupInspectionResults.Attach(inspectionResult, old)
            End If
            dt.SubmitChanges()
            ' The ID is read after SubmitChanges, so for an insert it is the value the entity
            ' holds once the row is written.
            Return inspectionResult.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetGroupInspectionResult(ByVal groupId As Long) As IQueryable(Of PI_GroupInspectionResult)
        Dim data = From a In DataContext.PI_GroupInspectionResults
                   Where a.ID = groupId
                   Select a
        Return data
    End Function

    Public Function DeleteGroupInspectionResult(ByVal resultId As Long) As Long
        Dim strret As Long
        Try
            Dim dt As BralaVex.BrareVio = DataContext
            Dim objPIGroupInspectionResult As PI_GroupInspectionResult = (From a In dt.PI_GroupInspectionResults
                                                     Where a.ID = resultId
                                                     Select a).FirstOrDefault

            dt.PI_GroupInspectionResults.DeleteOnSubmit(objPIGroupInspectionResult)

            dt.SubmitChanges()
            ' The row must exist, because its ID is read after the delete is submitted. That ID is
            ' what the method returns.
            strret = objPIGroupInspectionResult.ID
        Catch ex As Exception
            Throw ex
        End Try

        Return strret
    End Function

End Class
