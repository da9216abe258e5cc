' Shared data-access functions over the LINQ to SQL context BrareVio for DormeVelServiceExecution
' rows and the observation, risk-factor and company-history rows tied to them. Writes queue
' changes and call SubmitChanges, either on the inherited DataContext or on a newly created
' BrareVio. Most reads return deferred IQueryable queries, so their SQL runs, and any database
' error appears, only when the caller enumerates the result. Edits attach caller-built entities,
' refresh them with KeepCurrentValues so their values count as changes, then submit. Child rows
' carry a CodeServiceExecution value, and the delete helpers clear them by that value.
Imports System.Data.Linq

Public Class DLServiceExecution
    Inherits BaseData

#Region "Service Execution"

    ''' <summary>
    ''' For Inserting Service Record Information to the table DormeVelServiceExecution
    ''' </summary>
    ''' <param name="Execution">List of DormeVelServiceExecution Entity</param>
    ''' <returns>Returns true if insertion is sucessful else return false</returns>
    Public Shared Function InsertServiceExecution(ByVal Execution As List(Of DormeVelServiceExecution)) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            ' The whole list is queued and written in one SubmitChanges. Any failure comes back as
            ' the rethrown exception, so the function returns True or throws; it never returns
            ' False.
            objDB.DormeVelServiceExecutions.InsertAllOnSubmit(Execution)
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function GetMaxId() As Integer
        ' Casting to Integer? lets Max over an empty table give Nothing instead of throwing, and
        ' GetValueOrDefault turns that into 0. For example, an empty table gives 0 and IDs 3 and 7
        ' give 7. The query runs on a new BrareVio, not on DataContext.
        Dim objMaxId As Integer = (From a In New BralaVex.BrareVio().DormeVelServiceExecutions Select CType(a.ProjectExecutionID, Integer?)).Max().GetValueOrDefault()
        Return IIf(IsDBNull(objMaxId), 0, objMaxId)
    End Function
    ''' <summary>
    ''' For Editing the Service Record Information to the table DormeVelServiceExecution
    ''' </summary>
    ''' <param name="Execution">List of DormeVelServiceExecution Entity</param>
    ''' <returns>Returns true if insertion is sucessful else return false</returns>
    Public Shared Function EditServiceExecution(ByVal Execution As List(Of DormeVelServiceExecution)) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            ' AttachAll registers the caller's entities with this context. It must run before
            ' Refresh, because only tracked entities can be refreshed, and it fails for an entity
            ' this context already tracks.
            objDB.DormeVelServiceExecutions.AttachAll(Execution)
            ' KeepCurrentValues reads the stored row values as originals but keeps the attached
            ' in-memory values, so every field that differs is treated as a change and written by
            ' SubmitChanges. The table is passed as the set to refresh, so every row it yields is
            ' refreshed along with the attached ones.
            objDB.Refresh(RefreshMode.KeepCurrentValues, objDB.DormeVelServiceExecutions)
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' For Updating the Service Record Information to the table DormeVelServiceExecution
    ''' </summary>
    ''' <param name="objServiceExecution">DormeVelServiceExecution Entity</param>
    ''' <returns>Returns true if insertion is sucessful else return false</returns>
    Public Shared Function UpdateServiceExecutionData(ByVal objServiceExecution As DormeVelServiceExecution) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            objDB.DormeVelServiceExecutions.Attach(objServiceExecution)
            ' Same attach, refresh and submit order as EditServiceExecution, applied to a single
            ' entity.
            objDB.Refresh(RefreshMode.KeepCurrentValues, objServiceExecution)
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns Service execution Details related to the passed ElementId, ZonaId and AgendamentorId
    ''' </summary>
    ''' <param name="ElementId">Interger ElementId Passed Optional</param>
    ''' <param name="ZonaId">Interger ZonaId Passed Optional</param>
    ''' <param name="AgendamentorId">Interger AgendamentorId Passed Optional</param>
    Public Shared Function GetServiceExecutionData(Optional ByVal ElementId As Integer = 0, Optional ByVal ZonaId As Integer = 0, Optional ByVal AgendamentorId As Integer = 0) As IQueryable(Of DormeVelServiceExecution)
        Dim objServiceExecutions As IQueryable(Of DormeVelServiceExecution)
        Try
            ' The defaults of 0 are compared literally. Omitting an argument matches rows whose
            ' column is 0, not every row. The query is only built here, so the Try block cannot
            ' catch errors raised when it later runs.
            objServiceExecutions = (From a In DataContext.DormeVelServiceExecutions Where a.ElementId = ElementId And a.ZonaId = ZonaId And a.AgendamentorId = AgendamentorId Select a).Distinct()
        Catch ex As Exception
            Throw ex
        End Try
        Return objServiceExecutions
    End Function

    ''' <summary>
    ''' Deletes the ServiceExecution based on the CodeServiceExecution filed
    ''' </summary>
    ''' <param name="ServiceExecutionId">String code</param>
    ''' <returns>Returns true if sucess else returns false</returns>
    Public Shared Function DeleteServiceExecutionData(ByVal ServiceExecutionId As String) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            ' If no row has this code, nothing is deleted and False is returned. If codes
            ' repeat, only the first match is deleted.
            Dim objServiceExecution As DormeVelServiceExecution = (From a In objDB.DormeVelServiceExecutions Where a.Code = ServiceExecutionId Select a).FirstOrDefault()
            If objServiceExecution Is Nothing Then
                Return False
            End If
            objDB.DormeVelServiceExecutions.DeleteOnSubmit(objServiceExecution)
            ' The row is removed from the database only at SubmitChanges. DeleteOnSubmit just
            ' marks it.
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetServiceExecution(ByVal ProjectExecutionID As String, Optional ByVal ZonaId As Integer = 0, Optional ByVal ProjectServiceId As Integer = 0) As IQueryable(Of DormeVelServiceExecution)
        Dim objDormeVelServiceExecution As IQueryable(Of DormeVelServiceExecution)
        Dim objDB As BrareVio = DataContext
        Try
            ' Trim throws on a Nothing ID. The zone/service filter is used only when the ID is
            ' blank and both numbers are nonzero, e.g. ("  ", 5, 9). Any other call matches on
            ' Code, so ("", 5, 0) looks for rows whose Code equals the empty ID.
            If (ProjectExecutionID.Trim.Length = 0 AndAlso (ZonaId <> 0 AndAlso ProjectServiceId <> 0)) Then
                objDormeVelServiceExecution = (From a In objDB.DormeVelServiceExecutions Where a.ZonaId = ZonaId And a.ProjectServiceId = ProjectServiceId Select a)
            Else
                objDormeVelServiceExecution = (From a In objDB.DormeVelServiceExecutions Where a.Code = ProjectExecutionID Select a)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objDormeVelServiceExecution
    End Function

    Public Shared Function GetRestoreServiceExecutionAttachment(ByVal pProjectID As Integer) As IQueryable(Of DormeVelServiceExecution)
        Dim Restoredata As IQueryable(Of DormeVelServiceExecution)
        Dim objDB As BrareVio = DataContext
        Dim strData As IQueryable(Of DormeVelAgendamentor) = objDB.DormeVelAgendamentors
        Dim objexeddata As IQueryable(Of DormeVelServiceExecution) = objDB.DormeVelServiceExecutions

        ' Inner join: an execution is returned once for each DormeVelAgendamentor row of the
        ' project that shares its AgendamentorId. Only a null AttachmentPath is excluded, so an
        ' empty path still passes.
        Restoredata = From Ag In strData Join exe In objexeddata
                      On Ag.AgendamentorId Equals exe.AgendamentorId
                      Where Ag.ProjectId = pProjectID And exe.AttachmentPath IsNot Nothing
                      Select exe
        Return Restoredata

    End Function
