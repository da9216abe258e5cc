' Saves an inspection's establishment data as a project object row for its project, then links the
' related entities to that row. SaveProjectObjectInspection normalises the incoming
' BLInspectionData (coordinates, NIF, zero IDs, price, VAT, counters and invoice address) into a
' BLProjectObjects record. If the project already holds a row with the same project object ID, it
' updates that row and its "PO" contact; otherwise it inserts a new row and reads back the new ID
' and code. The distributor and commercialiser links are then saved or deleted. The inspected
' entity and the invoice entity are linked to the project, and pData is written back throughout so
' callers see the stored IDs.
Imports BralaVex
Imports IxteVex.BLInspection
Imports PI.Business.BLInspectionDataContract
Imports System.Web
Imports System.ServiceModel.Web
Imports SHLOK.Notifications
Imports SHLOK.Utilities
Imports PI.TranslationLayer.TLCHSubInspection
Imports PI.TranslationLayer.TLProjectObjectEntity

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "Save Inspection Methods"
    ''' <summary>
    ''' Returns True after the save when pData.dbProjectId is positive; with no positive project ID
    ''' nothing runs and the Boolean default False is returned. pData is ByRef and is changed in
    ''' place: coordinates, NIFs, nullable IDs, price, VAT, counters, project object ID and code,
    ''' contact fields and dbProjectEntityID. messageKey is passed on to every SaveProjectEntity
    ''' call. type and isiPad together choose whether object or entity fields supply the name, NIF
    ''' and title.
    ''' </summary>
    Protected Function SaveProjectObjectInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String,
                                                  ByVal type As Integer, Optional isiPad As Boolean = False) As Boolean
        Try
            Dim lObjectsID As Long
            Dim lObjectID As Long
            If pData.dbProjectId > 0 Then
                Dim objProjectObjects As New BLProjectObjects
                Dim objProjectObjectOLD As New BLProjectObjects
                Dim lstProjectObjects As New List(Of BLProjectObjects)
                Dim lstProjectObjectOLD As New List(Of BLProjectObjects)
                Dim objEntityDis As New BLProjectEntity
                Dim objEntityComer As New BLProjectEntity
                Dim masterNif As String = String.Empty
                Dim isNifInserted As Boolean = False
                Dim objConfig As New BLConfigurationParameters
                Dim objEstablishment As BLEstablishment = New BLEstablishment
                ' Configuration is read per client and product type; it decides below whether a
                ' NIF is required and which default NIF counts as a placeholder.
                objConfig = objConfig.GetConfigurationParameters(pData.dbClientID, 0, pData.dbProjectProductTypeID, 0)

                ' The BrareVio context is used only for the two direct queries below: the stored
                ' entity IDs of the project object, and its "PO" contact.
                Using dbCH As New BrareVio

                    'Check latitude and longitude are there.
                    If (pData.dbObjectID > 0) Then
                        ' A coordinate of "0.000000" or an empty one is treated as missing and
                        ' replaced by the establishment's stored coordinates. If no establishment
                        ' is found, the inspection values stay as they are.
                        If ((pData.dbLatitude = "0.000000") OrElse (pData.dbLongitude = "0.000000") OrElse String.IsNullOrEmpty(pData.dbLatitude) OrElse String.IsNullOrEmpty(pData.dbLongitude)) Then
                            objEstablishment = objEstablishment.GetEstablishment(pData.dbObjectID).FirstOrDefault()
                            If (Not objEstablishment Is Nothing) Then
                                pData.dbLatitude = objEstablishment.dbLatitude
                                pData.dbLongitude = objEstablishment.dbLongitude
                            End If
                        End If
                    End If
                    'end

                    If Not objConfig Is Nothing Then
                        ' When a NIF is not required, the configured default NIF becomes
                        ' masterNif. A NIF equal to it is then cleared before saving.
                        isNifInserted = objConfig.dbNIFRequired
                        If ((Not isNifInserted) AndAlso (Not String.IsNullOrEmpty(objConfig.dbDefaultNIF))) Then
                            masterNif = objConfig.dbDefaultNIF
                        End If
                    End If

                    ' Zero IDs are turned into Nothing so they are stored as no reference. The Is
                    ' Nothing tests on the distributor and commercialiser further down depend on
                    ' this, so that a zero ID removes the link instead of saving it.
                    If pData.dbProjectID_PI_Entity_Distributor = 0 Then
                        pData.dbProjectID_PI_Entity_Distributor = Nothing
                    End If
                    If pData.dbCountryId_DormeVelMastCountry = 0 Then
                        pData.dbCountryId_DormeVelMastCountry = Nothing
                    End If
                    If pData.dbID_PI_PostalCode = 0 Then
                        pData.dbID_PI_PostalCode = Nothing
                    End If
                    If pData.dbObjectRegionId = 0 Then
                        pData.dbObjectRegionId = Nothing
                    End If
                    If pData.dbObjectNaturezaId = 0 Then
                        pData.dbObjectNaturezaId = Nothing
                    End If
                    If pData.dbObjectID_PI_EconomicActivities = 0 Then
                        pData.dbObjectID_PI_EconomicActivities = Nothing
                    End If
                    If pData.dbEntityID_Title = 0 Then
                        pData.dbEntityID_Title = Nothing
                    End If
                    If pData.dbID_PI_Entity_Comercializadora = 0 Then
                        pData.dbID_PI_Entity_Comercializadora = Nothing
                    End If

                    lObjectsID = pData.dbProjectObjectId
                    lObjectID = pData.dbObjectID

                    ' All project objects of the project are loaded once. The first one becomes
                    ' the parent of the row being saved, and the list is then narrowed to rows
                    ' matching pData.dbProjectObjectId to choose between update and insert.
                    lstProjectObjectOLD = BLProjectObjects.GetProjectObjectForProjectId(pData.dbProjectId)

                    objProjectObjectOLD = lstProjectObjectOLD.FirstOrDefault
                    lstProjectObjectOLD = lstProjectObjectOLD.Where(Function(A) A.dbProjectObjectId = lObjectsID).Select(Function(A) A).ToList
                    ' The project object and project IDs are narrowed with CInt, so values above
                    ' Int32 range raise an OverflowException, which is logged and rethrown by the
                    ' catch below.
                    objProjectObjects.dbProjectObjectId = CInt(pData.dbProjectObjectId)
                    objProjectObjects.dbGoObjectType = "O"
                    objProjectObjects.dbEstablishmentId = pData.dbObjectID
                    objProjectObjects.dbProjectId = CInt(pData.dbProjectId)
                    objProjectObjects.dbParentId = objProjectObjectOLD.dbProjectObjectId
                    objProjectObjects.dbNaturezaId = pData.dbObjectNaturezaId
                    objProjectObjects.dbObservations = pData.dbObjectObservation
                    objProjectObjects.dbLocalidade = pData.dbObjectLocation
                    objProjectObjects.dbCodigoPostal = pData.dbObjectPostalCode
                    objProjectObjects.dbEmailId = pData.dbObjectEmail
                    objProjectObjects.dbPhone = pData.dbObjectTelephone
                    objProjectObjects.dbErp_CompanyCode = pData.dbErp_CompanyCode
                    objProjectObjects.dbAddress = pData.dbObjectAddresses
                    objProjectObjects.dbCountryId = pData.dbCountryId_DormeVelMastCountry
                    objProjectObjects.dbLattitude = pData.dbLatitude
                    objProjectObjects.dbLongitude = pData.dbLongitude
                    objProjectObjects.dbDoorNo = pData.dbObjectDoorNo
                    objProjectObjects.dbFloor = pData.dbObjectFloor
                    objProjectObjects.dbBlock = pData.dbObjectBlock
                    objProjectObjects.dbID_PI_PostalCode = pData.dbID_PI_PostalCode
                    ' Example: NIF not required and default "X". An entity NIF of "X" is saved as
                    ' empty. With no default, masterNif is empty, so an empty NIF simply stays
                    ' empty.
                    If ((Not isNifInserted) AndAlso (pData.dbEntityNIF = masterNif)) Then
                        pData.dbEntityNIF = String.Empty
                    End If
                    If ((Not isNifInserted) AndAlso (pData.dbObjectNIF = masterNif)) Then
                        pData.dbObjectNIF = String.Empty
                    End If
                    ' Only an asset inspection that does not come from an iPad takes the NIF and
                    ' title from the object. Every other case uses the entity's NIF and title.
                    If type = CInt(General.eInspectionType.AssetInspection) AndAlso Not isiPad Then
                        objProjectObjects.dbNIF = pData.dbObjectNIF
                        objProjectObjects.dbID_PI_Title = pData.dbObject_Title
                    Else
                        objProjectObjects.dbNIF = pData.dbEntityNIF
                        objProjectObjects.dbID_PI_Title = pData.dbEntityID_Title
                    End If

                    objProjectObjects.dbErp_AddressCode = pData.dbErp_AddressCode
                    objProjectObjects.dbErp_ClientName = pData.dbErp_ClientName
                    objProjectObjects.dbRegionId_DormeVelMastRegions = pData.dbObjectRegionId
                    objProjectObjects.dbID_PI_EconomicActivities_Brand = pData.dbObjectID_PI_EconomicActivities
                    objProjectObjects.dbCUIId = pData.dbCUIId
                    If (pData.dbContactID = 0) Then
                        objProjectObjects.dbID_PI_Contacts = Nothing
                    Else
                        objProjectObjects.dbID_PI_Contacts = pData.dbContactID
                    End If
                    objProjectObjects.dbID_PI_Entity_Distributor = pData.dbProjectID_PI_Entity_Distributor
                    objProjectObjects.dbID_PI_Entity_Comercializadora = pData.dbID_PI_Entity_Comercializadora
                    ' A missing or zero price is looked up from the product type. A price the
                    ' caller supplied is kept.
                    If ((pData.dbPrice Is Nothing) OrElse (pData.dbPrice = 0)) Then
                        pData.dbPrice = objProjectObjects.GetProductPrice(pData.dbProjectProductTypeID)
                    End If
                    If ((pData.dbVATPercent Is Nothing) OrElse (pData.dbVATPercent = 0)) Then
                        ' A missing or zero VAT percent is looked up with the assigned technical
                        ' ID and product type. A null ID is passed as 0 through IIf.
                        pData.dbVATPercent = objProjectObjects.GetVatPercent(CInt(IIf(pData.dbTechnicalAssignedID Is Nothing, 0, pData.dbTechnicalAssignedID)), 0, CInt(IIf(pData.dbProjectProductTypeID Is Nothing, 0, pData.dbProjectProductTypeID)))
                    End If
                    If (pData.dbProjectObjectINS_DIS_COUNT Is Nothing) Then
                        pData.dbProjectObjectINS_DIS_COUNT = 0
                    End If
                    If (pData.dbProjectObjectINS_NO_DISP_COUNT Is Nothing) Then
                        pData.dbProjectObjectINS_NO_DISP_COUNT = 0
                    End If
                    If (pData.dbProjectObjectREINS_DIS_COUNT Is Nothing) Then
                        pData.dbProjectObjectREINS_DIS_COUNT = 0
                    End If
                    If (pData.dbProjectObjectREINS_NO_DISP_COUNT Is Nothing) Then
                        pData.dbProjectObjectREINS_NO_DISP_COUNT = 0
                    End If
                    ' Missing counters default to 0, but the total count defaults to 1, so a new
                    ' row counts the current inspection.
                    If (pData.dbProjectObjectTOTAL_COUNT Is Nothing) Then
                        pData.dbProjectObjectTOTAL_COUNT = 1
                    End If

                    ' An explicit 0 invoice address becomes Nothing. Any Nothing then falls back
                    ' to the establishment itself. Example: invoice address 0 with establishment
                    ' 42 is stored as 42.
                    If (pData.dbID_Establishment_InvoiceAddress IsNot Nothing AndAlso pData.dbID_Establishment_InvoiceAddress = 0) Then
                        objProjectObjects.dbID_Establishment_InvoiceAddress = Nothing
                    Else
                        objProjectObjects.dbID_Establishment_InvoiceAddress = pData.dbID_Establishment_InvoiceAddress
                    End If

                    If (objProjectObjects.dbID_Establishment_InvoiceAddress Is Nothing) Then
                        objProjectObjects.dbID_Establishment_InvoiceAddress = objProjectObjects.dbEstablishmentId
                    End If

                    objProjectObjects.dbINS_DIS_COUNT = pData.dbProjectObjectINS_DIS_COUNT
                    objProjectObjects.dbINS_NO_DISP_COUNT = pData.dbProjectObjectINS_NO_DISP_COUNT
                    objProjectObjects.dbREINS_DIS_COUNT = pData.dbProjectObjectREINS_DIS_COUNT
                    objProjectObjects.dbREINS_NO_DISP_COUNT = pData.dbProjectObjectREINS_NO_DISP_COUNT
                    objProjectObjects.dbTOTAL_COUNT = pData.dbProjectObjectTOTAL_COUNT
                    objProjectObjects.dbConselho = pData.dbCounty

                    objProjectObjects.dbID_PI_Contacts = Nothing
                    objProjectObjects.dbServiceId = 0
                    objProjectObjects.dbStatusID_PI_StatusInformation = Nothing
                    objProjectObjects.dbTypologiaId = Nothing
                    objProjectObjects.dbRelatorioTypeId = Nothing
                    ' The start date is the date part of the current time, so the stored time of
                    ' day is midnight.
                    objProjectObjects.dbStartDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0).Date
                    objProjectObjects.dbEndDate = Nothing
                    Dim lEntityId_Distributor As Long? = Nothing
                    Dim lEntityId_Comercializadora As Long? = Nothing
                    ' For an existing row, the distributor and commercialiser IDs currently stored
                    ' in the database are read before they are overwritten. They are compared with
                    ' the new values further down.
                    If lObjectsID > 0 Then
                        Dim tEntities = (From PO In dbCH.DormeVelProjectObjects
                            Where PO.ProjectObjectId = lObjectsID
                                Select PO.ID_PI_Entity_Distributor,
                                       PO.ID_PI_Entity_Comercializadora).FirstOrDefault()
                        If tEntities IsNot Nothing Then
                            lEntityId_Distributor = tEntities.ID_PI_Entity_Distributor
                            lEntityId_Comercializadora = tEntities.ID_PI_Entity_Comercializadora
                        End If
                    End If

                    ' The project entity link rows of the previously stored entities are located.
                    ' Their dbID marks which link is updated or deleted further down.
                    If lEntityId_Distributor.HasValue Then
                        objEntityDis.dbID = objEntityDis.GetProjectEntityIdByEntity(lEntityId_Distributor, pData.dbProjectId, pData.dbProjectObjectId)
                    End If

                    If lEntityId_Comercializadora.HasValue Then
                        objEntityComer.dbID = objEntityDis.GetProjectEntityIdByEntity(lEntityId_Comercializadora, pData.dbProjectId, pData.dbProjectObjectId)
                    End If

                    ' Update path: the project already holds a row with this project object ID.
                    If lstProjectObjectOLD.Count > 0 Then
                        If type = CInt(General.eInspectionType.AssetInspection) AndAlso Not isiPad Then
                            objProjectObjects.dbObjectName = pData.dbObjectName
                        Else
                            objProjectObjects.dbObjectName = pData.dbEntityName
                        End If
                        ' The stored ID and counters replace the values built from pData, so
                        ' updating never resets or defaults the counts.
                        objProjectObjects.dbProjectObjectId = lstProjectObjectOLD(0).dbProjectObjectId
                        objProjectObjects.dbINS_DIS_COUNT = lstProjectObjectOLD(0).dbINS_DIS_COUNT
                        objProjectObjects.dbINS_NO_DISP_COUNT = lstProjectObjectOLD(0).dbINS_NO_DISP_COUNT
                        objProjectObjects.dbREINS_DIS_COUNT = lstProjectObjectOLD(0).dbREINS_DIS_COUNT
                        objProjectObjects.dbREINS_NO_DISP_COUNT = lstProjectObjectOLD(0).dbREINS_NO_DISP_COUNT
                        objProjectObjects.dbTOTAL_COUNT = lstProjectObjectOLD(0).dbTOTAL_COUNT
                        ' Multi-entity inspections keep the invoice address already stored on the
                        ' row instead of the one derived above.
                        If type = CInt(General.eInspectionType.EntityMultiInspection) Then
                            objProjectObjects.dbID_Establishment_InvoiceAddress = lstProjectObjectOLD(0).dbID_Establishment_InvoiceAddress
                        End If

                        ' UpdateProjectObject returns the project object ID, which is written back
                        ' to pData before the contact and entity links use it.
                        pData.dbProjectObjectId = objProjectObjects.UpdateProjectObject(objProjectObjects)
                        Dim tContactID As Long? = 0
                        Dim ProjectObject_ID As Long = pData.dbProjectObjectId
                        ' The contact attached to this project object with type "PO" is looked up.
                        ' When there is no match, pData.dbContactID ends as 0.
                        tContactID = (From CO In dbCH.PI_Contacts _
                                          Where CO.ParentID = ProjectObject_ID _
                                          AndAlso CO.Type = "PO" _
                                          Select CO.ID).FirstOrDefault()
                        If Not tContactID Is Nothing Then
                            pData.dbContactID = tContactID
                        Else
                            pData.dbContactID = 0
                        End If

                        ' An inspection with no contact name takes the stored contact's name,
                        ' notes, email and phone, so SaveContacts below does not blank them.
                        If String.IsNullOrEmpty(pData.dbContactName) Then
                            Dim objContact As New BLContacts
                            objContact = objContact.GetContactForInspection(pData.dbProjectId, pData.dbObjectID, pData.dbEntityID, pData.dbProjectObjectId)
                            pData.dbContactName = objContact.dbContactName
                            pData.dbContactObservation = objContact.dbObservations
                            pData.dbContactEmail = objContact.dbEMail
                            pData.dbContactTelephone = objContact.dbTelephone
                        End If
                        ' Contacts are saved only in the update path; newly inserted rows skip
                        ' this step.
                        SaveContacts(pData, pData.dbProjectObjectId, "PO", True)

                    Else
                        ' Insert path: the source is set only for new rows, and the insert counter
                        ' on pData is incremented.
                        objProjectObjects.dbSource = pData.dbSource
                        lstProjectObjects.Add(objProjectObjects)
                        BLProjectObjects.InsertProjectObjectsEstablishment(lstProjectObjects)
                        pData.InsertProjectObjectCount += 1

                        lstProjectObjectOLD = BLProjectObjects.GetProjectObjectForProjectId(pData.dbProjectId)

                        ' The insert does not return the new ID here. The project's rows are
                        ' reloaded, and the highest project object ID for this establishment is
                        ' taken as the new row, along with its code.
                        lstProjectObjectOLD = (From A In lstProjectObjectOLD
                                                 Where A.dbEstablishmentId = lObjectID
                                                 Select A).OrderByDescending(Function(A) (A.dbProjectObjectId)).Select(Function(A) A).ToList


                        pData.dbProjectObjectId = lstProjectObjectOLD(0).dbProjectObjectId
                        pData.dbProjectObjectCode = lstProjectObjectOLD(0).dbCode
                    End If
                    ' With a distributor set, the link is saved carrying the dbID of the
                    ' previously stored distributor's link, if one was found. With none set, any
                    ' previous link is deleted.
                    If Not objProjectObjects.dbID_PI_Entity_Distributor Is Nothing Then
                        objEntityDis.dbID_PI_Entity = pData.dbProjectID_PI_Entity_Distributor
                        objEntityDis.dbProjectId_DormeVelProjectBasics = pData.dbProjectId
                        objEntityDis.dbID_ProjectObjects = pData.dbProjectObjectId
                        pData.dbProjectEntityID = objEntityDis.SaveProjectEntity(objEntityDis, messageKey)
                    Else
                        If objEntityDis.dbID > 0 Then
                            objEntityDis.dbID = objEntityDis.DeleteProjectEntity(objEntityDis.dbID)
                        End If
                    End If

                    If Not objProjectObjects.dbID_PI_Entity_Comercializadora Is Nothing Then
                        objEntityComer.dbID_PI_Entity = pData.dbID_PI_Entity_Comercializadora
                        objEntityComer.dbProjectId_DormeVelProjectBasics = pData.dbProjectId
                        objEntityComer.dbID_ProjectObjects = pData.dbProjectObjectId
                        ' The commercialiser link follows the same save-or-delete rule, but its
                        ' save result is not written to pData.
                        objEntityComer.SaveProjectEntity(objEntityComer, messageKey)
                    Else
                        If objEntityComer.dbID > 0 Then
                            objEntityComer.dbID = objEntityComer.DeleteProjectEntity(objEntityComer.dbID)
                        End If

                    End If

                    ' The inspected entity and then the invoice entity are each linked to the
                    ' project with their own existing-link lookup. dbProjectEntityID keeps the ID
                    ' from the last save that ran, in this order: distributor, entity, invoice
                    ' entity.
                    If (pData.dbEntityID > 0) Then
                        objEntityDis = New BLProjectEntity
                        objEntityDis.dbID = objEntityDis.GetProjectEntityIdByEntityProjectID(pData.dbEntityID, pData.dbProjectId)
                        objEntityDis.dbID_PI_Entity = pData.dbEntityID
                        objEntityDis.dbProjectId_DormeVelProjectBasics = pData.dbProjectId
                        objEntityDis.dbID_ProjectObjects = pData.dbProjectObjectId
                        pData.dbProjectEntityID = objEntityDis.SaveProjectEntity(objEntityDis, messageKey)
                    End If
                    If (pData.dbInvoiceEntityID > 0) Then
                        ' An invoice entity ID of Long.MaxValue is skipped, so no link is saved
                        ' for it.
                        If (pData.dbInvoiceEntityID <> Long.MaxValue) Then
                            objEntityDis = New BLProjectEntity
                            objEntityDis.dbID = objEntityDis.GetProjectEntityIdByEntityProjectID(pData.dbInvoiceEntityID, pData.dbProjectId)
                            objEntityDis.dbID_PI_Entity = pData.dbInvoiceEntityID
                            objEntityDis.dbProjectId_DormeVelProjectBasics = pData.dbProjectId
                            objEntityDis.dbID_ProjectObjects = pData.dbProjectObjectId
                            pData.dbProjectEntityID = objEntityDis.SaveProjectEntity(objEntityDis, messageKey)
                        End If
                    End If
                    ' Product changes for multiple inspections are applied only after the project
                    ' object and its links are saved, so they see the final project object ID.
                    If pData.UpdateProductMultipleInspections Then
                        UpdateProjectObjectProductChanges(pData)
                    End If

                End Using

                Return True
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Web faults are rethrown without logging.
            Throw ex
        Catch ex As Exception
            ' Any other exception is logged and then rethrown, so callers still receive the
            ' failure.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

#End Region

End Class
