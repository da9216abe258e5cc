' Manages PI team rows, each pairing a team lead (ID_TeamLead) with a member (ID_User). The read
' methods return queries that only run when the caller enumerates them. Adding a single member
' first calls CheckDuplicateEmployee and writes only when that pair is absent. The single-row
' delete and insert open the connection, bind a transaction, commit after SubmitChanges, roll back
' on failure and close the connection in Finally.
Imports System.Data.Linq.SqlClient

Public Class DLTeamConfiguration
    Inherits BaseData

#Region "Public Methods"

    Public Shared Function GetAllPITeam() As IQueryable(Of DormeVelPITEAM)
        ' This creates a new context instead of using BaseData.DataContext, and the query is left
        ' unexecuted, so the context must stay usable until the caller enumerates the result.
        Dim dataContext As New BrareVio
        Dim query = From entity In dataContext.DormeVelPITEAMs Select entity
        Return query
    End Function

    Public Shared Function InsertPiteam(ByVal entityPITeam As List(Of DormeVelPITEAM)) As Boolean
        Dim dataContext As New BrareVio
        Try
            dataContext.DormeVelPITEAMs.InsertAllOnSubmit(entityPITeam)
            dataContext.SubmitChanges()
            Return True
        Catch ex As Exception
            ' Any failure is swallowed and reported only as False.
            Return False
        End Try
    End Function
    Public Shared Function DeletePIteams(ByVal clientId As Integer) As String
        Dim transaction As System.Data.Common.DbTransaction = Nothing
        Dim dataContext As BrareVio = BaseData.DataContext
        ' Opening the connection explicitly lets the transaction begun below cover SubmitChanges,
        ' and Finally closes it again.
        dataContext.Connection.Open()
        Try
            transaction = dataContext.Connection.BeginTransaction()
            dataContext.Transaction = transaction
            Dim entityPiTeam = (From a In dataContext.DormeVelPITEAMs
                             Where a.ID = clientId).FirstOrDefault
            If entityPiTeam Is Nothing Then
                ' A missing row returns 0 without a commit, and Finally still closes the
                ' connection.
                Return 0
            End If
            dataContext.DormeVelPITEAMs.DeleteOnSubmit(entityPiTeam)
            dataContext.SubmitChanges()
            transaction.Commit()
            Return entityPiTeam.ID
        Catch ex As Exception
            If transaction IsNot Nothing And transaction IsNot "" Then
                transaction.Rollback()
                Throw ex
            Else
                Throw
            End If
        Finally
            dataContext.Connection.Close()
        End Try
    End Function
    Public Shared Function CheckDuplicateEmployee(ByVal Lead As Integer, ByVal EmployeeId As Integer) As Integer
        Dim query = From a In BaseData.DataContext.DormeVelPITEAMs
                    Where a.ID_TeamLead = Lead And a.ID_User = EmployeeId
        ' Zero means the lead/member pair is not stored yet; for example, if lead 5 with user 9
        ' already exists, this gives 1.
        Return query.Count
    End Function

    Public Shared Function InsertPIteammember(ByVal entityemployee As DormeVelPITEAM) As Integer
        Dim transaction As System.Data.Common.DbTransaction = Nothing
        Dim dataContext As BrareVio = BaseData.DataContext
        ' .Value throws if ID_TeamLead or ID_User is Nothing, and that happens before any
        ' connection is opened.
        If CheckDuplicateEmployee(entityemployee.ID_TeamLead.Value, entityemployee.ID_User.Value) = 0 Then
            dataContext.Connection.Open()
            Try
                transaction = dataContext.Connection.BeginTransaction()
                dataContext.Transaction = transaction
                dataContext.DormeVelPITEAMs.InsertOnSubmit(entityemployee)
                dataContext.SubmitChanges()
                transaction.Commit()
                Return entityemployee.ID
            Catch ex As Exception
                If transaction IsNot Nothing AndAlso transaction IsNot "" Then
                    transaction.Rollback()
                    Throw ex
                Else
                    Throw
                End If
            Finally
                dataContext.Connection.Close()
            End Try
        End If
        ' This is reached only when the pair already exists, and 0 signals that nothing was
        ' inserted.
        Return 0
    End Function

    Public Shared Function GetPITeam(ByVal EmployeeId As Integer) As IQueryable(Of DormeVelPITEAM)
        Dim query = From a In BaseData.DataContext.DormeVelPITEAMs
                    Where a.ID_TeamLead = EmployeeId And a.ID_TeamLead IsNot Nothing
        Return query
    End Function
#End Region
End Class
