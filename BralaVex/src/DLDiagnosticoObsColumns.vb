''' <summary>
''' Keeps the observation columns stored for a diagnostic in step with a list supplied by the
''' caller, using LINQ to SQL. InsertDiagnosticoObsColumns loads the diagnostic's service
''' observations and passes them to DeleteDiagnosticoObsColumns. That method updates existing rows,
''' deletes stored columns that are neither supplied nor used by any observation, and returns only
''' the supplied columns not yet stored, which the insert method then adds. GetObsColumns and
''' CheckReferObsColumns read the stored columns, and the latter counts how many service executions
''' record observations against them.
''' </summary>
Public Class DLDiagnosticoObsColumns
    Inherits BaseData
    Public Shared Function InsertDiagnosticoObsColumns(ByVal pDiagonosticId As Integer,
                                                ByVal lstDiagnosticoObsColumns As List(Of DormeVelMastDiagnosticoObsColumn)) As Long
        Dim rowCounts As Long
        Dim dtb = DataContext
        Dim lstServObservation As List(Of DormeVelServiceObservation)
        Dim newlstDiagnosticoObsColumns As New List(Of DormeVelMastDiagnosticoObsColumn)
        ' Collects the observations of every service execution belonging to this diagnostic,
        ' ordered by observation id; Distinct drops repeats the join can produce.
        lstServObservation = (From a In dtb.DormeVelServiceObservations
                            Join b In dtb.DormeVelServiceExecutions On a.CodeServiceExecution Equals b.Code
                            Where b.DiagnosticoId = pDiagonosticId
                            Order By a.IDObservationMaster
                            Select a).Distinct.ToList
        ' The update and delete step must run first, because its result holds only supplied
        ' columns whose observation id is not stored yet, so the insert below creates no
        ' duplicates.
        newlstDiagnosticoObsColumns = DeleteDiagnosticoObsColumns(pDiagonosticId, lstDiagnosticoObsColumns, lstServObservation)

        dtb.DormeVelMastDiagnosticoObsColumns.InsertAllOnSubmit(newlstDiagnosticoObsColumns)
        dtb.SubmitChanges()
        ' The value returned counts only inserted rows, not the rows updated or deleted along the
        ' way.
        rowCounts = newlstDiagnosticoObsColumns.Count
        Return rowCounts
    End Function
    Public Shared Function DeleteDiagnosticoObsColumns(ByVal pDiagonosticId As Integer,
                                        ByVal lstDiagnosticoObsColumns As List(Of DormeVelMastDiagnosticoObsColumn),
                                        ByVal lstServObservation As List(Of DormeVelServiceObservation)) As List(Of DormeVelMastDiagnosticoObsColumn)

        Dim lstObwillRemove As List(Of Integer)
        Dim lstParameterIdKO As List(Of Integer)

        Dim lstDiagnosticoObsColumns_Out As List(Of DormeVelMastDiagnosticoObsColumn)
        Dim newlstDiagnosticoObsColumns As List(Of DormeVelMastDiagnosticoObsColumn)

        Dim dtb = DataContext

        ' Observation ids in the supplied list that already have recorded observations for this
        ' diagnostic; columns with these ids are left out of the update below.
        lstObwillRemove = (From c In (From a In lstServObservation
            Join b In lstDiagnosticoObsColumns On a.IDObservationMaster Equals b.IDObservationColumns
            Select New With {.a = a, .b = b})
           Where c.b.DiagnosticoID = pDiagonosticId Select c.a).Select(Function(a) a.IDObservationMaster.GetValueOrDefault(0)).Distinct.ToList

        ' Only rows with a positive ID are taken as existing database rows; copying them into new
        ' objects lets them be attached to this context.
        newlstDiagnosticoObsColumns = (From a In lstDiagnosticoObsColumns
                                       Where a.ID > 0 And Not lstObwillRemove.Contains(a.IDObservationColumns)
                                       Select New DormeVelMastDiagnosticoObsColumn() With {.ID = a.ID, .DiagnosticoID = a.DiagnosticoID, .RowOrderId = a.RowOrderId, .IDObservationColumns = a.IDObservationColumns}).ToList

        dtb.DormeVelMastDiagnosticoObsColumns.AttachAll(newlstDiagnosticoObsColumns)
        ' KeepCurrentValues loads the database state but keeps the supplied values as current, so
        ' SubmitChanges writes them as updates.
        dtb.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dtb.DormeVelMastDiagnosticoObsColumns)

        dtb.SubmitChanges()

        ' Every supplied observation id, used both to spare supplied columns from deletion and to
        ' find the ones not stored yet.
        lstParameterIdKO = lstDiagnosticoObsColumns.Select(Function(a) a.IDObservationColumns).ToList

        ' lst ParameterId Columns that will remove.
        Dim lstColumnsRefer = (From a In dtb.DormeVelMastDiagnosticoObsColumns
                           Where a.DiagnosticoID = pDiagonosticId
                           Select New With {.a = a,
                                            .Count = (From b In dtb.DormeVelServiceExecutions
                                                     Where b.DiagnosticoId = a.DiagnosticoID And
                                                     (From c In dtb.DormeVelServiceObservations
                                                      Where c.CodeServiceExecution = b.Code And c.IDObservationMaster = a.IDObservationColumns).Count > 0).Count}).ToList

        ' A stored column is deleted only if it is not supplied and no observation uses it. With
        ' stored ids 5, 6 and 7, supplied ids 6 and 8, and observations using 7, only 5 is deleted
        ' and 7 survives.
        lstDiagnosticoObsColumns_Out = (From a In lstColumnsRefer
                                        Where Not lstParameterIdKO.Contains(a.a.IDObservationColumns) And a.Count = 0
                                        Select a.a).ToList

        ' ParameterId Columns that will INSERT AND UPDATE.
        Dim lstParameterIdNew As List(Of Integer) = (From a In lstParameterIdKO
                                                     Where Not lstColumnsRefer.Select(Function(b) b.a.IDObservationColumns).Contains(a)
                                                     Select a).ToList

        ' Continuing the example, only the supplied column with id 8 is returned for insertion; a
        ' repeated id in the supplied list is returned once per repetition.
        newlstDiagnosticoObsColumns = (From a In lstDiagnosticoObsColumns
                     Where lstParameterIdNew.Contains(a.IDObservationColumns)
                     Select a).ToList

        dtb.DormeVelMastDiagnosticoObsColumns.DeleteAllOnSubmit(lstDiagnosticoObsColumns_Out)
        dtb.SubmitChanges()
        Return newlstDiagnosticoObsColumns
    End Function

    Public Shared Function GetObsColumns(ByVal pDiagnosticoID As Integer) As IQueryable(Of DormeVelMastDiagnosticoObsColumn)
        ' Returns a deferred query that runs against the database only when it is enumerated.
        Return (From a In DataContext.DormeVelMastDiagnosticoObsColumns Where a.DiagnosticoID = pDiagnosticoID)
    End Function
    Public Shared Function CheckReferObsColumns(ByVal pDiagonosticId As Integer) As Long
        Dim dtb = DataContext
        ' ParameterId is read as a string and converted with CDbl inside the query so it can be
        ' compared with each execution's ParameterId.
        Dim diagnosticParamId As String = (From a In dtb.DormeVelMastDiagnosticos Where a.DiagnosticoID = pDiagonosticId Select a.ParameterId).FirstOrDefault
        Dim lstQueryColumns = (From a In dtb.DormeVelMastDiagnosticoObsColumns
                     Where a.DiagnosticoID = pDiagonosticId
                                 Select New With {.Count =
                                          (From b In dtb.DormeVelServiceExecutions
                                  Where b.DiagnosticoId = a.DiagnosticoID And b.ParameterId = CDbl(diagnosticParamId) And
                                 (From c In dtb.DormeVelServiceObservations Where c.CodeServiceExecution = b.Code And c.IDObservationMaster = a.IDObservationColumns).Count > 0).Count
                                   }).ToList


        Dim totalCount As Integer = 0
        ' The first-pass branch gives the same total as plain addition; when the diagnostic has no
        ' stored columns the result is 0.
        For Each p In lstQueryColumns
            If totalCount = 0 Then
                totalCount = p.Count
            Else
                totalCount = totalCount + p.Count
            End If

        Next
        Return totalCount
    End Function
End Class