#End Region

#Region "Check Reference"
    Public Shared Function FilterCheckMode(ByVal ProjectServiceID As Integer, ByVal Elementid As Integer, ByVal AgendamentorId As Integer) As IQueryable(Of DormeVelMastParameter)
        Dim ObjCheckmode As IQueryable(Of DormeVelMastParameter)
        Dim objStrData As IQueryable(Of DormeVelServiceExecution) = DataContext.DormeVelServiceExecutions
        ' The count decides between the two branches. Both branches give the element's parameters
        ' ordered by RowNo, minus the ones already recorded.
        Dim alldata = (From a In objStrData Where a.ProjectServiceId = ProjectServiceID _
                       And a.AgendamentorId = AgendamentorId And a.ElementId = Elementid Select a).Count
        If alldata = 0 Then
            Dim objParamData As IQueryable(Of DormeVelMastParameter) = DataContext.DormeVelMastParameters
            ObjCheckmode = (From x In objParamData Where x.ElementId = Elementid Order By x.RowNo Select x)
        Else
            Dim objExeData As IQueryable(Of DormeVelServiceExecution) = DataContext.DormeVelServiceExecutions
            ' Lists the ParameterIds already stored for this service, AgendamentorId and element;
            ' a null ParameterId becomes 0. The list is materialized so that Contains below
            ' becomes a SQL IN list.
            Dim Paramid As List(Of Integer) = (From a In objExeData Where a.ProjectServiceId = ProjectServiceID _
                                               And a.AgendamentorId = AgendamentorId And a.ElementId = Elementid Select a).Select(Function(a) a.ParameterId.GetValueOrDefault(0)).ToList
            Dim objParamData As IQueryable(Of DormeVelMastParameter) = DataContext.DormeVelMastParameters
            ' Returns only unrecorded parameters. For example, if the element has parameters 1, 2
            ' and 3 and an execution already holds 2, the result is 1 and 3.
            ObjCheckmode = (From x In objParamData Where x.ElementId = Elementid And Not (Paramid.Contains(x.ParameterID)) Select x).OrderBy(Function(a) a.RowNo)
        End If
        Return ObjCheckmode
    End Function

    Public Shared Function GetIDScaleValue(ByVal DiagnosticoId As Integer) As IQueryable(Of DormeVelMastDiagnostico)
        Dim objDormeVelScale As IQueryable(Of DormeVelMastDiagnostico)
        Dim objDB As BrareVio = DataContext
        Dim objStrData As IQueryable(Of DormeVelMastDiagnostico) = objDB.DormeVelMastDiagnosticos
        Dim objPI_TblMastScale As IQueryable(Of PI_TblMastScale) = objDB.PI_TblMastScales

        ' Inner join: a diagnostic row is returned only if a PI_TblMastScale row has ScaleId equal
        ' to its IDScale, and once for each such row.
        objDormeVelScale = From x In objStrData Join y In objPI_TblMastScale
                         On x.IDScale Equals y.ScaleId
                         Where x.DiagnosticoID = DiagnosticoId
                         Select x

        Return objDormeVelScale
    End Function

    Public Shared Function GetObservationColumns(ByVal DiagnosticoId As Integer) As IQueryable(Of DormeVelMastDiagnosticoObsColumn)
        Dim objDB As BrareVio = DataContext
        Dim objStrData As IQueryable(Of DormeVelMastDiagnosticoObsColumn) = objDB.DormeVelMastDiagnosticoObsColumns
        Dim objPI_TblMastScale As IQueryable(Of PI_TblMastObservation) = objDB.PI_TblMastObservations

        ' Inner join on the observation master keeps only columns whose IDObservationColumns
        ' exists in PI_TblMastObservations. The results are ordered by RowOrderId.
        Dim objCH_Table As IQueryable(Of DormeVelMastDiagnosticoObsColumn) = (From x In objStrData Join y In objPI_TblMastScale
                         On x.IDObservationColumns Equals y.ObserId
                         Where x.DiagnosticoID = DiagnosticoId
                         Select x).OrderBy(Function(a) a.RowOrderId)


        Return objCH_Table
    End Function

    Public Shared Function GetAllObservationColumns(ByVal DiagnosticoId As List(Of Integer)) As IQueryable(Of DormeVelMastDiagnosticoObsColumn)
        Dim objDB As BrareVio = DataContext
        Dim objStrData As IQueryable(Of DormeVelMastDiagnosticoObsColumn) = objDB.DormeVelMastDiagnosticoObsColumns
        Dim objPI_TblMastScale As IQueryable(Of PI_TblMastObservation) = objDB.PI_TblMastObservations

        ' Same join as GetObservationColumns, but for several diagnostics at once. Contains
        ' becomes a SQL IN list, so an empty list returns no rows.
        Dim objCH_Table As IQueryable(Of DormeVelMastDiagnosticoObsColumn) = (From x In objStrData Join y In objPI_TblMastScale
                         On x.IDObservationColumns Equals y.ObserId
                         Where DiagnosticoId.Contains(x.DiagnosticoID)
                         Select x).OrderBy(Function(a) a.RowOrderId)
        Return objCH_Table
    End Function

    Public Shared Function GetObservationDefaultColumns() As IQueryable(Of PI_TblMastObservation)
        Return Nothing
    End Function

    Public Shared Function GetAgentaMentorAndPrjSerId(ByVal ProjectObjectId As Integer, Optional ByVal TechnicoId As Integer = 0, Optional ByVal ServiceId As Integer = 0) As IQueryable(Of DormeVelAgendamentor)
        Dim objStrData As IQueryable(Of DormeVelAgendamentor) = DataContext.DormeVelAgendamentors
        ' ServiceId is matched through the navigation path from the row to its project service and
        ' then to its service type. A row without that link cannot equal ServiceId and drops out.
        ' The defaults of 0 for TechnicoId and ServiceId are compared literally.
        Dim objAgendadata = (From a In objStrData Where a.ProjectObjectId = ProjectObjectId _
                             And a.TechnicoId = TechnicoId _
                             And a.DormeVelProjectService.DormeVelMastserviceType.ServiceTypeId = ServiceId Select a)
        Return objAgendadata
    End Function

    Public Shared Function GetZonalAndLocalId(ByVal AgendamentorId As Integer) As IQueryable(Of DormeVelZona)
        Dim objCoresp As IQueryable(Of DormeVelZona) = (From x In DataContext.DormeVelZonas Where x.AgendamentorId = AgendamentorId Select x)
        Return objCoresp
    End Function

    Public Shared Function GetNextElementId(ByVal DiagnosticoId As Integer) As IQueryable(Of DormeVelMastDiagnostico)
        ' Returns the diagnostic row or rows with this DiagnosticoID.
        Dim objCorresP As IQueryable(Of DormeVelMastDiagnostico) = From x In DataContext.DormeVelMastDiagnosticos Where x.DiagnosticoID = DiagnosticoId Select x
        Return objCorresP
    End Function

    Public Shared Function GetNextParaMeterId(ByVal DiagnosticoId As Integer) As IQueryable(Of DormeVelMastDiagnostico)
        ' Same query as GetNextElementId.
        Dim objCorresP As IQueryable(Of DormeVelMastDiagnostico) = From x In DataContext.DormeVelMastDiagnosticos Where x.DiagnosticoID = DiagnosticoId Select x
        Return objCorresP
    End Function

    Public Shared Function GetParameterId(ByVal PrjExecutionId As String) As IQueryable(Of DormeVelServiceExecution)
        ' Matches executions by their Code string.
        Dim objParameterId As IQueryable(Of DormeVelServiceExecution) = From x In DataContext.DormeVelServiceExecutions Where x.Code = PrjExecutionId Select x
        Return objParameterId
    End Function

    Public Shared Function GetServiceExecutionParaMeterData(Optional ByVal ElementId As Integer = 0, Optional ByVal ZonaId As Integer = 0, Optional ByVal AgendamentorId As Integer = 0, Optional ByVal ParameterId As Integer = 0) As IQueryable(Of DormeVelServiceExecution)
        Dim objServiceExecutions As IQueryable(Of DormeVelServiceExecution)
        Try
            ' Like GetServiceExecutionData, with ParameterId added as a fourth literal filter. A
            ' row with a null ParameterId matches no value, not even 0.
            objServiceExecutions = (From a In DataContext.DormeVelServiceExecutions Where a.ElementId = ElementId And a.ZonaId = ZonaId And a.AgendamentorId = AgendamentorId And a.ParameterId = ParameterId Select a).Distinct()
        Catch ex As Exception
            Throw ex
        End Try
        Return objServiceExecutions
    End Function

