''' <summary>
''' Stores, removes and reads report template mapping items through the shared DataContext. Inserts
''' use an explicit transaction on a connection opened and closed here. Deletion loads all items for
''' one template id and removes them in a single submit. Reads return a query filtered by template
''' id.
''' </summary>
Public Class DLTemplateMapping
    Inherits BaseData

    Shared Function InsertAllRelatorioMapping(entityRelatorioMappingItem As List(Of DormeVelTemplateMapingItem)) As Int64
        Dim eventID As Int64
        Dim dbTx As Common.DbTransaction = Nothing
        Dim DB As BrareVio = DataContext
        DB.Connection.Open()
        Try
            dbTx = DB.Connection.BeginTransaction()
            ' Attaching the transaction makes SubmitChanges run inside it, so one failing row
            ' rolls back every insert in the list.
            DB.Transaction = dbTx
            DB.DormeVelTemplateMapingItems.InsertAllOnSubmit(entityRelatorioMappingItem)
            DB.SubmitChanges()
            dbTx.Commit()
            Return eventID
        Catch ex As Exception
            ' Rollback

            If Not dbTx Is Nothing AndAlso dbTx IsNot "" Then
                dbTx.Rollback()
            End If
            Throw ex
        Finally
            DB.Connection.Close()
        End Try
    End Function

    Shared Function DeleteRelatorioMapping(ByVal p_RelatorioTemplateId As Integer) As Int64
        Dim MappingId As Int64
        Dim DB As BrareVio = DataContext
        ' Materialises the matches first; if no items match, the submit deletes nothing.
        Dim list = (From a In DB.DormeVelTemplateMapingItems Where a.RelatorioTemplateId = p_RelatorioTemplateId).ToList()
        DB.DormeVelTemplateMapingItems.DeleteAllOnSubmit(list)
        DB.SubmitChanges()

        Return MappingId

    End Function

    Public Shared Function GetTemplateMappingItem(ByVal pTemplateId As Integer) As IQueryable(Of DormeVelTemplateMapingItem)
        Dim DB As BrareVio = DataContext
        ' Deferred query that executes only when the caller enumerates it.
        Return From a In DB.DormeVelTemplateMapingItems Where a.RelatorioTemplateId = pTemplateId Select a

    End Function

End Class
