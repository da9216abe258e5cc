' Reads, saves and deletes element-classification rows through LINQ to SQL contexts. The query
' method builds a deferred query filtered by class id, else by element id, else unfiltered. The
' save method inserts new rows and then writes updated rows, using a separate context for each
' list. The delete method runs a delete command inside a transaction on the shared context,
' opening its connection first and closing it afterwards.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.Linq
Imports System.Linq.Dynamic

Public Class DLServConfElementClassfy : Inherits BaseData


    Public Shared Function GetServConfigElementClassifiction(Optional ByVal ElementClassID As Integer = 0, Optional ByVal ElementId As Integer = 0) As IQueryable(Of DormeVelMastElementClass)
        Dim qry As IQueryable(Of DormeVelMastElementClass)

        ' Class id wins when both are given: (5, 9) filters only on class id 5.
        If ElementClassID <> 0 Then
            qry = From a In DataContext.DormeVelMastElementClasses Where a.ElementClassID = ElementClassID Select a

        ElseIf ElementId <> 0 Then
            qry = From a In DataContext.DormeVelMastElementClasses Where a.ElementId = ElementId Select a

        Else
            qry = From a In DataContext.DormeVelMastElementClasses Select a
        End If

        Return qry
    End Function


    Public Shared Function InsertServConfigElementClassifiction(ByVal entityNewElementClass As List(Of DormeVelMastElementClass), ByVal entityUpdateElementClass As List(Of DormeVelMastElementClass)) As Long
        Dim dc As New BrareVio()

        Dim dcUpdate As New BrareVio()
        ' Inserts are submitted before any update, so a failed insert throws before updates run.
        If entityNewElementClass.Count > 0 Then
            dc.DormeVelMastElementClasses.InsertAllOnSubmit(entityNewElementClass)
            dc.SubmitChanges()
        End If

        If entityUpdateElementClass.Count > 0 Then

            dcUpdate.DormeVelMastElementClasses.AttachAll(entityUpdateElementClass)
            ' KeepCurrentValues reloads database originals but keeps the attached values, so
            ' SubmitChanges writes them as changes.
            dcUpdate.Refresh(RefreshMode.KeepCurrentValues, dcUpdate.DormeVelMastElementClasses)
            dcUpdate.SubmitChanges()
        End If
        ' Returns 1 whenever nothing throws, even when both lists are empty.
        Return 1
    End Function

    Public Shared Function DeleteServConfigElementClassifiction(ByVal ElementClassID As Long) As String
        Dim tx As DbTransaction = Nothing
        Dim dc As BrareVio = BaseData.DataContext
        ' The Finally block closes this connection on success and on failure.
        dc.Connection.Open()
        Try
            tx = dc.Connection.BeginTransaction()
            dc.Transaction = tx
            Dim sbDelete As New Text.StringBuilder
            sbDelete.Append("Delete from DormeVelMastElementClass where ElementClassID = {0}; ")

            dc.ExecuteCommand(String.Format(sbDelete.ToString, ElementClassID))
            tx.Commit()

            ' Returns the id as text even when no row matched.
            Return CStr(ElementClassID)
        Catch ex As Exception
            If Not tx Is Nothing AndAlso Not tx Is "" Then
                tx.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            dc.Connection.Close()
        End Try
    End Function

End Class