#End Region

#Region "External Data Saving"

    Public Shared Function InsertObservationDetails(ByVal Execution As List(Of DormeVelServiceObservation)) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            ' Same queue-and-submit pattern as InsertServiceExecution, for observation rows.
            objDB.DormeVelServiceObservations.InsertAllOnSubmit(Execution)
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Shared Function EditObservationDetails(ByVal Execution As List(Of DormeVelServiceObservation)) As Boolean
        Dim objDB As BrareVio = DataContext
        Try
            ' Same attach, refresh and submit sequence as EditServiceExecution, for observation
            ' rows.
            objDB.DormeVelServiceObservations.AttachAll(Execution)
            objDB.Refresh(RefreshMode.KeepCurrentValues, objDB.DormeVelServiceObservations)
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetServiceExecutionObservationData(ByVal CodeServiceExecution As String) As IQueryable(Of DormeVelServiceObservation)
        Dim objServiceObservation As IQueryable(Of DormeVelServiceObservation)
        Try
            ' Distinct is applied before sorting by RowId.
            objServiceObservation = (From a In DataContext.DormeVelServiceObservations Where a.CodeServiceExecution = CodeServiceExecution Select a Distinct Order By a.RowId)
        Catch ex As Exception
            Throw ex
        End Try
        Return objServiceObservation
    End Function

    Public Shared Function GetAllServiceExecutionObservationData(ByVal CodeServiceExecution As List(Of String)) As IQueryable(Of DormeVelServiceObservation)
        Dim objServiceObservation As IQueryable(Of DormeVelServiceObservation)
        Try
            ' Returns the observations of several executions in one query, sorted by RowId across
            ' all of them rather than grouped by code. An empty list returns no rows.
            objServiceObservation = (From a In DataContext.DormeVelServiceObservations Where CodeServiceExecution.Contains(a.CodeServiceExecution) Select a Distinct Order By a.RowId)
        Catch ex As Exception
            Throw ex
        End Try
        Return objServiceObservation
    End Function

    Public Shared Function DeleteServiceObservationDetails(ByVal Execution As List(Of DormeVelServiceObservation)) As Boolean
        Dim objDB As New BrareVio
        Try
            ' Only the IDs of the passed entities are used. The rows are reloaded in a new
            ' context, so the entities may come from any context, and IDs with no stored row are
            ' ignored.
            Dim ids = (From a In Execution Select a.ID).ToList
            ' DeleteAllOnSubmit runs the query to load the matching rows and marks each one. An
            ' empty list deletes nothing and still returns True.
            objDB.DormeVelServiceObservations.DeleteAllOnSubmit(From a In objDB.DormeVelServiceObservations Where ids.Contains(a.ID))
            objDB.SubmitChanges()
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetMaxCodeExecution() As Integer
        ' Expects every Code to be a three-character prefix followed by digits, because the SQL
        ' conversion of the remainder fails otherwise. Codes are compared as numbers, so XYZ9 and
        ' XYZ10 give 10 where a string maximum would give 9. An empty table gives 0.
        Dim objMaxId As Integer = (From a In New BralaVex.BrareVio().DormeVelServiceExecutions Select CType(CInt(a.Code.Substring(3)), Integer?)).Max().GetValueOrDefault()
        Return IIf(IsDBNull(objMaxId), 0, objMaxId)
    End Function

    Public Shared Function GetServiceExeParametersData(ByVal ElementId As Integer, ByVal ZonaId As Integer, _
                                                       ByVal AgendamentID As Integer, Optional ByVal ProjectServiceID As Integer = 0, _
                                                       Optional ByVal ParaMeterId As Integer = 0) As IQueryable(Of DormeVelMastParameter)
        Dim objDB As BrareVio = DataContext
        ' Finds the LocalId of the zone matching ZonaId and AgendamentID. If no zone matches,
        ' FirstOrDefault gives 0 and only parameter zones with LocalId 0 will match below.
        Dim LocalId As Integer = (From a In objDB.DormeVelZonas Where a.ZonaID = ZonaId _
        And a.AgendamentorId = AgendamentID Select ZonaLocalId = a.LocalId).FirstOrDefault
        ' Parameters already recorded for this service, AgendamentID and element, except
        ' ParaMeterId, so the parameter being edited stays selectable. For example, recorded 4 and
        ' 6 with ParaMeterId 6 gives {4}. Rows with a null ParameterId fail the <> test and are
        ' left out.
        Dim RowNo As List(Of Integer) = (From a In DataContext.DormeVelServiceExecutions Where a.ProjectServiceId = ProjectServiceID _
                                           And a.AgendamentorId = AgendamentID _
                                           And a.ElementId = ElementId _
                                           And a.ParameterId <> ParaMeterId Select a).Select(Function(a) a.ParameterId.GetValueOrDefault(0)).ToList

        Dim objdbparamterdata As IQueryable(Of DormeVelMastParameter) = objDB.DormeVelMastParameters
        Dim DiagnosticoId As IQueryable(Of DormeVelParameterZone) = objDB.DormeVelParameterZones
        ' Active parameters of the element that are zoned for that LocalId and not yet recorded,
        ' ordered by RowNo. A parameter appears once for each matching DormeVelParameterZone row.
        Dim objobjReturn As IQueryable(Of DormeVelMastParameter) = From c In objdbparamterdata Join d In DiagnosticoId _
                                                               On c.ParameterID Equals d.ParameterID _
                                                               Where c.ElementId = ElementId _
                                                               AndAlso d.LocalId = LocalId _
                                                               And Not (RowNo.Contains(c.ParameterID)) _
                                                               And c.IsActive = True _
                                                               Select c Order By c.RowNo
        Return objobjReturn
    End Function

    Public Shared Function DeleteServiceExecutionObservation(ByVal CodeServiceExe As String) As Boolean
        Dim ObjCHDBcontext As New BrareVio
        Dim objCHObserList As IQueryable(Of DormeVelServiceObservation) = ObjCHDBcontext.DormeVelServiceObservations
        Dim lstList As List(Of DormeVelServiceObservation) = (From a In objCHObserList Where a.CodeServiceExecution = CodeServiceExe Order By a.RowId Select a).ToList
        ' The rows are loaded into a list first, so SubmitChanges is skipped when nothing matches.
        ' The function returns True whether or not rows were found.
        If lstList.Count > 0 Then
            ObjCHDBcontext.DormeVelServiceObservations.DeleteAllOnSubmit(lstList)
            ObjCHDBcontext.SubmitChanges()
        End If
        Return True
    End Function

    Public Shared Function DeleteServiceExecutionRiskFactor(ByVal CodeServiceExe As String) As Boolean
        Dim ObjCHDBcontext As New BrareVio
        Dim objCHObserList As IQueryable(Of PI_TblServiceRiskFactor) = ObjCHDBcontext.PI_TblServiceRiskFactors
        ' Same load-then-delete pattern as DeleteServiceExecutionObservation, for risk-factor rows
        ' of the execution code.
        Dim lstList As List(Of PI_TblServiceRiskFactor) = (From a In objCHObserList Where a.CodeServiceExecution = CodeServiceExe Select a).ToList
        If lstList.Count > 0 Then
            ObjCHDBcontext.PI_TblServiceRiskFactors.DeleteAllOnSubmit(lstList)
            ObjCHDBcontext.SubmitChanges()
        End If
        Return True
    End Function


