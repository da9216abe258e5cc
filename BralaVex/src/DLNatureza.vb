' Reads and writes natureza records through the shared DataContext using LINQ to SQL. The query
' methods return deferred IQueryable results filtered by id, description or ERP code, so the
' database is queried only when callers enumerate them. SaveOrUpdate and DeleteNatureza both end
' with SubmitChanges, which writes the change at once.
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq

Public Class DLNatureza
    Inherits BaseData

    Public Shared Function GetAllNaturezas() As IQueryable(Of DormeVelMastNatureza)
        Return (From a In DataContext.DormeVelMastNaturezas Select a Order By a.Description)
    End Function

    Public Shared Function SaveOrUpdate(ByVal entityNatureza As DormeVelMastNatureza) As Long
        With DataContext
            ' An id of zero marks a new record to insert, and any other id is treated as an
            ' existing row to update.
            If entityNatureza.NaturezaId = 0 Then
                .DormeVelMastNaturezas.InsertOnSubmit(entityNatureza)
            Else
                ' The stored row is loaded first so that Attach can compare it with the incoming
                ' entity and update only the changed columns.
                Dim original As DormeVelMastNatureza = (From currentData In GetAllNaturezas() Where currentData.NaturezaId = entityNatureza.NaturezaId).FirstOrDefault()
                .DormeVelMastNaturezas.Attach(entityNatureza, original)
            End If
            .SubmitChanges()

            Return entityNatureza.NaturezaId
        End With
    End Function

    Public Shared Function DeleteNatureza(ByVal NaturezaId As Long) As String
        Try
            With DataContext
                Dim entity As DormeVelMastNatureza = (From a In .DormeVelMastNaturezas Where a.NaturezaId = NaturezaId Select a).FirstOrDefault()
                .DormeVelMastNaturezas.DeleteOnSubmit(entity)
                .SubmitChanges()

                ' The Long id is returned as the String result.
                Return entity.NaturezaId
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetNatureza(ByVal NaturezaId As Long) As IQueryable(Of DormeVelMastNatureza)
        Return (From a In DataContext.DormeVelMastNaturezas Where a.NaturezaId = NaturezaId Select a)
    End Function

    Public Shared Function CheckDuplicationForNatureza(ByVal description As String, ByVal NaturezaId As Integer) As Integer
        If NaturezaId = 0 Then
            Return (From a In DataContext.DormeVelMastNaturezas Where a.Description = description Select a).Count
        Else
            ' The record itself is left out of the count, so editing id 5 without changing its
            ' description counts 0, not 1.
            Return (From a In DataContext.DormeVelMastNaturezas Where a.Description = description And a.NaturezaId <> NaturezaId Select a).Count
        End If
    End Function

    Public Shared Function GetNaturezabyCode(ByVal code As String) As IQueryable(Of DormeVelMastNatureza)
        Return (From a In DataContext.DormeVelMastNaturezas Where a.ERP_Code = code Select a)
    End Function

End Class
