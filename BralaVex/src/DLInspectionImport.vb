' Saves inspection import header rows through LINQ to SQL. GetData reads stored rows from the
' inherited DataContext, and SaveOrUpdate writes a row in its own BrareVio context, stamping the
' create or modify time itself.
Imports System.Transactions
Imports System.Linq.Dynamic

Public Class DLInspectionImport
    Inherits BaseData
#Region "GetData"
    ''' <summary>
    ''' This function only return the query
    ''' </summary>
    Private Function GetData() As IQueryable(Of PI_INSP_IMPORT)
        Dim result = From a In DataContext.PI_INSP_IMPORTs
                     Select a Order By a.CreatedDate
        Return result
    End Function
#End Region

#Region "Functions"
    ''' <summary>
    ''' InspectionImportInsert
    ''' </summary>
    Public Function SaveOrUpdate(ByVal pData As PI_INSP_IMPORT) As Long
        Using currentDataCtx = New BrareVio
        currentDataCtx.Connection.Open()
        ' An ID equal to Nothing (0 for a numeric key) marks a new row, so it is inserted with
        ' CreatedDate stamped here.
        If pData.ID = Nothing Then
            pData.CreatedDate = GetCurrentDateTime()
            currentDataCtx.PI_INSP_IMPORTs.InsertOnSubmit(pData)
        Else
            ' The stored row comes from the inherited context and supplies the creator fields, so
            ' callers cannot overwrite them; Attach then compares pData against this row as its
            ' original values.
            Dim currentData = GetData().Where(Function(c) c.ID = pData.ID).FirstOrDefault()
            pData.CreatedUserId = currentData.CreatedUserId
            pData.CreatedDate = currentData.CreatedDate
            pData.ModifiedDate = GetCurrentDateTime()
            currentDataCtx.PI_INSP_IMPORTs.Attach(pData, currentData)
        End If
        currentDataCtx.SubmitChanges()
        Return pData.ID
        End Using
    End Function
#End Region

End Class
