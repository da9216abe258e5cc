' Saves the project-service, contact and work-order parts of an inspection for InspectionPRIVATE.
' SaveProjectServicesInspection first calls UpdateChecklistId to decide which project service
' record the inspection's schedule belongs to. It then inserts or updates that record and writes
' the resulting id back into the shared BLInspectionData. SaveContacts also writes its saved
' contact id and a save-status flag into that BLInspectionData. Each method rethrows
' WebFaultException without logging and logs other exceptions; only SaveContacts swallows them
' afterwards.
Imports BralaVex

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "Private Methods"


#Region "SaveProjectServicesInspection"


    ''' <summary>
    ''' Update Checklist Record Data 
    ''' </summary>
    ''' <param name="pData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function UpdateChecklistId(pData As BLInspectionData) As Int64
        ' Nullable so the projected FirstOrDefault result can be assigned directly; it is reset to
        ' 0 before any comparison, so the Return never sees Nothing.
        Dim checkListId As Int64? = 0
        Try
            Dim ProjectObjectId As Int64 = pData.dbProjectObjectId
            Dim ProjectServiceId As Int64 = pData.dbProjectServiceId
            'We receiving Master Service ID from FORM
            Dim ServiceId As Int32 = pData.dbServiceTypeID
            Dim ScheduleId As Int32 = pData.dbScheduleID
            'Verify if Project Service Already exists
            Using ctx As New Data.BrareVio

                'Update CHECKLIST if Services Exist FOUND
                checkListId = (From PS In ctx.DormeVelProjectServices
                               Where PS.ProjectObjectId = ProjectObjectId AndAlso PS.ServiceId = ServiceId
                               Select PSId = PS.ProjectServiceId).FirstOrDefault()

                ' checkListId now holds the id of an existing project service for the same object
                ' and master service type, or 0/Nothing when none exists.
                If checkListId Is Nothing Then
                    checkListId = 0
                End If
                ' The relinking and cleanup run only when no schedule other than ScheduleId
                ' references the inspection's current project service. If another schedule shares
                ' it, nothing changes and the looked-up id (possibly 0) is returned.
                If (From AG In ctx.DormeVelAgendamentors
                    Where (AG.ProjectServiceId = ProjectServiceId) AndAlso
                    (AG.AgendamentorId <> ScheduleId)
                    Select AG).Count() = 0 Then

                    ' Example: the inspection holds temporary service 57 and existing service 12
                    ' matches object and type. Schedule ScheduleId is moved to 12, row 57 is
                    ' deleted, and 12 is returned.
                    If checkListId > 0 Then
                        Dim schedule = New BralaVex.DormeVelAgendamentor
                        schedule = (From SC In ctx.DormeVelAgendamentors
                                          Where SC.AgendamentorId = ScheduleId
                                          Select SC).FirstOrDefault()

                        If schedule IsNot Nothing Then
                            schedule.ProjectServiceId = checkListId
                            ctx.SubmitChanges()
                        End If

                        ' When the match is the current record itself, skipping this avoids
                        ' deleting the record the schedule was just linked to.
                        If checkListId <> ProjectServiceId Then
                            Dim projectServices = New DormeVelProjectService
                            'Remove ProjectService Temp
                            projectServices = (From PS In ctx.DormeVelProjectServices
                                           Where PS.ProjectServiceId = ProjectServiceId
                                           Select PS).FirstOrDefault()
                            If projectServices IsNot Nothing Then
                                ' The count above showed that no other schedule points at this
                                ' row, and ScheduleId's schedule was already moved off it before
                                ' the delete.
                                ctx.DormeVelProjectServices.DeleteOnSubmit(projectServices)
                                ctx.SubmitChanges()
                            End If

                        End If
                    Else
                        ' No existing service matches this object and type, so the inspection
                        ' keeps its own id. For a brand-new service that id is 0, which makes the
                        ' caller insert.
                        checkListId = pData.dbProjectServiceId
                    End If

                End If
            End Using
            Return checkListId
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Logged here and then rethrown, so the caller still sees the failure.
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' INSERT & UPDATE PROJECT SERVICES
    ''' </summary>
    ''' <param name="pData">DATA INSPECTION</param>
    ''' <param name="messageKey"></param>
    ''' <param name="fieldKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SaveProjectServicesInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String) As Boolean
        Try
            ' Must run first: it may move the schedule to an existing project service and delete
            ' the temporary one, and its result decides between insert and update below.
            pData.dbProjectServiceId = UpdateChecklistId(pData)
            Dim objProjectService As New BLProjectServices
            objProjectService.dbProjectServiceId = pData.dbProjectServiceId
            objProjectService.dbServiceId = pData.dbServiceTypeID
            ' Id 0 means there is no record to reuse, so a new project service is created with the
            ' Carga of the service type and dbIsRelatorio set to True.
            If objProjectService.dbProjectServiceId = 0 Then
                objProjectService.dbProjectObjectId = pData.dbProjectObjectId
                objProjectService.dbCarga = BLServiceTypes.GetCarga(pData.dbServiceTypeID)
                objProjectService.dbIsRelatorio = True
                pData.dbProjectServiceId = BLProjectServices.InsertProjectServices(objProjectService)
            Else
                ' Keeps the same id but refreshes Carga and the service type; the returned value
                ' becomes the inspection's project service id.
                pData.dbProjectServiceId = BLProjectServices.UpdateProjectServices(objProjectService.dbProjectServiceId, Convert.ToInt32(BLServiceTypes.GetCarga(pData.dbServiceTypeID)), True, objProjectService.dbServiceId)
            End If
            ' Product changes are applied only on request, and only after the project service id
            ' is final.
            If pData.UpdateProductMultipleInspections Then
                UpdateProjectServiceProductChanges(pData)
            End If
            Return True
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try


    End Function
