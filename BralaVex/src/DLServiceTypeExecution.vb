' Persists PI_TblServiceExecutionResult rows through a LINQ to SQL context taken from the
' inherited DataContext. It offers bulk insert, bulk update, delete by ID and single-row
' insert-or-update paths. Bulk updates attach the caller's objects and refresh them against stored
' values before submitting. Single-row updates use GetServiceresultId to load the stored row and
' pass it to Attach as the original. A ServiceresultId of 0 marks a row as new, and each write
' method ends in SubmitChanges, so every call writes at once.
Imports System.Data.Linq.SqlClient
Imports System.Linq.Expressions
Imports System.Data.Linq
Public Class DLServiceTypeExecution
    Inherits BaseData

    Public Shared Function InsertServiceTypeExecution(ByVal Execution As List(Of PI_TblServiceExecutionResult)) As Boolean
        Dim context As BrareVio = DataContext
        Try
            context.PI_TblServiceExecutionResults.InsertAllOnSubmit(Execution)
            context.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function EditServiceTypeExecution(ByVal Execution As List(Of PI_TblServiceExecutionResult)) As Boolean
        Dim context As BrareVio = DataContext
        Try
            context.PI_TblServiceExecutionResults.AttachAll(Execution)
            ' KeepCurrentValues reloads stored column values as the originals while keeping the
            ' caller's values, so SubmitChanges sees the differences and issues updates for the
            ' attached rows.
            context.Refresh(RefreshMode.KeepCurrentValues, context.PI_TblServiceExecutionResults)
            context.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function DeleteServiceTypeExecutionData(ByVal ServiceresultId As Int32) As Boolean
        Dim context As BrareVio = DataContext
        Try
            ' When no row has this ID, _data is Nothing and DeleteOnSubmit throws, so the caller
            ' gets an exception rather than False.
            Dim _data As PI_TblServiceExecutionResult = (From a In context.PI_TblServiceExecutionResults Where a.ServiceresultId = ServiceresultId Select a).FirstOrDefault()
            context.PI_TblServiceExecutionResults.DeleteOnSubmit(_data)
            context.SubmitChanges()

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function InsertAllProjectServicesTypeExecution(ByVal ProjectServicesTypeExecution As List(Of PI_TblServiceExecutionResult)) As Boolean

        Dim Context As BrareVio = DataContext

        Context.PI_TblServiceExecutionResults.InsertAllOnSubmit(ProjectServicesTypeExecution)

        Context.SubmitChanges()

        Return True

    End Function
    ''' <summary>
    ''' The query is deferred and runs only when the caller enumerates it, for example with
    ''' FirstOrDefault.
    ''' </summary>
    Public Shared Function GetServiceresultId(ByVal ServiceresultId As Int64) As IQueryable(Of PI_TblServiceExecutionResult)

        Dim Result = From a In DataContext.PI_TblServiceExecutionResults
       Where a.ServiceresultId = ServiceresultId Select a

        Return Result

    End Function
    Public Shared Function UpdateNonExecuted(ByVal entityNonExecutedType As PI_TblServiceExecutionResult) As Int64

        Dim context As BrareVio = DataContext
        ' Zero means the row has no stored ID yet, so it is inserted and 0 is returned; any other
        ' value is treated as an update.
        If entityNonExecutedType.ServiceresultId <> 0 Then

            Dim Result As PI_TblServiceExecutionResult = GetServiceresultId(entityNonExecutedType.ServiceresultId).FirstOrDefault()

            ' The loaded row serves as the original state, so only columns whose values differ
            ' from it are written.
            context.PI_TblServiceExecutionResults.Attach(entityNonExecutedType, Result)

            context.SubmitChanges()

            ' This returns the stored row's ServiceTypeId, not the entity's, and .Value throws if
            ' that column is null.
            Return Result.ServiceTypeId.Value

        Else

            context.PI_TblServiceExecutionResults.InsertOnSubmit(entityNonExecutedType)
            context.SubmitChanges()
            Return 0

        End If
    End Function

    Public Shared Function InsertOrUpdateColorCalculation(ByVal EntityBlserviceExecution As PI_TblServiceExecutionResult) As Int64
        Dim context As BrareVio = DataContext
        If EntityBlserviceExecution.ServiceresultId <> 0 Then
            Dim Result As PI_TblServiceExecutionResult = GetServiceresultId(EntityBlserviceExecution.ServiceresultId).FirstOrDefault()
            context.PI_TblServiceExecutionResults.Attach(EntityBlserviceExecution, Result)
            context.SubmitChanges()
            ' Unlike UpdateNonExecuted, this returns the incoming entity's ServiceTypeId.
            Return EntityBlserviceExecution.ServiceTypeId.Value
        Else
            context.PI_TblServiceExecutionResults.InsertOnSubmit(EntityBlserviceExecution)
            context.SubmitChanges()
            Return 0
        End If
    End Function


    Public Shared Function UpdateExecutedServiceTypes(ByVal entityServiceTypeExecution As List(Of PI_TblServiceExecutionResult)) As Int64

        Dim context As BrareVio = DataContext

        context.PI_TblServiceExecutionResults.AttachAll(entityServiceTypeExecution)

        context.Refresh(RefreshMode.KeepCurrentValues, context.PI_TblServiceExecutionResults)

        context.SubmitChanges()

    End Function


End Class
