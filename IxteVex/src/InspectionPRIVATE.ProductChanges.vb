' Pushes reassignment changes for one project down to its stored rows, and clears executed
' inspection data when asked. Each update routine reads rows through a fresh BrareVio context,
' builds detached copies field by field, and hands the whole list to a bulk update routine after
' the context is closed. Project-object copies keep every value, service copies take the service
' type from pData, and schedule copies take the assigned technician from pData. The update
' routines log failures and return False. DeleteExecutionData removes executed data for one
' schedule or for every schedule of the project, then sets each one back to the allocated status.
Imports BralaVex
Imports System.ServiceModel.Web

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness


#Region "Private Methods"

    ''' <summary>
    ''' Rewrites every project object of type "O" in pData's project through the bulk update,
    ''' copying all of the columns listed below unchanged; returns True even when no rows match.
    ''' </summary>
    Private Function UpdateProjectObjectProductChanges(ByVal pData As BLInspectionData) As Boolean

        Try
            Dim varcolPO As List(Of BralaVex.DormeVelProjectObject)
            Dim varcolPONew As New List(Of BralaVex.DormeVelProjectObject)

            ' The context is closed at End Using, before the bulk update runs, so the update gets
            ' only the detached copies built inside this block.
            Using CH As New BralaVex.BrareVio
                ' Only objects with GoObjectType "O" in the target project are loaded; other
                ' object types in the same project are left alone.
                varcolPO = (From PO In CH.DormeVelProjectObjects
                           Where PO.GoObjectType = "O" And
                           PO.ProjectId = pData.dbProjectId
                           Select PO).ToList

                For Each objDbPO As BralaVex.DormeVelProjectObject In varcolPO
                    ' A new instance is filled rather than reusing objDbPO, so the list handed on
                    ' holds objects that CH does not track.
                    Dim varDbPO As New BralaVex.DormeVelProjectObject
                    varDbPO.ProjectObjectId = objDbPO.ProjectObjectId
                    varDbPO.ProjectId = objDbPO.ProjectId
                    varDbPO.ObjectName = objDbPO.ObjectName
                    varDbPO.ParentId = objDbPO.ParentId
                    varDbPO.GoObjectType = objDbPO.GoObjectType
                    varDbPO.IsAddressInherited = objDbPO.IsAddressInherited
                    varDbPO.Address = objDbPO.Address
                    varDbPO.Localidade = objDbPO.Localidade
                    varDbPO.Lattitude = objDbPO.Lattitude
                    varDbPO.Longitude = objDbPO.Longitude
                    varDbPO.Conselho = objDbPO.Conselho
                    varDbPO.Distrito = objDbPO.Distrito
                    varDbPO.CodigoPostal = objDbPO.CodigoPostal
                    varDbPO.CountryId = objDbPO.CountryId
                    varDbPO.IsRelatorioapplicable = objDbPO.IsRelatorioapplicable
                    varDbPO.Observations = objDbPO.Observations
                    varDbPO.NaturezaId = objDbPO.NaturezaId
                    varDbPO.Idade = objDbPO.Idade
                    varDbPO.Area = objDbPO.Area
                    varDbPO.TypologiaId = objDbPO.TypologiaId
                    varDbPO.RelatorioTypeId = objDbPO.RelatorioTypeId
                    varDbPO.StartDate = objDbPO.StartDate
                    varDbPO.EndDate = objDbPO.EndDate
                    varDbPO.EmailId = objDbPO.EmailId
                    varDbPO.Phone = objDbPO.Phone
                    varDbPO.EstablishmentID = objDbPO.EstablishmentID
                    varDbPO.Activity = objDbPO.Activity
                    varDbPO.Seniority = objDbPO.Seniority
                    varDbPO.NoOfEmployees = objDbPO.NoOfEmployees
                    varDbPO.NoOfWorkingHours = objDbPO.NoOfWorkingHours
                    varDbPO.ApplicableLaw = objDbPO.ApplicableLaw
                    varDbPO.AdditionalInformation1 = objDbPO.AdditionalInformation1
                    varDbPO.AdditionalInformation2 = objDbPO.AdditionalInformation2
                    varDbPO.AdditionalInformation3 = objDbPO.AdditionalInformation3
                    varDbPO.ID_PI_CodeTRI_CEA = objDbPO.ID_PI_CodeTRI_CEA
                    varDbPO.BranchInsurance = objDbPO.BranchInsurance
                    varDbPO.DateOfPolicy = objDbPO.DateOfPolicy
                    varDbPO.ID_PI_Contacts = objDbPO.ID_PI_Contacts
                    varDbPO.StatusID_PI_StatusInformation = objDbPO.StatusID_PI_StatusInformation
                    varDbPO.RowNo = objDbPO.RowNo
                    varDbPO.Code = objDbPO.Code
                    varDbPO.ID_Establishment_InvoiceAddress = objDbPO.ID_Establishment_InvoiceAddress
                    varDbPO.INS_DIS_COUNT = objDbPO.INS_DIS_COUNT
                    varDbPO.INS_NO_DISP_COUNT = objDbPO.INS_NO_DISP_COUNT
                    varDbPO.REINS_DIS_COUNT = objDbPO.REINS_DIS_COUNT
                    varDbPO.REINS_NO_DISP_COUNT = objDbPO.REINS_NO_DISP_COUNT
                    varDbPO.TOTAL_COUNT = objDbPO.TOTAL_COUNT
                    varDbPO.Source = objDbPO.Source
                    varDbPO.CancelledReason = objDbPO.CancelledReason
                    varDbPO.Erp_CompanyCode = objDbPO.Erp_CompanyCode
                    varDbPO.ID_PI_Title = objDbPO.ID_PI_Title
                    varDbPO.ID_PI_PostalCode = objDbPO.ID_PI_PostalCode
                    varDbPO.RegionId_DormeVelMastRegions = objDbPO.RegionId_DormeVelMastRegions
                    varDbPO.NIF = objDbPO.NIF
                    varDbPO.DoorNo = objDbPO.DoorNo
                    varDbPO.Floor = objDbPO.Floor
                    varDbPO.Block = objDbPO.Block
                    varDbPO.Erp_AddressCode = objDbPO.Erp_AddressCode
                    varDbPO.Erp_ClientName = objDbPO.Erp_ClientName
                    varDbPO.ID_PI_EconomicActivities_Brand = objDbPO.ID_PI_EconomicActivities_Brand
                    varDbPO.ID_RigMaster = objDbPO.ID_RigMaster
                    varDbPO.CUIId = objDbPO.CUIId
                    varDbPO.ID_LocationMaster = objDbPO.ID_LocationMaster
                    varDbPO.IsDeleted = objDbPO.IsDeleted
                    varDbPO.CreatedUserId = objDbPO.CreatedUserId
                    varDbPO.CreationDate = objDbPO.CreationDate
                    varDbPO.ModifiedUserId = objDbPO.ModifiedUserId
                    varDbPO.ModifiedDate = objDbPO.ModifiedDate
                    varcolPONew.Add(varDbPO)
                Next
            End Using
            ' An empty list skips the bulk call; for example, a project with no type "O" objects
            ' makes no update and still returns True.
            If varcolPONew.Count > 0 Then
                DLProjectObjects.UpdateBulkProjectObject(varcolPONew)
            End If

        Catch ex As Exception
            ' Errors are logged here and not rethrown; False tells the caller this step failed.
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Return False
        End Try


        ' Reached only when the query, the copy and any bulk update finished without an exception.
        Return True

    End Function

    ''' <summary>
    ''' Moves every service attached to the project's type "O" objects onto the service type in
    ''' pData.dbServiceTypeID, keeping all other service columns; returns False after logging any
    ''' exception.
    ''' </summary>
    Private Function UpdateProjectServiceProductChanges(ByVal pData As BLInspectionData) As Boolean

        Try

            Dim varcolPS As List(Of BralaVex.DormeVelProjectService)
            Dim varcolPSNew As New List(Of BralaVex.DormeVelProjectService)

            Using CH As New BralaVex.BrareVio
                ' The join limits services to those whose project object is type "O" in this
                ' project; for example, 3 such objects with 2 services each give 6 rows to update.
                varcolPS = (From PS In CH.DormeVelProjectServices
                            Join PO In CH.DormeVelProjectObjects On PS.ProjectObjectId Equals PO.ProjectObjectId
                           Where PO.GoObjectType = "O" And
                           PO.ProjectId = pData.dbProjectId
                           Select PS).ToList

                For Each objDbPS As BralaVex.DormeVelProjectService In varcolPS
                    Dim varDbPS As New BralaVex.DormeVelProjectService
                    varDbPS.ProjectServiceId = objDbPS.ProjectServiceId
                    varDbPS.ProjectObjectId = objDbPS.ProjectObjectId
                    ' This is the only value not copied from the stored row, so every matched
                    ' service ends up with the same ServiceId.
                    varDbPS.ServiceId = pData.dbServiceTypeID
                    varDbPS.IsRelatorio = objDbPS.IsRelatorio
                    varDbPS.Carga = objDbPS.Carga
                    varDbPS.StatusID_PI_StatusInformation = objDbPS.StatusID_PI_StatusInformation
                    varDbPS.CreatedUserId = objDbPS.CreatedUserId
                    varDbPS.CreationDate = objDbPS.CreationDate
                    varDbPS.ModifiedUserId = objDbPS.ModifiedUserId
                    varDbPS.ModifiedDate = objDbPS.ModifiedDate
                    varcolPSNew.Add(varDbPS)
                Next
            End Using
            If varcolPSNew.Count > 0 Then
                ' Called only when at least one service matched, the same guard as the other
                ' update routines.
                DLProjectServices.UpdateBulkProjecServices(varcolPSNew)
            End If
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Return False
        End Try

        Return True


    End Function

    ''' <summary>
    ''' Reassigns every non-deleted schedule of the project to the technician in
    ''' pData.dbTechnicalAssignedID, copying the other schedule columns as read.
    ''' </summary>
    Private Function UpdateScheduleProductChanges(ByVal pData As BLInspectionData) As Boolean
        Try
            Dim varcolSchedule As List(Of BralaVex.DormeVelAgendamentor)
            Dim varcolScheduleNew As New List(Of BralaVex.DormeVelAgendamentor)
            Using CH As New BralaVex.BrareVio
                ' IsDeleted = 0 keeps deleted schedules out, so their technician stays as it was.
                varcolSchedule = (From SC In CH.DormeVelAgendamentors
                                Where SC.ProjectId = pData.dbProjectId And SC.IsDeleted = 0).ToList
                For Each objSC As BralaVex.DormeVelAgendamentor In varcolSchedule
                    Dim varDbSC As New BralaVex.DormeVelAgendamentor
                    varDbSC.AgendamentorId = objSC.AgendamentorId
                    varDbSC.ReferenceNumber = objSC.ReferenceNumber
                    ' TechnicoId takes the new technician, while ScheduledTechnicoId further down
                    ' is copied from the stored row and keeps its old value.
                    varDbSC.TechnicoId = pData.dbTechnicalAssignedID
                    varDbSC.ProjectObjectId = objSC.ProjectObjectId
                    varDbSC.ProjectServiceId = objSC.ProjectServiceId
                    varDbSC.ScheduleDate = objSC.ScheduleDate
                    varDbSC.AgendamentorStatusId = objSC.AgendamentorStatusId
                    varDbSC.CreatedUserId = objSC.CreatedUserId
                    varDbSC.CreatedDate = objSC.CreatedDate
                    varDbSC.ModifiedUserId = objSC.ModifiedUserId
                    varDbSC.ModifiedDate = objSC.ModifiedDate
                    varDbSC.ProjectId = objSC.ProjectId
                    varDbSC.ServiceComletedInLITE = objSC.ServiceComletedInLITE
                    varDbSC.StartTime = objSC.StartTime
                    varDbSC.EndTime = objSC.EndTime
                    varDbSC.Carga = objSC.Carga
                    varDbSC.ServiceCompletionDate = objSC.ServiceCompletionDate
                    varDbSC.StatusID_PI_StatusInformation = objSC.StatusID_PI_StatusInformation
                    varDbSC.Is_AdHoc = objSC.Is_AdHoc
                    varDbSC.RowNo = objSC.RowNo
                    varDbSC.Code = objSC.Code
                    varDbSC.ID_EmployeeBasic_Salesman = objSC.ID_EmployeeBasic_Salesman
                    varDbSC.ID_Establishment_InvoiceAddress = objSC.ID_Establishment_InvoiceAddress
                    varDbSC.Source = objSC.Source
                    varDbSC.CancelledReason = objSC.CancelledReason
                    varDbSC.Price = objSC.Price
                    varDbSC.VATPercent = objSC.VATPercent
                    varDbSC.ScheduledTechnicoId = objSC.ScheduledTechnicoId
                    varDbSC.ReInspection = objSC.ReInspection
                    varDbSC.InspectionType = objSC.InspectionType
                    varcolScheduleNew.Add(varDbSC)
                Next
            End Using
            ' Count is an Integer used as a condition, so any nonzero count runs the bulk update
            ' and zero skips it.
            If varcolScheduleNew.Count Then
                DLAgendamentor.UpdateBulkSchedules(varcolScheduleNew)
            End If


        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Clears executed inspection data and resets status for either one schedule or the whole
    ''' project, based on two flags in pData; unlike the update routines, it rethrows failures
    ''' instead of returning False.
    ''' </summary>
    Protected Function DeleteExecutionData(ByVal pData As BLInspectionData) As Boolean
        Try
            Using staticDatacontext As New BralaVex.BrareVio
                ' The schedule flag is checked first, so when both flags are set only
                ' pData.dbScheduleID is cleared and the project branch is skipped.
                If pData.DeleteScheduleExecution Then
                    DeleteExecutedInspectionData(staticDatacontext, pData.dbScheduleID)
                    ' After its execution data is removed, the schedule is set back to the
                    ' allocated status.
                    BLStatusMaintenance.UpdateStatus(pData.dbScheduleID, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)

                ElseIf pData.DeleteProjectExecution Then
                    ' This query has no IsDeleted filter, so schedules marked deleted are cleared
                    ' and reset along with the rest.
                    Dim lstSchedules = (From SC In staticDatacontext.DormeVelAgendamentors
                                        Where SC.ProjectId = pData.dbProjectId
                                        Select SC.AgendamentorId).ToList()
                    ' Each schedule is cleared and reset in turn through the same shared context;
                    ' an exception on one schedule stops the loop, and the schedules already
                    ' handled stay changed.
                    For Each ID In lstSchedules
                        DeleteExecutedInspectionData(staticDatacontext, ID)
                        BLStatusMaintenance.UpdateStatus(ID, BLStatusInformation.StatusInformation.AgendamentorScheduleAllocated)
                    Next

                End If
            End Using
            ' True is also returned when neither flag is set and nothing was deleted.
            Return True
        Catch ex As WebFaultException
            ' Web faults are passed up without being logged, so the service layer can return them
            ' as they are.
            Throw ex
        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
            ' Any other exception is logged before being rethrown, so the caller still sees the
            ' failure.
            Throw ex
        End Try
    End Function

#End Region


End Class
