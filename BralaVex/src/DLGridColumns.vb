Imports System.Web
Public Class DLGridColumns
    Inherits BaseData
    ''' <summary>
    ''' GEts List of griColumn
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>GEts List of griColumn</remarks>
    Public Function GetAllGridColumns() As IQueryable(Of GridColumn)
        ' No ordering is applied; callers must sort if order matters.
        Return From a In DataContext.GridColumns Select a
    End Function
    ''' <summary>
    ''' Get list of grid column by GridCode
    ''' </summary>
    ''' <param name="strGridCode"></param>
    ''' <returns></returns>
    ''' <remarks>To get list of grid columns by gridcode</remarks>
    Public Function GetAllGridColumnsByCode(strGridCode As String) As IQueryable(Of GridColumn)
        Return From a In DataContext.GridColumns Where a.GridCode = strGridCode Select a
    End Function

    ''' <summary>
    ''' Inserts the GridColumn
    ''' </summary>
    ''' <param name="entitygridColumn"></param>
    ''' <returns>GridColumn ID</returns>
    ''' <remarks>Inserts a GridColumn to database when a new entry is added</remarks>
    Public Function InsertgridColumn(ByVal entitygridColumn As GridColumn) As Long
        Dim oDataContext As BrareVio = DataContext
        oDataContext.GridColumns.InsertOnSubmit(entitygridColumn)
        oDataContext.SubmitChanges()
        ' ID is read after SubmitChanges, so the new row's value is returned.
        Return entitygridColumn.ID
    End Function

    ''' <summary>
    ''' Updates the GridColumns
    ''' </summary>
    ''' <param name="entitygridColumn"></param>
    ''' <returns>GridColumn ID</returns>
    ''' <remarks>Updates a GridColumn to database when a edit is made</remarks>
    Public Function UpdategridColumn(ByVal entitygridColumn As GridColumn) As Long
        Dim oDataContext As BrareVio = DataContext
        ' No fields are copied from the stored row, so every column takes the caller's value.
        Dim entityOldgridColumn As GridColumn = GetgridColumn(entitygridColumn.ID).FirstOrDefault()
        ' Only the columns that differ from the stored row are written.
        oDataContext.GridColumns.Attach(entitygridColumn, entityOldgridColumn)
        oDataContext.SubmitChanges()
        Return entitygridColumn.ID
    End Function

    ''' <summary>
    ''' GetGridColumns details
    ''' </summary>
    ''' <param name="gridColumnID"></param>
    ''' <returns></returns>
    ''' <remarks>Retrieves data of the selected GridColumn</remarks>
    Public Function GetgridColumn(ByVal gridColumnID As Long) As IQueryable(Of GridColumn)
        Return From a In DataContext.GridColumns Where a.ID = gridColumnID Select a
    End Function

    ''' <summary>
    ''' Deletes the GridColumn
    ''' </summary>
    ''' <param name="gridColumnID"></param>
    ''' <returns>GridColumn ID</returns>
    ''' <remarks>Deletes a GridColumn when the delete is clicked</remarks>
    Public Function DeletegridColumn(ByVal gridColumnID As Long) As String
        Try
            '#### Assign Current Object ID
            Dim oDataContext As BrareVio = DataContext
            ' If no row has this ID, DeleteOnSubmit receives Nothing and throws, and the Catch
            ' passes the error on.
            Dim entitygridColumn As GridColumn = (From a In oDataContext.GridColumns Where a.ID = gridColumnID Select a).FirstOrDefault()
            oDataContext.GridColumns.DeleteOnSubmit(entitygridColumn)
            oDataContext.SubmitChanges()
            Return entitygridColumn.ID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
