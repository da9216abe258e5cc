' Reads, saves and deletes DormeVelMastMedida records through LINQ to SQL, where each record
' belongs to a diagnostico and has a RowNo that orders it within that group. GetMedidasData builds
' the filtered query that the other two methods use: the insert uses it to fetch the stored
' original for an update, or to find the group's highest RowNo. The delete runs inside a
' transaction and attaches the group's later rows with new RowNo values before it removes the
' target.
Imports System.Linq.Expressions
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Public Class DLServConfMedidas
    Inherits BaseData
    ''' <summary>
    ''' A nonzero MedidasID takes priority over DiagnosticoId. IsActive False means no filter on
    ''' activity, not inactive rows only. For example, GetMedidasData(0, 5, True) returns the active
    ''' rows of diagnostico 5, ordered by RowNo.
    ''' </summary>
    Public Shared Function GetMedidasData(Optional ByVal MedidasID As Integer = 0, Optional ByVal DiagnosticoId As Integer = 0, Optional ByVal IsActive As Boolean = False) As IQueryable(Of DormeVelMastMedida)
        Dim Linq As IQueryable(Of DormeVelMastMedida)

        If MedidasID <> 0 Then
            If IsActive Then
                Linq = From a In DataContext.DormeVelMastMedidas Where a.MedidasID = MedidasID AndAlso a.IsActive = True Select a
            Else
                Linq = From a In DataContext.DormeVelMastMedidas Where a.MedidasID = MedidasID Select a
            End If
        ElseIf DiagnosticoId <> 0 Then
            If IsActive Then
                Linq = From a In DataContext.DormeVelMastMedidas Where a.DiagnosticoId = DiagnosticoId AndAlso a.IsActive = True Select a Order By a.RowNo
            Else
                Linq = From a In DataContext.DormeVelMastMedidas Where a.DiagnosticoId = DiagnosticoId Select a Order By a.RowNo
            End If
        ElseIf IsActive Then
            Linq = From a In DataContext.DormeVelMastMedidas Where a.IsActive = True Select a Order By a.RowNo
        Else
            Linq = From a In DataContext.DormeVelMastMedidas Select a Order By a.RowNo
        End If
        Return Linq
    End Function
    ''' <summary>
    ''' A nonzero MedidasId updates that record. A zero MedidasId inserts a new one at the end of
    ''' its diagnostico group.
    ''' </summary>
    Public Shared Function InsertMedidas(ByVal entityMedidas As DormeVelMastMedida, ByVal MedidasId As Integer, ByVal DiagnosticoID As Integer) As Long
        Dim context As New BrareVio

        If MedidasId <> 0 Then
            Dim objContext As DormeVelMastMedida = GetMedidasData(MedidasId).FirstOrDefault
            entityMedidas.MedidasID = MedidasId
            ' Attaching with the stored original lets SubmitChanges compare the two and update the
            ' changed columns.
            context.DormeVelMastMedidas.Attach(entityMedidas, objContext)
        Else
            ' The cast makes the filter and Max run in memory. An empty group gives Nothing, which
            ' becomes 0, so the first row gets RowNo 1, and rows 1 to 3 give a new RowNo of 4.
            Dim maxRowNo As Integer = (From a In CType(GetMedidasData(0), IEnumerable(Of DormeVelMastMedida)) Where a.DiagnosticoId = DiagnosticoID Select a.RowNo).Max.GetValueOrDefault(0)
            entityMedidas.RowNo = maxRowNo + 1
            entityMedidas.DiagnosticoId = DiagnosticoID
            context.DormeVelMastMedidas.InsertOnSubmit(entityMedidas)
        End If
        context.SubmitChanges()
        Return entityMedidas.MedidasID
    End Function

    Public Shared Function DeleteMedidas(ByVal MedidasId As Long) As String
        Dim DeleteSuccess As String
        Dim trans As Common.DbTransaction = Nothing
        Dim objDataContext As BrareVio = DataContext
        Dim objDataContext1 As BrareVio = DataContext

        Try
            ' The connection is opened explicitly so that one transaction spans every command that
            ' follows.
            objDataContext.Connection.Open()
            trans = objDataContext.Connection.BeginTransaction
            objDataContext.Transaction = trans
            Dim objMedidas As DormeVelMastMedida = (From a In objDataContext.DormeVelMastMedidas Where a.MedidasID = MedidasId Select a).FirstOrDefault

            Dim objDiagnosticoData As List(Of DormeVelMastMedida) = (From a In objDataContext1.DormeVelMastMedidas Where a.DiagnosticoId = objMedidas.DiagnosticoId AndAlso a.RowNo > objMedidas.RowNo Select a).ToList
            ' Each copy gets its RowNo from DLServiceConfig.GetRowNumber, using the deleted row's
            ' RowNo.
            objDiagnosticoData = (From a In objDiagnosticoData Select New DormeVelMastMedida With {.RowNo = DLServiceConfig.GetRowNumber(objMedidas.RowNo), .DiagnosticoId = a.DiagnosticoId, .Description = a.Description, .MedidasID = a.MedidasID, .IsActive = a.IsActive}).ToList
            objDataContext.DormeVelMastMedidas.AttachAll(objDiagnosticoData)

            objDataContext.DormeVelMastMedidas.DeleteOnSubmit(objMedidas)
            ' KeepCurrentValues loads the database values as originals but keeps the new RowNo
            ' values, so they are submitted as updates.
            objDataContext.Refresh(RefreshMode.KeepCurrentValues, objDataContext.DormeVelMastMedidas)
            objDataContext.SubmitChanges()
            trans.Commit()

            DeleteSuccess = MedidasId
            Return DeleteSuccess
        Catch ex As Exception
            ' If a transaction was started, it is rolled back and the error is rethrown. Otherwise
            ' the method returns Nothing.
            If trans IsNot Nothing AndAlso trans IsNot "" Then
                trans.Rollback()
                Throw ex
            Else
                DeleteSuccess = Nothing
            End If
        Finally
            objDataContext.Connection.Close()
        End Try
        Return DeleteSuccess
    End Function
End Class
