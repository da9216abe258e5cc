' Reads, inserts, updates and deletes DormeVelMastServiceClasses rows through LINQ to SQL. The
' query method chooses a filter by which optional argument is nonzero and returns a deferred
' IQueryable. The save method inserts new entities first, then attaches and submits changed ones.
' The delete method runs a raw SQL delete inside an explicit transaction on the context's
' connection.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Collections.Generic

Imports System.Xml.Serialization
Imports System.Web

Imports System.Data.Linq
Imports System.Linq

Public Class DLServicConfigClassification
    Inherits BaseData


    Public Shared Function GetServConfigClassifiction(Optional ServiceId As Integer = 0, _
                                                      Optional NeturesaId As Integer = 0, _
                                                      Optional ServiceClassID As Integer = 0) As IQueryable(Of DormeVelMastServiceClass)
        Dim ctx As New BrareVio
        Dim data As IQueryable(Of DormeVelMastServiceClass)
        ' Nothing for an Integer means 0, so a nonzero ServiceClassID overrides the other
        ' arguments; (5, 7, 0) takes the second branch, (0, 7, 0) the unfiltered one.
        If ServiceClassID <> Nothing Then

            ' The join drops service classes whose ClassificationId has no matching classification
            ' row.
            data = (From a In ctx.DormeVelMastServiceClasses
                        Join b In ctx.DormeVelMastClassifications On a.ClassificationId Equals b.ClassificationId
                        Where a.ServiceClassID = ServiceClassID
                        Select a)

        ElseIf ServiceId <> Nothing And NeturesaId <> Nothing Then
            data = (From a In ctx.DormeVelMastServiceClasses
                                  Join b In ctx.DormeVelMastClassifications On a.ClassificationId Equals b.ClassificationId
                                  Where a.ServiceId = ServiceId And a.NaturezaId = NeturesaId
                                  Select a)
        Else

            data = From a In ctx.DormeVelMastServiceClasses
            Select a
        End If

        ' The query runs only when the caller enumerates it.
        Return data
    End Function


    Public Shared Function InsertServConfigClassifiction(insertEntityServiceClass As List(Of DormeVelMastServiceClass), _
                                                         updateEntityServiceClass As List(Of DormeVelMastServiceClass)) As Boolean
        Try
            Dim ctxInsert = DataContext


            Dim ctx = DataContext


            If (insertEntityServiceClass.Count > 0) Then
                ctxInsert.DormeVelMastServiceClasses.InsertAllOnSubmit(insertEntityServiceClass)
                ctxInsert.SubmitChanges()
            End If



            If (updateEntityServiceClass.Count > 0) Then
                ' Refresh with KeepCurrentValues reloads database originals while keeping the
                ' attached values, so SubmitChanges writes the differences as updates.
                ctx.DormeVelMastServiceClasses.AttachAll(updateEntityServiceClass)
                ctx.Refresh(RefreshMode.KeepCurrentValues, ctx.DormeVelMastServiceClasses)
                ctx.SubmitChanges()
            End If

            Return True
        Catch ex As Exception
            ' Failures reach the caller as exceptions, so the function never returns False.
            Throw ex
        End Try


    End Function

    Public Shared Function DeleteServConfigClassifiction(ServiceClassId As Long) As String
        Dim transaction As System.Data.Common.DbTransaction = Nothing
        Dim ctx = DataContext
        ' The connection is opened by hand so the transaction covers the command, and Finally
        ' closes it on every path.
        ctx.Connection.Open()

        Try
            transaction = ctx.Connection.BeginTransaction()
            ctx.Transaction = transaction
            Dim sb As New StringBuilder
            sb.Append("Delete from DormeVelMastServiceClass where ServiceClassID = {0}; ")

            ' ExecuteCommand sends {0} as a parameter, not as formatted text.
            ctx.ExecuteCommand(sb.ToString, ServiceClassId)
            transaction.Commit()
            Return ServiceClassId
        Catch ex As Exception
            If transaction IsNot Nothing AndAlso transaction IsNot "" Then
                transaction.Rollback()
                Throw ex
            Else
                ' Reached when no transaction was started; the exception is rethrown as it is.
                Throw
            End If
        Finally
            ctx.Connection.Close()
        End Try
    End Function
End Class