#End Region

#Region "RiskFactor"

    Public Shared Function MultlineAvailablity(ByVal Diagnosticoid As Integer) As List(Of DormeVelMastDiagnostico)
        Dim objDiagnosticDb As IQueryable(Of DormeVelMastDiagnostico) = New BrareVio().DormeVelMastDiagnosticos
        ' ToList runs the query immediately on a new BrareVio. Unlike the IQueryable readers, the
        ' caller gets loaded rows.
        Dim objReturnData As List(Of DormeVelMastDiagnostico) = (From a In objDiagnosticDb Where a.DiagnosticoID = Diagnosticoid Select a).ToList
        Return objReturnData
    End Function

    Public Shared Function GetAllScaleRiskFactor(ByVal Scaleid As Integer) As IQueryable(Of PI_TblRiskFactorScale)
        Dim objDiagnosticDb As IQueryable(Of PI_TblRiskFactorScale) = DataContext.PI_TblRiskFactorScales
        ' Sorting goes through the navigation to PI_TblMastRiskFactor, so the order is by that
        ' risk factor's Description.
        Dim objReturnData As IQueryable(Of PI_TblRiskFactorScale) = (From a In objDiagnosticDb Where a.ScaleId_PI_TblMastScale = Scaleid).OrderBy(Function(a) a.PI_TblMastRiskFactor.Description)
        Return objReturnData
    End Function

    Public Shared Function GetExecutionRiskValue(ByVal CodeExecution As String) As IQueryable(Of PI_TblServiceRiskFactor)
        Dim objDB As BrareVio = DataContext

    End Function

    Public Shared Function InsertServiceExecutionRiskFactor(ByVal lstRiskScale As List(Of PI_TblServiceRiskFactor)) As Boolean
        Dim objDB As New BrareVio
        ' A Nothing list is skipped and still returns True. An empty list calls SubmitChanges with
        ' nothing queued.
        If lstRiskScale IsNot Nothing Then
            objDB.PI_TblServiceRiskFactors.InsertAllOnSubmit(lstRiskScale)
            objDB.SubmitChanges()
        End If
        Return True
    End Function

