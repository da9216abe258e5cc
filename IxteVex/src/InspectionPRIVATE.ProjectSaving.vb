' Saves the project side of an inspection from the ByRef pData, which is filled in as it goes.
' Required fields are checked only when the client parameter dbUpdateClientInfoTo_Erp is False.
' Zero IDs are then cleared to Nothing, the establishment's economic activity may be updated, and
' the project is inserted or updated. A contact is saved if none exists. Object and service saving
' come last, because they read the project id that this method writes back into pData.
Imports DocumentFormat.OpenXml
Imports Ionic.Zip
Imports SHLOK.Utilities
Imports SHLOK.Web.Libraries
Imports System.ServiceModel.Web


Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

    ''' <summary>
    ''' Returns pData.dbProjectId. It returns 0 (the Long default) when a required-field check hits
    ''' Exit Function, and in that case nothing is saved.
    ''' </summary>
    Protected Function SaveProjectInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, type As Integer, Optional isMultipleObjects As Boolean = False, Optional isiPad As Boolean = False) As Long
        Try

            ' A service type of 0 is cleared to Nothing before validation, so the HasValue test
            ' below fails for it just as for a missing value.
            If (pData.dbServiceTypeID = 0) Then
                pData.dbServiceTypeID = Nothing
            End If

            Dim dbParams As New BLClientParameters
            If (dbParams.GetClientParameters().dbUpdateClientInfoTo_Erp = False) Then
                ' All five conditions must hold to go on; if any fails, the Else branch logs the
                ' problem and leaves the method.
                If (pData.dbEntityID > 0 AndAlso pData.dbProjectShortName <> String.Empty AndAlso pData.dbProjectProductTypeID > 0 AndAlso pData.dbObjectNaturezaId > 0 AndAlso pData.dbServiceTypeID.HasValue) Then
                Else
                    Logger.TraceLog("Required Fields not found", String.Empty)
                    Exit Function
                End If
                ' GetValueOrDefault treats a missing distributor the same as 0, so a required
                ' distributor must be a positive id.
                If (pData.dbProjectDistributorRequired = True AndAlso pData.dbProjectID_PI_Entity_Distributor.GetValueOrDefault() = 0) Then
                    Logger.TraceLog("dbProjectDistributorRequired not found", String.Empty)
                    Exit Function
                End If
            End If

            ' From here on, zero is treated as unset and cleared to Nothing before these values
            ' are copied into the project record.
            If (pData.dbObjectNaturezaId = 0) Then
                pData.dbObjectNaturezaId = Nothing
            End If
            If (pData.dbProjectID_PI_Entity_Distributor = 0) Then
                pData.dbProjectID_PI_Entity_Distributor = Nothing
            End If
            If (pData.dbProjectProductTypeID = 0) Then
                pData.dbProjectProductTypeID = Nothing
            End If
            If (pData.dbProjectID_PI_GasType = 0) Then
                pData.dbProjectID_PI_GasType = Nothing
            End If
            If (pData.dbObjectID_PI_EconomicActivities = 0) Then
                pData.dbObjectID_PI_EconomicActivities = Nothing
            End If

            If (pData.dbClientAddressId = 0) Then pData.dbClientAddressId = Nothing
            'Update establishment only if new EconomicActivity I must update the establishment
            If (Not pData.dbObjectID_PI_EconomicActivities Is Nothing AndAlso pData.dbObjectID > 0) Then
                ' Loads the existing establishment for the object, sets its economic activity, and
                ' stores UpdateEstablishment's return value as the object id.
                Dim blEstablishment As New BLEstablishment
                blEstablishment = blEstablishment.GetEstablishment(pData.dbObjectID).SingleOrDefault()
                blEstablishment.dbID_PI_EconomicActivities = pData.dbObjectID_PI_EconomicActivities
                pData.dbObjectID = blEstablishment.UpdateEstablishment(blEstablishment)
            End If

            ' A new project is always built. An existing one is reloaded and overwritten unless
            ' isMultipleObjects is set, in which case the saved project is reused as is.
            If (pData.dbProjectId = 0 OrElse Not isMultipleObjects) Then
                Dim dbProjects As New BLProjects
                Dim projectsList As New List(Of BLProjects)

                Dim blSetups As New BLSetup
                If (pData.dbProjectId > 0) Then
                    ' Item(0) expects GetProjects to return at least one row for an existing id.
                    dbProjects = BLProjects.GetProjects(pData.dbProjectId).Item(0)
                Else
                    dbProjects.dbProjectCode = pData.dbProjectCode
                    dbProjects.dbProjectName = pData.dbProjectName
                    dbProjects.dbProjectShortName = pData.dbProjectShortName
                End If

                If (Not pData.dbClientID Is Nothing AndAlso pData.dbClientID > 0) Then
                    dbProjects.dbClientId = CInt(pData.dbClientID)
                Else
                    ' With no client on pData, the client falls back to the setup's basic client,
                    ' or to Nothing if the setup has none.
                    blSetups = BLSetup.GetSetupData().FirstOrDefault()
                    If (Not blSetups.dbClientID_DormeVelClientBasic Is Nothing) Then
                        dbProjects.dbClientId = blSetups.dbClientID_DormeVelClientBasic
                    Else
                        dbProjects.dbClientId = Nothing
                    End If
                End If
                dbProjects.dbProjectId = CInt(pData.dbProjectId)
                dbProjects.dbPIServiceTypeID = pData.dbProjectProductTypeID  'Me Product type Combo should set it
                dbProjects.dbClientAddressId_DormeVelClientAddress = pData.dbClientAddressId
                dbProjects.dbID_PI_GasType = pData.dbProjectID_PI_GasType
                dbProjects.dbEntityId_PI_Entity = pData.dbEntityID
                dbProjects.dbConselho = pData.dbCounty
                dbProjects.dbGestorCommercialId = Nothing
                dbProjects.dbGestorCommercialId2 = Nothing
                ' Start date, request date, status, closing and commercial manager fields are
                ' reset on every save, both for new projects and for updates.
                dbProjects.dbStartDate = GetCurrentDateTime(DateTime.MinValue, 0).Date
                dbProjects.dbClosedDate = Nothing
                dbProjects.dbEndDate = Nothing
                ' Formatting to seconds and parsing back drops the fraction, so 10:15:30.742 is
                ' stored as 10:15:30.
                dbProjects.dbRequestDate = CDate(GetCurrentDateTime(DateTime.MinValue, 0).ToString("yyyy/MM/dd HH:mm:ss"))
                dbProjects.dbProjectSynchronousStatusId = Nothing
                dbProjects.dbStatusID_PI_StatusInformation = Nothing
                dbProjects.dbScheduleDate = pData.dbScheduleDate


                ' Both insert and update return the project id, which is written back to pData for
                ' the steps below.
                If (pData.dbProjectId = 0) Then
                    dbProjects.dbCreatorUserId = pData.dbCreatorUserId
                    dbProjects.dbCreationDate = CDate(GetCurrentDateTime(DateTime.MinValue, 0).ToString("yyyy/MM/dd HH:mm:ss"))
                    pData.dbProjectId = BLProjects.InsertProjectsData(dbProjects, messageKey)
                Else

                    dbProjects.dbModifierUserId = pData.dbModifierUserId
                    dbProjects.dbModifiedDate = GetCurrentDateTime(DateTime.MinValue, 0).Date
                    pData.dbProjectId = BLProjects.UpdateProjectData(dbProjects, messageKey)
                End If

                'Save Contacts
                If (Not String.IsNullOrEmpty(pData.dbContactName)) Then
                    Dim projectId As Long = pData.dbProjectId
                    Dim dbContacts1 As New BLContacts
                    ' A project contact ("P") is saved only when a name was supplied and no
                    ' contact with an id or name already exists for the project.
                    dbContacts1 = dbContacts1.GetContactForInspection(pData.dbProjectId, 0, 0, 0)
                    If (dbContacts1.dbID = 0 AndAlso dbContacts1.dbContactName = Nothing) Then
                        SaveContacts(pData, CInt(projectId), "P", True)
                    End If
                End If

                Dim blProjects1 As New List(Of BLProjects)

                ' Reloads the project so pData carries the code as it was stored.
                blProjects1 = BLProjects.GetProjects(pData.dbProjectId)

                If (blProjects1.Count > 0) Then
                    pData.dbProjectCode = blProjects1.Item(0).dbProjectCode
                End If

            End If

            If (pData.dbProjectId <> 0) Then
                ' Services are saved only if saving the object succeeds. SaveStatus(4) is set to 1
                ' only when both a project id and a project service id are positive.
                If (SaveProjectObjectInspection(pData, messageKey, fieldKey, type, isiPad)) Then
                    SaveProjectServicesInspection(pData, messageKey, fieldKey)

                    If (pData.dbProjectId > 0 AndAlso pData.dbProjectServiceId > 0) Then

                        pData.SaveStatus(4) = 1
                    End If

                End If
            End If
            Return pData.dbProjectId

        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Web faults pass through without logging; any other exception is logged first and
            ' then rethrown.
            Throw ex

        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

End Class