#End Region

#Region "Contacts"
    ''' <summary>
    ''' Save Financeiro Contact Records
    ''' </summary>
    ''' <param name="pParentID"></param>
    ''' <param name="pContactType"></param>
    ''' <remarks></remarks>
    Protected Function SaveContacts(ByRef pData As BLInspectionData, pParentID As Int32, pContactType As String, Optional isMainContact As Boolean = False) As Boolean

        Try

            Dim ParentID As Int32 = pParentID
            Dim ContactType As String = pContactType

            Dim objContact As New BLContacts

            ' Nothing is saved without a positive parent id and a contact name. In that case
            ' execution falls through and the function returns False, the VB default.
            If ParentID > 0 AndAlso pData.dbContactName <> String.Empty Then
                'Find Contact ID
                Dim ContactID As Int64? = 0
                Using MyContext As New Data.BrareVio
                'Pass Contact Data
                If ContactType = "PO" Then
                    ' For types PO, P and E, the caller's dbContactID is reused only if a contact
                    ' of that type already exists under this parent; otherwise 0 forces an insert.
                    ' Any other type keeps 0 and always inserts.
                    If (From CO In MyContext.PI_Contacts
                                      Where CO.ParentID = ParentID _
                                      AndAlso CO.Type = ContactType
                                      Select CO.ID).Count() > 0 Then
                        ContactID = pData.dbContactID
                    Else
                        ContactID = 0
                    End If
                End If
                If ContactType = "P" Then
                    If (From CO In MyContext.PI_Contacts
                                      Where CO.ParentID = ParentID _
                                      AndAlso CO.Type = ContactType
                                      Select CO.ID).Count() > 0 Then
                        ContactID = pData.dbContactID
                    Else
                        ContactID = 0
                    End If
                End If
                If ContactType = "E" Then
                    If (From CO In MyContext.PI_Contacts
                                      Where CO.ParentID = ParentID _
                                      AndAlso CO.Type = ContactType
                                      Select CO.ID).Count() > 0 Then
                        ContactID = pData.dbContactID
                    Else
                        ContactID = 0
                    End If
                End If

                ' Guards the .Value read below against a null id.
                If ContactID Is Nothing Then
                    ContactID = 0
                End If
                End Using


                objContact.dbID = ContactID.Value
                objContact.dbContactName = pData.dbContactName
                objContact.dbParentID = ParentID
                objContact.dbTelephone = pData.dbContactTelephone
                objContact.dbEMail = pData.dbContactEmail
                objContact.dbObservations = pData.dbContactObservation
                objContact.dbType = ContactType
                objContact.dbRole = String.Empty
                objContact.dbIsMainContact = isMainContact

                'Insert or Update Contact 
                If objContact.dbID = 0 Then
                    ' New contacts record the creator; the update branch records the modifier
                    ' instead.
                    objContact.dbCreatedUserId = pData.dbCreatorUserId
                    objContact.dbID = objContact.InsertContact(objContact)
                    ' The id returned by InsertContact is written back so a later save of the same
                    ' contact updates instead of inserting again.
                    pData.dbContactID = objContact.dbID
                Else
                    objContact.dbModifiedUserId = pData.dbModifierUserId
                    objContact.dbID = objContact.UpdateContact(objContact)
                    pData.dbContactID = objContact.dbID
                End If
                If ContactType = "PO" Then
                    pData.dbContactID = objContact.dbID
                End If


                ' Example: an insert returns 345, so dbContactID becomes 345 and SaveStatus(3) is
                ' set to 1. A zero id leaves the flag untouched.
                If pData.dbContactID > 0 Then
                    pData.SaveStatus(3) = 1
                End If
                Return True
            End If


        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Other errors are logged and not rethrown, so the caller just receives False.
            SHLOK.Utilities.Logger.ErrorLog(ex)
        End Try
    End Function
