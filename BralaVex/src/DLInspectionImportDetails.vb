' Saves and deletes inspection import detail rows through LINQ to SQL. SaveOrUpdate inserts or
' updates one detail in a fresh BrareVio context, taking the stored copy from the inherited
' DataContext via GetData. DeleteInspectionImportDetails finds its row by the parent import's ID,
' not by the detail's own ID.
Imports System.Transactions
Imports System.Linq.Dynamic

Public Class DLInspectionImportDetails
    Inherits BaseData
#Region "GetData"
    ''' <summary>
    ''' This function only return the query
    ''' </summary>
    Private Function GetData() As IQueryable(Of PI_INSP_IMPORT_DETAIL)
        Dim result = From a In DataContext.PI_INSP_IMPORT_DETAILs
                     Select a Order By a.ID_PI_INSP_IMPORT
        Return result
    End Function
#End Region

#Region "Functions"
    ''' <summary>
    ''' Inspection Import Details
    ''' </summary>
    Public Function SaveOrUpdate(ByVal pData As PI_INSP_IMPORT_DETAIL) As Long
        Using currentDataCtx = New BrareVio
        currentDataCtx.Connection.Open()
        ' Unlike the header save, no date or user fields are stamped, so pData is written as
        ' given.
        If pData.ID = Nothing Then
            currentDataCtx.PI_INSP_IMPORT_DETAILs.InsertOnSubmit(pData)
        Else
            Dim currentData = GetData().Where(Function(c) c.ID = pData.ID).FirstOrDefault()
            currentDataCtx.PI_INSP_IMPORT_DETAILs.Attach(pData, currentData)
        End If
        currentDataCtx.SubmitChanges()
        Return pData.ID
        End Using
    End Function
#End Region

#Region "DeleteInspectionImportDetails"
    ''' <summary>
    ''' Delete Inspection Import Details
    ''' </summary>
    Public Function DeleteInspectionImportDetails(ByVal pID As Object) As Boolean
        Using currentDataCtx = New BrareVio
        currentDataCtx.Connection.Open()
        ' pID must convert with CLng; only the first detail under that parent import is matched
        ' and deleted per call.
        Dim currentData = currentDataCtx.PI_INSP_IMPORT_DETAILs.Where(Function(c) c.ID_PI_INSP_IMPORT = CLng(pID)).FirstOrDefault()
        currentDataCtx.PI_INSP_IMPORT_DETAILs.DeleteOnSubmit(currentData)
        currentDataCtx.SubmitChanges()
        ' True is returned whenever SubmitChanges completes without throwing.
        Return True
        End Using

    End Function
#End Region

End Class
