' Saves the customer or association entity gathered during an inspection, within the
' InspectionPRIVATE base class. SaveEntity first uses the update type to decide whether an entity
' that already has an id may be touched. It then resolves the id by NIF, treating the configured
' default NIF as no match. It fills a BLEntity from the inspection data, inserts or updates it,
' and writes the resulting id back into pdata, which is passed by reference so the caller sees it.
' Non-association types then get a default contact if none exists, while Entidades saves link the
' entity to the project and to the inspected object.
Imports PI.TranslationLayer
Imports BralaVex
Imports SHLOK.Web.Libraries
Imports System.ServiceModel.Web
Imports SHLOK.Utilities
Imports PI.Connector
Imports SHLOK.Notifications
Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "Data Maipulation"


#Region "Save Entity"
    ''' <summary>
    ''' pdata, messageKey and fieldKey are all ByRef: pdata carries the resolved entity,
    ''' project-entity ids and save status back to the caller, and the two keys are handed to the
    ''' insert, update and project-entity saves so any message they set reaches the caller.
    ''' </summary>
    Protected Sub SaveEntity(ByRef pdata As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, type As Integer, ByVal isiPad As Boolean)
        Try

            'get the entity for duplicate NIF entry 
            'if entity because it will used entityid each time

            Dim l_BLProjectEntity As New BLProjectEntity
            Dim objProjectObjects As New BLProjectObjects
            Dim objAssEntity As New BLAssociatedEntities
            Dim objAssEntityList As New List(Of BLProjectObjects)
            Dim result As Long?
            Dim l_IsNifMantatory As Boolean = False

            ' Precedence makes this "existing entity and type is not All, Entidades or
            ' InspectionSync_Entity". Only those three types go on to look up or update a customer
            ' that already has an id.
            If (pdata.dbEntityID > 0 AndAlso type <> Inspection.QuickUpdationType.All) And type <> Inspection.QuickUpdationType.Entidades And type <> Inspection.QuickUpdationType.InspectionSync_Entity Then

                ' Returning here saves nothing and leaves pdata unchanged, including SaveStatus.
                Return
            End If
            ' The Using block disposes this context on the early Returns below and when an
            ' exception is thrown.
            Using objBrareVio_Local As New BrareVio

                If pdata.dbEntityNIF <> String.Empty Then
                    ' Entidades also runs the lookup when an id is already set, so an association
                    ' can be re-pointed to the entity that already holds this NIF.
                    If pdata.dbEntityID = 0 OrElse type = Inspection.QuickUpdationType.Entidades Then
                        Dim NIF As String = pdata.dbEntityNIF
                        'Get latest added similar entity bcoz there may be same NIF there 
                        If type = Inspection.QuickUpdationType.Entidades Then
                            ' For Entidades the NIF must match within the requested entity type.
                            ' Other types match any customer ("C") entity type.
                            Dim Entitytype As Integer = CInt(pdata.dbID_PI_EntityType)
                            result = (From EN In objBrareVio_Local.PI_Entities
                                    Join ET In objBrareVio_Local.PI_EntityTypes On EN.ID_PI_EntityType Equals ET.ID
                                    Where EN.NIF = NIF AndAlso ET.ID = Entitytype Select EN.ID).FirstOrDefault()
                        Else
                            ' The NIF is matched against entities of any customer ("C") type, so
                            ' the same NIF under a non-customer type is not reused.
                            result = (From EN In objBrareVio_Local.PI_Entities
                                  Join ET In objBrareVio_Local.PI_EntityTypes On EN.ID_PI_EntityType Equals ET.ID
                                  Where EN.NIF = NIF AndAlso ET.EntityType = "C" Select EN.ID).FirstOrDefault()
                        End If

                        Dim configParam As New BLConfigurationParameters
                        ' Settings are read per client and product only; the entity type and
                        ' vertical arguments are passed as 0.
                        Dim config As BLConfigurationParameters = configParam.GetConfigurationParameters(pdata.dbClientID, 0, pdata.dbProjectProductTypeID, 0) '(ClientId, EntityTypeId, ProductId, VerticalId)
                        If config IsNot Nothing Then
                            l_IsNifMantatory = config.dbNIFRequired
                            ' A NIF equal to the configured default is a placeholder, so it never
                            ' links to an existing entity. For example, with the default NIF
                            ' submitted and dbNIFRequired False, result becomes 0 and the NIF is
                            ' blanked, so a new entity without a NIF is inserted. With
                            ' dbNIFRequired True, a new entity is inserted that keeps the default
                            ' NIF.
                            If config.dbDefaultNIF = NIF Then
                                result = 0
                                If l_IsNifMantatory = False Then
                                    'dont add NIF if it is 0 (only blank is default)
                                    pdata.dbEntityNIF = String.Empty
                                End If
                            End If
                        End If
                        If result Is Nothing Then
                            pdata.dbEntityID = 0
                        Else
                            pdata.dbEntityID = result
                        End If
                    End If
                End If

                Dim l_Title As String = String.Empty
                Dim l_Grade As String = String.Empty
                Dim l_InspGrade As String = String.Empty
                Dim l_Inspector As String = String.Empty
                Dim l_DateExpiration As String = String.Empty

                Dim _entity As New BLEntity
                ' An existing entity is only rewritten for Entidades and InspectionSync_Entity, or
                ' when dbIsUpdateEntity is set. Otherwise nothing further is saved, including the
                ' contact and association.
                If pdata.dbEntityID > 0 Then
                    ' The two empty Case branches only let Entidades and InspectionSync_Entity
                    ' skip the Else check and go on to load the stored entity.
                    Select Case type
                        Case Inspection.QuickUpdationType.Entidades ' For Association
                        Case Inspection.QuickUpdationType.InspectionSync_Entity
                        Case Else
                            If pdata.dbIsUpdateEntity = False Then
                                Return
                            End If
                    End Select

                    ' Loading the stored row means fields this method does not assign, such as
                    ' dbAllowCredit when it is skipped below, keep their stored values when passed
                    ' to UpdatePIEntity.
                    _entity = _entity.GetPIEntity(pdata.dbEntityID).SingleOrDefault
                End If

                If type <> Inspection.QuickUpdationType.Entidades Then

                    If pdata.dbID_PI_EntityType = 0 Then
                        If pdata.dbID_PI_EntityType = 0 Then
                            If pdata.dbProjectProductTypeID.HasValue AndAlso pdata.dbProjectProductTypeID > 0 Then
                                Dim ProductId As Long = pdata.dbProjectProductTypeID
                                ' When no entity type was supplied, the customer ("C") type linked
                                ' to the project's product in PI_ProductEntities is used. If none
                                ' is linked, the type stays at the default value.
                                pdata.dbID_PI_EntityType = (From ET In objBrareVio_Local.PI_EntityTypes
                                                   Join PE In objBrareVio_Local.PI_ProductEntities On ET.ID Equals PE.ID_PI_EntityType
                                                    Where ET.EntityType = "C" AndAlso PE.PIServiceTypeId_PI_tblMasterServiceType = ProductId
                                                  Select ET.ID).FirstOrDefault()
                            End If

                        End If
                    End If
                End If

                If pdata.dbID_PI_EntityType = 0 Then
                    pdata.dbID_PI_EntityType = 0
                End If

                ' Zero ids are turned into Nothing so an unset postal code, region or country is
                ' passed on as empty rather than as a reference to id 0.
                If pdata.dbID_PI_PostalCode = 0 Then pdata.dbID_PI_PostalCode = Nothing
                If pdata.dbEntityID_PI_PostalCode = 0 Then pdata.dbEntityID_PI_PostalCode = Nothing
                If pdata.dbEntityRegionId_DormeVelMastRegions = 0 Then pdata.dbEntityRegionId_DormeVelMastRegions = Nothing
                If pdata.dbEntityCountryId_DormeVelMastCountry = 0 Then pdata.dbEntityCountryId_DormeVelMastCountry = Nothing
                ' These two flags are reset on every save that gets this far, for new and updated
                ' entities alike.
                pdata.CaptureLog = String.Empty
                pdata.IsUpdated_Erp = False

                ' For a new customer from an iPad inspection of type All, the inspected object's
                ' address and contact fields become the customer's.
                If pdata.dbEntityID = 0 AndAlso type = Inspection.QuickUpdationType.All AndAlso isiPad = True Then
                    pdata.dbEntityAddress = pdata.dbObjectAddresses
                    pdata.dbEntityBlock = pdata.dbObjectBlock
                    pdata.dbEntityCountry = pdata.dbObjectCountry
                    pdata.dbEntityDoorNo = pdata.dbObjectDoorNo
                    pdata.dbEntityEmail = pdata.dbObjectEmail
                    pdata.dbEntityFloor = pdata.dbObjectFloor
                    pdata.dbEntityLocation = pdata.dbObjectLocation
                    pdata.dbEntityObservation = pdata.dbObjectObservation
                    pdata.dbEntityPostalCode = pdata.dbObjectPostalCode
                    pdata.dbEntityTelephone = pdata.dbObjectTelephone

                End If

                _entity.dbID = pdata.dbEntityID
                _entity.dbID_PI_EntityType = pdata.dbID_PI_EntityType
                ' For a new entity dbEntityID is still 0 here, so the code passed to
                ' InsertPIEntity is 0.
                _entity.dbCode = pdata.dbEntityID ' Entityid is same as entity code
                _entity.dbName = pdata.dbEntityName
                _entity.dbNIF = pdata.dbEntityNIF
                _entity.dbID_PI_Title = pdata.dbEntityID_Title
                _entity.dbAddress = pdata.dbEntityAddress
                _entity.dbDoorNo = pdata.dbEntityDoorNo
                _entity.dbFloor = pdata.dbEntityFloor
                _entity.dbBlock = pdata.dbEntityBlock
                _entity.dbID_PI_PostalCode = pdata.dbEntityID_PI_PostalCode
                _entity.dbPostalCode = pdata.dbEntityPostalCode
                _entity.dbLocation = pdata.dbEntityLocation
                _entity.dbObservations = pdata.dbEntityObservation
                _entity.dbRegionId_DormeVelMastRegions = pdata.dbEntityRegionId_DormeVelMastRegions
                _entity.dbCountryId_DormeVelMastCountry = pdata.dbEntityCountryId_DormeVelMastCountry
                _entity.dbCountry = pdata.dbEntityCountry
                _entity.dbContact = pdata.dbEntityContact
                _entity.dbFax = pdata.dbEntityFax
                _entity.dbTelephone = pdata.dbEntityTelephone
                _entity.dbErp_ClientCode = pdata.dbErp_ClientCode
                _entity.dbEmail = pdata.dbEntityEmail
                _entity.dbLatitude = pdata.dbEntityLatitude
                _entity.dbLongitude = pdata.dbEntityLongitude
                ' The credit flag is copied only when the invoice address is unchanged and an
                ' update was requested. Otherwise it keeps the loaded value, or the BLEntity
                ' default for a new entity.
                If pdata.IsInvoiceAddressChanged = False Then

                    If pdata.dbIsUpdateEntity = True Then
                        _entity.dbAllowCredit = pdata.dbIsCreditInvoiceEntity
                    End If
                End If

                Dim blActCntry As New BLTranslation
                Dim l_IsCar As Boolean = False


                ' ToUpper makes the vertical check case-insensitive, so "car" and "Car" also
                ' count.
                If blActCntry.GetDefaultVertical().ToUpper = "CAR" Then
                    l_IsCar = True

                End If

                ' For the CAR vertical the NIF is never stored, except for InspectionSync_Entity.
                If l_IsCar = True AndAlso type <> Inspection.QuickUpdationType.InspectionSync_Entity Then
                    _entity.dbNIF = String.Empty
                End If

                If pdata.dbEntityID = 0 Then
                    'Insert Entity
                    _entity.dbCreatorUserId = pdata.dbCreatorUserId
                    ' The id returned by insert or update replaces dbEntityID, and every step
                    ' below uses that returned id.
                    pdata.dbEntityID = _entity.InsertPIEntity(_entity, messageKey, fieldKey, pdata.dbClientID, pdata.dbProjectProductTypeID)
                Else
                    'Update Entity
                    _entity.dbModifiedUserId = pdata.dbModifierUserId
                    pdata.dbEntityID = _entity.UpdatePIEntity(_entity, messageKey, fieldKey, pdata.dbClientID, pdata.dbProjectProductTypeID)
                End If

                If pdata.dbEntityID > 0 Then
                    ' Slot 1 is set only when a positive id came back. Otherwise it keeps its
                    ' earlier value, yet the contact step below still runs with the returned id.
                    pdata.SaveStatus(1) = 1
                End If

                '1. Save Contact
                If (type <> Inspection.QuickUpdationType.Entidades) Then
                    Dim bl_Contacts As New BLContacts


                    ' The contact lookup is by entity id alone; the other three arguments are 0.
                    bl_Contacts = bl_Contacts.GetContactForInspection(0, 0, pdata.dbEntityID, 0)
                    ' A default contact is added only when the entity has none. Associations
                    ' (Entidades) never get one here.
                    If (bl_Contacts.dbID = 0 AndAlso bl_Contacts.dbContactName = Nothing) Then
                        SaveContacts(pdata, pdata.dbEntityID, "EN", True)
                    End If

                End If

                'Code to insert the Entity for the Object during the Mobile Inpsection

                If (type = Inspection.QuickUpdationType.Entidades AndAlso pdata.dbEntityID > 0) Then

                    ' The project entity is saved only when this check returns True.
                    ' dbID_ProjectObjects is nullable, and 0 is passed when it is unset.
                    If (l_BLProjectEntity.CheckDuplicateProjectEntity(pdata.dbProjectEntityID, pdata.dbProjectId, pdata.dbID_ProjectObjects.GetValueOrDefault(0), pdata.dbEntityID)) Then
                        'To avoid the duplicate Project Entity
                        l_BLProjectEntity.dbID = pdata.dbProjectEntityID
                        l_BLProjectEntity.dbID_PI_Entity = pdata.dbEntityID
                        l_BLProjectEntity.dbProjectId_DormeVelProjectBasics = pdata.dbProjectId
                        l_BLProjectEntity.dbID_ProjectObjects = pdata.dbID_ProjectObjects
                        l_BLProjectEntity.dbCreatedUserID = pdata.dbCreatorUserId
                        ' The returned id replaces dbProjectEntityID, so a later call for the same
                        ' inspection passes it to the duplicate check.
                        pdata.dbProjectEntityID = l_BLProjectEntity.SaveProjectEntity(l_BLProjectEntity, messageKey)
                    End If

                    ' These four values form the association key that CheckAlreadyExists tests, so
                    ' the same entity, type, object and service is inserted only once.
                    objAssEntity.dbID_PI_Entity = pdata.dbEntityID
                    objAssEntity.dbID_PI_EntityType = pdata.dbID_PI_EntityType
                    objAssEntity.dbID_PI_Establishment = pdata.dbObjectID
                    objAssEntity.dbID_PI_TblMasterServiceType = pdata.dbProjectProductTypeID


                    If Not objAssEntity.CheckAlreadyExists(objAssEntity) Then
                        ' The start date comes from the class's GetCurrentDateTime helper, while
                        ' the created date below uses the local clock through Now.
                        objAssEntity.dbStartDate = GetCurrentDateTime(DateTime.MinValue, 0)
                        objAssEntity.dbActive = True
                        objAssEntity.dbComment = ""
                        objAssEntity.dbEntityType = pdata.dbEntityType
                        objAssEntity.dbCreatedUserId = pdata.dbCreatorUserId
                        objAssEntity.dbCreatedDate = Now
                        BLAssociatedEntities.InsertProjectEntityAssociatedEntities(objAssEntity)
                    End If
                End If


            End Using

        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Web faults reach the HTTP caller. Any other error is logged and then passed on
            ' to the caller.
            Throw ex
        Catch ex As Exception
            ' The error is logged here, and the bare Throw then passes the same exception to the
            ' caller with its stack trace intact.
            SHLOK.Utilities.Logger.ErrorLog(ex)
            Throw
        End Try
    End Sub


#End Region

#End Region


End Class
