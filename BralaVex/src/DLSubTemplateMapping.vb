' Writes and reads sub-template mapping items through the context from BaseData.DataContext. The
' bulk insert and update each open the connection, begin a transaction and assign it to the
' context so SubmitChanges runs inside it, then commit, roll back on error and close the
' connection in Finally. The read methods return deferred queries; GetSubTemplateServices first
' resolves a sub-template's service type and then queries service types by that ID.
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports System.Linq
Imports System.Data.Common
Imports System.Linq.Dynamic
Imports System.Linq.Expressions

Public Class DLSubTemplateMapping
    Inherits BaseData


    Public Shared Function InsertAllSubTemplateMapping(ByVal entityRelatorioSubTemplateMappingItem As List(Of DormeVelSubTemplateMapingItem)) As Long
        Dim _Irow As Long
        Dim _transaction As DbTransaction = Nothing
        Dim _localDB As BrareVio = BaseData.DataContext
        ' The connection must be open before BeginTransaction can be called on it.
        _localDB.Connection.Open()
        Try
            _transaction = _localDB.Connection.BeginTransaction()
            _localDB.Transaction = _transaction
            ' All items are saved by one SubmitChanges, so either every item is committed or the
            ' rollback undoes them all.
            _localDB.DormeVelSubTemplateMapingItems.InsertAllOnSubmit(entityRelatorioSubTemplateMappingItem)
            _localDB.SubmitChanges()
            _transaction.Commit()
            Return _Irow
        Catch ex As Exception
            If _transaction IsNot Nothing AndAlso _transaction IsNot "" Then
                _transaction.Rollback()
            End If
            Throw ex
        Finally
            _localDB.Connection.Close()
        End Try
    End Function
    Public Shared Function UpdateAllSubTemplateMapping(ByVal entityRelatorioSubTemplateMappingItem As List(Of DormeVelSubTemplateMapingItem)) As Long
        Dim _transaction As DbTransaction = Nothing
        Dim _localDB As BrareVio = BaseData.DataContext
        _localDB.Connection.Open()
        Try
            _transaction = _localDB.Connection.BeginTransaction()
            _localDB.Transaction = _transaction
            ' Only items with a nonzero SubTemplateItemId are attached; items whose ID is 0 are
            ' not saved by this call.
            _localDB.DormeVelSubTemplateMapingItems.AttachAll((From p In entityRelatorioSubTemplateMappingItem Where p.SubTemplateItemId <> 0))
            ' KeepCurrentValues reloads database values as originals while keeping the attached
            ' values, so SubmitChanges sees the differences as changes to write.
            _localDB.Refresh(RefreshMode.KeepCurrentValues, _localDB.DormeVelSubTemplateMapingItems)
            _localDB.SubmitChanges()
            _transaction.Commit()
            Return 0
        Catch ex As Exception
            If _transaction IsNot Nothing AndAlso _transaction IsNot "" Then
                _transaction.Rollback()
            End If
            Throw ex
        Finally
            _localDB.Connection.Close()
        End Try
    End Function
    Public Shared Function GetSubTemplateMappingItem(ByVal pSubTemplateId As Integer) As IQueryable(Of DormeVelSubTemplateMapingItem)

        Dim _localDB As BrareVio = BaseData.DataContext
        Dim listRelatorioSubTemplateMapping = From a In _localDB.DormeVelSubTemplateMapingItems
                             Where a.RelatorioSubTemplateId = pSubTemplateId
                             Select a
        Return listRelatorioSubTemplateMapping
    End Function
    Public Shared Function GetSubTemplateServices(ByVal pSubTemplateid As Integer) As IQueryable(Of DormeVelMastserviceType)
        Dim _localdb As BrareVio = BaseData.DataContext
        ' This query runs immediately; if no sub-template matches, FirstOrDefault gives the
        ' default value of ServiceTypeId and the next query filters on that.
        Dim _serviceId = (From a In _localdb.DormeVelRelatorioSubTemplates
                        Where a.RelatorioSubTemplateId = pSubTemplateid
                        Select a.ServiceTypeId).FirstOrDefault()
        Dim _subTemplateList = From a In _localdb.DormeVelMastserviceTypes
                               Where a.ServiceTypeId = _serviceId
        Return _subTemplateList
    End Function
End Class