#End Region

#Region "Company History"
    Public Shared Function GetServiceType(ByVal ServiceID As Integer) As IQueryable(Of DormeVelMastserviceType)
        Dim objStrData As IQueryable(Of DormeVelMastserviceType) = DataContext.DormeVelMastserviceTypes
        Dim objRetdata As IQueryable(Of DormeVelMastserviceType) = From x In objStrData Where x.ServiceTypeId = ServiceID
        Return objRetdata
    End Function
    Public Shared Function CheckCompanyServiceExist(ByVal ParameterId As Integer) As Boolean
        Dim objCHParameter As IQueryable(Of DormeVelMastParameter) = DataContext.DormeVelMastParameters
        ' Item(0) throws when no parameter has this ID. Otherwise the IsCompanyHistory flag of the
        ' first match decides the result.
        Dim IsCompnayExist = (From a In objCHParameter Where a.ParameterID = ParameterId).ToList().Item(0).IsCompanyHistory
        If IsCompnayExist Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function DeleteServiceExecutionCompanyHistory(ByVal CodeServiceExe As String, ByVal Id As Integer) As Boolean
        Dim ObjCHDBcontext As New BrareVio
        Dim lstList As List(Of PI_TblServieCompanyHistory)
        ' A positive Id deletes only that row and ignores the code. For example, ("X", 12) removes
        ' row 12, while ("X", 0) removes every company-history row whose CodeServiceExecution is
        ' "X".
        If Id > 0 Then
            Dim objCHMaster As IQueryable(Of PI_TblServieCompanyHistory) = ObjCHDBcontext.PI_TblServieCompanyHistories
            lstList = (From a In objCHMaster Where a.ID = Id Select a).ToList
        Else
            Dim objCHMaster As IQueryable(Of PI_TblServieCompanyHistory) = ObjCHDBcontext.PI_TblServieCompanyHistories
            lstList = (From a In objCHMaster Where a.CodeServiceExecution = CodeServiceExe Select a).ToList
        End If

        If lstList.Count > 0 Then
            ObjCHDBcontext.PI_TblServieCompanyHistories.DeleteAllOnSubmit(lstList)
            ObjCHDBcontext.SubmitChanges()
        End If
        Return True
    End Function

    Public Shared Function InsertServiceExecutionCompanyHistory(ByVal lstCompanyHistory As List(Of PI_TblServieCompanyHistory)) As Boolean
        Dim objDB As New BrareVio
        ' Same pattern as InsertServiceExecutionRiskFactor: Nothing is skipped and the function
        ' still returns True.
        If lstCompanyHistory IsNot Nothing Then
            objDB.PI_TblServieCompanyHistories.InsertAllOnSubmit(lstCompanyHistory)
            objDB.SubmitChanges()
        End If
        Return True
    End Function
#End Region


End Class
