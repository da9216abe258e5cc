' Data-access routines for diagnostic rows belonging to a parameter, built on LINQ to SQL contexts
' of type BrareVio. Rows under one parameter are kept in a RowNo sequence: inserts go after the
' current maximum, and deletes rewrite the RowNo of later rows inside a transaction. Reads use the
' shared DataContext from BaseData, while inserts and updates use a fresh context. Two checks
' report whether a parameter has an active row of type C and whether service executions with a
' nonzero IDScale reference a diagnostic.
Imports System.Web
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports System.Data.OleDb
Imports System.Data.SqlClient


Public Class DLServConfDiagnostico
    Inherits BaseData
    ''' <summary>
    ''' Filters by DiagnosticoId first, then by ParameterID, and returns every row only when both
    ''' are zero. IsActive = False adds no filter at all; it does not select inactive rows. The list
    ''' branches sort by RowNo, but the single-ID branch does not. For example, GetDiagnostico(0, 7,
    ''' True) yields the active rows of parameter 7 in RowNo order.
    ''' </summary>
    Public Shared Function GetDiagnostico(Optional ByVal DiagnosticoId As Integer = 0, Optional ByVal ParameterID As Integer = 0, Optional ByVal IsActive As Boolean = False) As IQueryable(Of DormeVelMastDiagnostico)
        If DiagnosticoId <> 0 Then
            If IsActive = True Then
                Return (From a In DataContext.DormeVelMastDiagnosticos Where a.DiagnosticoID = DiagnosticoId AndAlso a.IsActive = True Select a)
            Else
                Return (From a In DataContext.DormeVelMastDiagnosticos Where a.DiagnosticoID = DiagnosticoId Select a)
            End If
        ElseIf ParameterID <> 0 Then
            If IsActive = True Then
                Return (From a In DataContext.DormeVelMastDiagnosticos Where a.ParameterId = ParameterID AndAlso a.IsActive = True Select a Order By a.RowNo)
            Else
                Return (From a In DataContext.DormeVelMastDiagnosticos Where a.ParameterId = ParameterID Select a Order By a.RowNo)
            End If
        Else
            If IsActive = True Then
                Return (From a In DataContext.DormeVelMastDiagnosticos Where a.IsActive = True Select a Order By a.RowNo)
            Else
                Return (From a In DataContext.DormeVelMastDiagnosticos Select a Order By a.RowNo)
            End If
        End If

    End Function
    Public Shared Function InsertDiagnostico(ByVal entityDiagnostico As DormeVelMastDiagnostico, ByVal DiagnosticoID As Integer, ByVal ParameterID As Integer) As Long

        Dim objContact As New BrareVio
        ' A nonzero ID means update: the stored row is read and passed as the original, so Attach
        ' can detect which columns changed.
        If DiagnosticoID <> 0 Then
            Dim oldDiagnostico = GetDiagnostico(DiagnosticoID).FirstOrDefault
            entityDiagnostico.DiagnosticoID = DiagnosticoID

            objContact.DormeVelMastDiagnosticos.Attach(entityDiagnostico, oldDiagnostico)
        Else
            'RowNo
            Dim RowNo As Integer
            ' A new row goes after the last row of the same parameter; if that parameter's highest
            ' RowNo is 4, the new row gets 5.
            RowNo = GetDiagnostico().Where(Function(a) a.ParameterId = ParameterID).Select(Function(a) a.RowNo).Max
            entityDiagnostico.RowNo = RowNo + 1
            entityDiagnostico.ParameterId = ParameterID
            objContact.DormeVelMastDiagnosticos.InsertOnSubmit(entityDiagnostico)
        End If
        objContact.SubmitChanges()

        ' Read after SubmitChanges, so for an update it is the ID that was passed in.
        Return entityDiagnostico.DiagnosticoID

    End Function
    Public Shared Function DeleteDiagnostico(ByVal DiagnosticoID As Long) As String

        Dim trans As System.Data.Common.DbTransaction = Nothing
        Dim DataContext As BrareVio = BaseData.DataContext
        Dim Datacontext2 As BrareVio = BaseData.DataContext
        ' The connection is opened and the transaction begun before any query, so the delete and
        ' the RowNo changes commit or roll back together.
        Try
            DataContext.Connection.Open()
            trans = DataContext.Connection.BeginTransaction()
            DataContext.Transaction = trans

            Dim Diagnostico = (From a In DataContext.DormeVelMastDiagnosticos Where a.DiagnosticoID = DiagnosticoID Select a).FirstOrDefault
            ' Only rows after the deleted one, in the same parameter, need a new RowNo.
            Dim entityDiagnostico As List(Of DormeVelMastDiagnostico) = (From a In Datacontext2.DormeVelMastDiagnosticos Where a.ParameterId = Diagnostico.ParameterId AndAlso a.RowNo > Diagnostico.RowNo Select a).ToList
            ' Detached copies keep every listed column, but take their RowNo from
            ' DLServiceConfig.GetRowNumber applied to the deleted row's RowNo.
            entityDiagnostico = entityDiagnostico.Select(Function(a) New DormeVelMastDiagnostico With {.RowNo = DLServiceConfig.GetRowNumber(Diagnostico.RowNo), .ParameterId = a.ParameterId, .Description = a.Description, .DiagnosticoID = a.DiagnosticoID, .ImportId = a.ImportId, .IsActive = a.IsActive, .DiagniosticoType = a.DiagniosticoType}).ToList

            DataContext.DormeVelMastDiagnosticos.AttachAll(entityDiagnostico)

            DataContext.DormeVelMastDiagnosticos.DeleteOnSubmit(Diagnostico)
            ' KeepCurrentValues loads the database values as originals while keeping the new RowNo
            ' values, so SubmitChanges writes updates for the attached copies.
            DataContext.Refresh(RefreshMode.KeepCurrentValues, DataContext.DormeVelMastDiagnosticos)
            DataContext.SubmitChanges()

            trans.Commit()
            Return DiagnosticoID

        Catch ex As Exception
            ' After the transaction has started, a failure is rolled back and rethrown; otherwise
            ' Nothing is returned.
            If Not trans Is Nothing AndAlso Not trans Is "" Then
                trans.Rollback()
                Throw ex
            End If
            Return Nothing
        Finally
            DataContext.Connection.Close()

        End Try

    End Function
    ''' <summary>
    ''' True when the parameter has an active row of type C other than DiagnosticoId; a
    ''' DiagnosticoId of zero excludes no row.
    ''' </summary>
    Public Shared Function CheckConfirmedDiagnostico(ByVal ParameterID As Long, ByVal DiagnosticoId As Integer) As Boolean
        Dim lstDiagnosticoentity As List(Of DormeVelMastDiagnostico)
        If DiagnosticoId <> 0 Then
            lstDiagnosticoentity = (From a In DataContext.DormeVelMastDiagnosticos Where a.ParameterId = ParameterID And a.DiagniosticoType = "C" And a.IsActive = "True" And a.DiagnosticoID <> DiagnosticoId Select a).ToList
        Else
            lstDiagnosticoentity = (From a In DataContext.DormeVelMastDiagnosticos Where a.ParameterId = ParameterID And a.DiagniosticoType = "C" And a.IsActive = "True" Select a).ToList
        End If
        If lstDiagnosticoentity.Count = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function CheckIDScaleRefer(ByVal pDiagnosticId As Integer, ByVal pParameterId As Integer) As Boolean
        Dim objContact As New BrareVio
        ' The inner join counts only executions whose diagnostic row still exists, and an IDScale
        ' of 0 does not count as a reference.
        Dim lstService = (From a In objContact.DormeVelServiceExecutions Join b In objContact.DormeVelMastDiagnosticos On a.DiagnosticoId Equals b.DiagnosticoID Where a.DiagnosticoId = pDiagnosticId And a.ParameterId = pParameterId And a.IDScale <> 0).Count()
        If lstService > 0 Then
            Return True
        End If
        Return False
    End Function
End Class