#End Region

#Region "Create WorkOrder"

    ''' <summary>
    ''' Create task in Car Integration
    ''' </summary>
    ''' <param name="creatorUserId"></param>
    ''' <param name="pScheduleId"></param>
    ''' <param name="pProjectSupplierNo"></param>
    ''' <remarks></remarks>
    Protected Sub CreateWorkOrder(creatorUserId As Int32, pScheduleId As Int64, pProjectSupplierNo As String, pClientID As Long?, ByRef messageKey As String)

        Try


            'NEW WORKORDER
            Dim objBLICar As New BLICarIntegration

            ' Requires a client id, CreateWorkOrder integration access for that client, and a
            ' positive schedule id. HasValue is checked before CInt, and CInt throws
            ' OverflowException for ids outside the Int32 range.
            If pClientID.HasValue AndAlso objBLICar.GetMivoMexIntegrationAccess(BLICarIntegration.CarIntegartionSettings.CreateWorkOrder, CInt(pClientID), "") AndAlso pScheduleId > 0 Then

                Dim TasksId As Int64 = 0
                ' A supplier number is taken as an already-created task id. A non-numeric value
                ' makes Convert.ToInt64 throw, and that error is logged and rethrown.
                If Not String.IsNullOrEmpty(pProjectSupplierNo) Then
                    TasksId = Convert.ToInt64(pProjectSupplierNo)
                End If

                ' A work order is requested only when there is no task id, for example when the
                ' supplier number is empty or "0".
                If TasksId = 0 Then
                    Dim msgKey As String = String.Empty
                    TasksId = objBLICar.CreateWorkOrder(creatorUserId, pScheduleId, msgKey)
                    ' messageKey changes only on failure, so a caller's existing key survives a
                    ' successful creation.
                    If TasksId = 0 Then
                        messageKey = msgKey
                    End If
                End If

            End If
        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Throw ex
        End Try


    End Sub

#End Region

#End Region

End Class
