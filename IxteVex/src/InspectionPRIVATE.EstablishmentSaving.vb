' Saves an establishment from a BLInspectionData bundle. It fills gaps from the stored record,
' checks postal codes and mandatory fields, may sync the client to an ERP, then inserts or updates
' the establishment. The same pData goes by reference through every step, and later steps depend
' on IDs that earlier ones write into it. The establishment ID from the insert or update feeds the
' contact save, the invoice address save, the project object copy and, for type All,
' SaveProjectInspection. One BrareVio context stays open for the postal-code lookups and the
' direct project object and contact edits.
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports IxteVex.InspectionBusiness
Imports SHLOK.Utilities
Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness
#Region "SaveInspection"

    ''' <summary>
    ''' Saves the establishment, then its contact, invoice address and project object, and for type
    ''' All continues to the project inspection. Returns True only when it runs to the end; a jump to
    ''' RETURN_ERROR, or an exception swallowed under ContinueWithError, leaves the result at the
    ''' Boolean default, False.
    ''' </summary>
    Protected Function SaveObjectInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByVal type As Integer,
                                            Optional ByVal isMultipleObjects As Boolean = False,
                                            Optional ByVal isiPad As Boolean = False) As Boolean
        ' Declared outside the Try so both catch blocks can append whatever SynchCustomErp wrote
        ' into it before the failure.
        Dim captureLog As String = String.Empty

        Try

            Dim objBL_ConfigParams As New BLConfigurationParameters
            Dim ent = New BLEstablishment
            ' This configuration, looked up by client and project product type, drives the
            ' postal-code, NIF, asset-number and ERP rules further down.
            objBL_ConfigParams = objBL_ConfigParams.GetConfigurationParameters(pData.dbClientID, 0, pData.dbProjectProductTypeID, 0)
            ' Zero in these reference IDs is treated as unset and replaced by Nothing. The country
            ' in particular must be Nothing, not 0, for the "Is Nothing" tests in the
            ' mandatory-field conditions to see it as missing.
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
            Using context As New BrareVio
                ' For a known establishment with a blank latitude or longitude, both coordinates
                ' come from the stored record. ent is replaced again before the save, so the
                ' coordinates are the only effect of this lookup.
                If pData.dbObjectID > 0 Then
                    If String.IsNullOrEmpty(pData.dbLatitude) OrElse String.IsNullOrEmpty(pData.dbLongitude) Then
                        ent = ent.GetEstablishment(pData.dbObjectID).FirstOrDefault
                        If Not ent Is Nothing Then
                            pData.dbLatitude = ent.dbLatitude
                            pData.dbLongitude = ent.dbLongitude
                        End If
                    End If
                End If

                ' True when an existing establishment ID is given and any address field is blank:
                ' address, country, location, door number, or postal code when the configuration
                ' makes it mandatory. Example: dbObjectID = 15 with everything filled but an empty
                ' door number gives True.
                Dim isEstablishmentCoded As Boolean? =
                    (pData.dbObjectID > 0 _
                        AndAlso (pData.dbObjectAddresses = String.Empty OrElse pData.dbCountryId_DormeVelMastCountry Is Nothing OrElse (pData.dbObjectPostalCode = String.Empty AndAlso objBL_ConfigParams.dbPostalCodeManadatory) _
                                 OrElse pData.dbObjectLocation = String.Empty OrElse pData.dbObjectDoorNo = String.Empty)) 'Checking for mandatory postal code

                ' When the request lacks required address data, the stored establishment's name,
                ' NIF, title, address, coordinates, contact details and asset number overwrite the
                ' request values wholesale, not field by field.
                If isEstablishmentCoded Then
                    Dim ObjBLEstablishment As New BLEstablishment
                    ObjBLEstablishment = GetEstablishmentValues_IPAD(pData.dbObjectID)
                    If ObjBLEstablishment IsNot Nothing Then
                        pData.dbEntityName = ObjBLEstablishment.dbNameofEstablishment
                        pData.dbEntityNIF = ObjBLEstablishment.dbNIF
                        pData.dbEntityID_Title = ObjBLEstablishment.dbID_PI_Title
                        pData.dbObjectObservation = ObjBLEstablishment.dbObservation
                        pData.dbErp_AddressCode = ObjBLEstablishment.dbErp_AddressCode
                        pData.dbObjectAddresses = ObjBLEstablishment.dbAddresses
                        pData.dbCountryId_DormeVelMastCountry = ObjBLEstablishment.dbCountryId_DormeVelMastCountry
                        pData.dbObjectDoorNo = ObjBLEstablishment.dbDoorNo
                        pData.dbObjectFloor = ObjBLEstablishment.dbFloor
                        pData.dbObjectBlock = ObjBLEstablishment.dbBlock
                        pData.dbLatitude = ObjBLEstablishment.dbLatitude
                        pData.dbLongitude = ObjBLEstablishment.dbLongitude
                        pData.dbObjectPostalCode = ObjBLEstablishment.dbPostalCode
                        pData.dbCounty = ObjBLEstablishment.dbCounty
                        pData.dbObjectLocation = ObjBLEstablishment.dbLocation
                        pData.dbObjectTelephone = ObjBLEstablishment.dbTelephone
                        pData.dbObjectEmail = ObjBLEstablishment.dbEMail
                        pData.dbLongitude = ObjBLEstablishment.dbLongitude
                        pData.dbLatitude = ObjBLEstablishment.dbLatitude
                        pData.dbAssetnumber = ObjBLEstablishment.dbAssetNumber
                    End If

                End If

                ' Only dbUpdateClientInfoTo_Erp is read from these client parameters, to decide
                ' whether the mandatory-field check below runs.
                Dim objClient As New BLClientParameters
                objClient = objClient.GetClientParameters()

                'Validate Postalcode
                If (pData.ValidatePostalcode AndAlso objBL_ConfigParams IsNot Nothing AndAlso
                    (objBL_ConfigParams.dbPostalCodeManadatory = True)) Then

                    ' Each postal code is matched on both code and locality. A known code typed
                    ' with a different locality therefore counts as unmatched.
                    Dim PostalCodeLocationObject As String = pData.dbObjectPostalCode
                    Dim PostalCodeLocationInvoice As String = pData.dbInvoicePostalCode
                    Dim objectLocality As String = pData.dbObjectLocation
                    Dim InvoiceLocality As String = pData.dbInvoiceLoacation
                    Dim ObjIdPostalcode As Long? = (From a In context.PI_PostalCodes Where a.Code = PostalCodeLocationObject _
                    AndAlso a.Locality = objectLocality Select a.ID).FirstOrDefault

                    Dim InvoiceIdPostalcode As Long? = (From a In context.PI_PostalCodes Where a.Code = PostalCodeLocationInvoice _
                    AndAlso a.Locality = InvoiceLocality Select a.ID).FirstOrDefault
                    ' Guarantees ValidatePostalCode receives numbers. An unmatched code is passed
                    ' as 0.
                    If Not ObjIdPostalcode.HasValue Then
                        ObjIdPostalcode = 0
                    End If
                    If Not InvoiceIdPostalcode.HasValue Then
                        InvoiceIdPostalcode = 0
                    End If
                    ' A changed invoice address makes both postal codes subject to validation.
                    ' Otherwise only the object postal code is checked. A False result jumps to
                    ' RETURN_ERROR, so the method returns False without saving anything.
                    If pData.IsInvoiceAddressChanged Then
                        If ValidatePostalCode(pData.dbScheduleID, ObjIdPostalcode, InvoiceIdPostalcode, PostalCodeValidation.All) = False Then
                            GoTo RETURN_ERROR
                        End If
                    Else
                        If ValidatePostalCode(pData.dbScheduleID, ObjIdPostalcode, InvoiceIdPostalcode, PostalCodeValidation.ObjectPostalCode) = False Then
                            GoTo RETURN_ERROR
                        End If
                    End If

                    ' The 0 placeholder goes back to Nothing before it is stored on pData. An
                    ' unmatched postal code is therefore saved as no reference, not as ID 0.
                    If ObjIdPostalcode = 0 Then

                        ObjIdPostalcode = Nothing

                    End If
                    pData.dbID_PI_PostalCode = ObjIdPostalcode
                    If InvoiceIdPostalcode = 0 Then


                        InvoiceIdPostalcode = Nothing

                    End If
                    pData.dbInvoiceID_PI_PostalCode = InvoiceIdPostalcode

                End If
                ' Runs only when the client setting is Nothing or False. A missing entity ID (0 or
                ' less), entity name, address, country, location, door number, or mandatory postal
                ' code sets messageKey and ends the method with False.
                If Not objClient.dbUpdateClientInfoTo_Erp.HasValue OrElse Not objClient.dbUpdateClientInfoTo_Erp Then
                    If pData.dbEntityID <= 0 OrElse pData.dbEntityName = String.Empty OrElse pData.dbObjectAddresses = String.Empty _
                       OrElse pData.dbCountryId_DormeVelMastCountry Is Nothing OrElse (pData.dbObjectPostalCode = String.Empty AndAlso objBL_ConfigParams.dbPostalCodeManadatory) _
                       OrElse pData.dbObjectLocation = String.Empty OrElse pData.dbObjectDoorNo = String.Empty Then
                        messageKey = "Mandatory Fields Missing"
                        GoTo RETURN_ERROR
                    End If
                End If
                ' Captured from pData on entry and used after the invoice step to decide whether
                ' the establishment doubles as the invoice address.
                Dim isNewObject = False
                If pData.dbProjectObjectId = 0 Then
                    isNewObject = True
                End If
                ent = New BLEstablishment
                ' A non-empty CUI must be at least 20 characters after trimming. "ABC123" (6)
                ' throws here, while a 20-character value passes. The exception goes to the outer
                ' handlers.
                If String.IsNullOrEmpty(pData.dbCUIId) = False AndAlso pData.dbCUIId.Trim.Length < 20 Then
                    Throw ExceptionContainer.PIException(GetDBString("msg_CUIValueInvalid", "CUI Inválido"), "SaveObjectInspection")
                End If
                ' The CUI takes precedence over dbObjectID. If an establishment with that CUI
                ' exists, its ID replaces dbObjectID and the save becomes an update of that
                ' record. Otherwise ent starts fresh and dbObjectID is left as it was.
                If Not String.IsNullOrEmpty(pData.dbCUIId) Then
                    ent = ent.GetEstablishmentByCUIId(pData.dbCUIId).FirstOrDefault
                    If Not ent Is Nothing AndAlso ent.dbID > 0 Then
                        pData.dbObjectID = ent.dbID
                    Else
                        ent = New BLEstablishment
                    End If
                ElseIf pData.dbObjectID > 0 Then
                    ent = ent.GetEstablishment(pData.dbObjectID).SingleOrDefault
                    ' An establishment that no longer exists cannot be updated, so it is saved
                    ' as a new one.
                    If ent Is Nothing Then
                        ent = New BLEstablishment
                        pData.dbObjectID = 0
                    End If
                End If
                ' These receive the supplier NIF, name and codes from the ERP sync. They stay
                ' empty when no sync runs.
                Dim captureSupplierAddress As String = String.Empty
                Dim supplierName As String = String.Empty
                Dim supplierCode As String = String.Empty
                Dim supplierAddressCode As String = String.Empty
                Dim defaultNif As String = String.Empty
                Dim isNifMandatory As Boolean = False
                Dim assetNumber As String = String.Empty
                If Not objBL_ConfigParams Is Nothing Then
                    isNifMandatory = CBool(objBL_ConfigParams.dbNIFRequired)
                    If Not String.IsNullOrEmpty(objBL_ConfigParams.dbDefaultNIF) Then
                        defaultNif = objBL_ConfigParams.dbDefaultNIF
                        ' When NIF is not required, a NIF equal to the configured default is
                        ' treated as a placeholder and blanked so it is not stored.
                        If Not isNifMandatory AndAlso Not pData.dbEntityNIF Is Nothing AndAlso defaultNif = pData.dbEntityNIF Then
                            pData.dbEntityNIF = String.Empty
                        End If
                    End If
                    If objBL_ConfigParams.AssetNumberRequired Then
                        ' The asset number's uniqueness is checked only when there is no
                        ' inspection data or exactly one entry. With several entries the check is
                        ' skipped.
                        If IsNothing(pData.InspectionData) OrElse pData.InspectionData.Count = 1 Then
                            assetNumber = pData.dbAssetnumber
                            Dim objectId As Long? = pData.dbObjectID
                            ' A duplicate throws with the asset number prefixed to the message,
                            ' and the establishment is not saved.
                            If Not New BLEstablishment().CheckUniqueValidationForAssetNumber(pData.dbObjectID, pData.dbAssetnumber) Then
                                Throw ExceptionContainer.PIException(assetNumber & " " & GetDBString("msg_AssetNumberDuplication", "This asset number already exist. Please enter new number"), "SaveObjectInspection")
                            End If
                        End If


                    End If
                End If


                ' Isolates the ERP sync. A failure is logged and flags IsExceptionError, and it
                ' stops the save only when ContinueWithError is False. Otherwise the establishment
                ' is saved without ERP values.
                Try
                    ' The sync runs only when the configured invoice application type is 2 and the
                    ' update type is not Entidades. IsUpdated_Erp is set before the call, so it
                    ' stays True even if the sync fails.
                    If Not objBL_ConfigParams Is Nothing AndAlso objBL_ConfigParams.dbID_InvoiceApplicationType.HasValue AndAlso objBL_ConfigParams.dbID_InvoiceApplicationType = 2 AndAlso type <> Inspection.QuickUpdationType.Entidades Then
                        pData.IsUpdated_Erp = True
                        Dim isSupplier As String = String.Empty
                        ' A NIF blanked as the default placeholder above is sent to the ERP as the
                        ' default NIF again.
                        If String.IsNullOrEmpty(pData.dbEntityNIF) = True Then
                            isSupplier = defaultNif
                        Else
                            isSupplier = pData.dbEntityNIF
                        End If
                        ' On a True result, the entity NIF and the ERP name and codes are taken
                        ' from the four supplier variables. The ID returned by UpdateEntity
                        ' becomes the entity ID written to the establishment.
                        If SynchCustomErp(isSupplier, pData.dbEntityName, pData.dbObjectTelephone, "", "", pData.dbObjectEmail, pData.dbObjectObservation, pData.dbEntityTitle, "", pData.dbObjectAddresses, pData.dbObjectPostalCode, pData.dbObjectLocation, "", pData.dbContactName, pData.dbContactTelephone, "", pData.dbContactEmail, pData.dbContactObservation, objBL_ConfigParams, captureSupplierAddress, supplierName, supplierCode, supplierAddressCode, captureLog) Then
                            pData.dbEntityNIF = captureSupplierAddress
                            pData.dbErp_ClientName = supplierName
                            pData.dbErp_ClientCode = supplierCode
                            pData.dbErp_AddressCode = supplierAddressCode
                            pData.dbEntityID = UpdateEntity(pData.dbEntityID, pData.dbEntityNIF, pData.dbErp_ClientCode, pData.dbClientID, pData.dbProjectProductTypeID)
                        End If
                        ' The log is prefixed with "Object :" and then cleared, so the outer catch
                        ' cannot append the same text a second time.
                        If Not String.IsNullOrEmpty(captureLog) Then
                            pData.CaptureLog = pData.CaptureLog & ",  " & "Object :" & captureLog
                            captureLog = String.Empty
                        End If


                    End If
                Catch ex As Exception
                    ' Same log handling as the success path, so a failed sync still leaves its log
                    ' on pData.
                    If Not String.IsNullOrEmpty(captureLog) Then
                        pData.CaptureLog = pData.CaptureLog & ",  " & "Object :" & captureLog
                        captureLog = String.Empty
                    End If
                    pData.IsExceptionError = True
                    Logger.ErrorLog(ex)
                    If pData.ContinueWithError = False Then
                        Throw ex
                    End If

                End Try
                ' At this point the ID is the CUI-matched ID, 0 for a missing or new record, or
                ' the caller's original ID.
                ent.dbID = pData.dbObjectID
                ent.dbID_PI_Entity = pData.dbEntityID

                ' Type All from a non-iPad caller uses the object-level name, NIF and title; every
                ' other case uses the entity's.
                If (type = Inspection.QuickUpdationType.All AndAlso Not isiPad) Then
                    ent.dbNameofEstablishment = pData.dbObjectName
                    ent.dbNIF = pData.dbObjectNIF
                    ent.dbID_PI_Title = pData.dbObject_Title
                Else
                    ent.dbNameofEstablishment = pData.dbEntityName
                    ent.dbNIF = pData.dbEntityNIF
                    ent.dbID_PI_Title = pData.dbEntityID_Title
                End If
                ent.dbObservation = pData.dbObjectObservation
                ent.dbAddresses = pData.dbObjectAddresses
                ent.dbCountryId_DormeVelMastCountry = pData.dbCountryId_DormeVelMastCountry
                ent.dbID_PI_PostalCode = pData.dbID_PI_PostalCode
                ent.dbRegionId_DormeVelMastRegions = pData.dbObjectRegionId
                ent.dbDoorNo = pData.dbObjectDoorNo
                ent.dbFloor = pData.dbObjectFloor
                ent.dbBlock = pData.dbObjectBlock
                ent.dbLatitude = pData.dbLatitude
                ent.dbLongitude = pData.dbLongitude
                ent.dbNaturezaId_DormeVelMastNatureza = pData.dbObjectNaturezaId
                ent.dbID_PI_EconomicActivities = pData.dbObjectID_PI_EconomicActivities
                ent.dbPostalCode = pData.dbObjectPostalCode
                ent.dbLocation = pData.dbObjectLocation
                ent.dbTelephone = pData.dbObjectTelephone
                ent.dbEMail = pData.dbObjectEmail
                ent.dbCounty = pData.dbCounty
                ent.dbCUIId = pData.dbCUIId
                ent.dbAssetNumber = pData.dbAssetnumber
                ent.dbErp_AddressCode = pData.dbErp_AddressCode
                ent.dbErp_ClientName = pData.dbErp_ClientName
                ' Repeats the default-NIF rule on the value actually stored. This catches a NIF
                ' that came from the object-level field (type All) or from the ERP sync.
                If Not isNifMandatory AndAlso Not ent.dbNIF Is Nothing AndAlso defaultNif = ent.dbNIF Then
                    ent.dbNIF = String.Empty
                End If
                ' ID 0 inserts with the creator user and any other ID updates with it as modifier.
                ' Either call's return replaces dbObjectID, which every later step uses.
                If (pData.dbObjectID = 0) Then
                    ent.dbCreatedUserId = pData.dbCreatorUserId
                    pData.dbObjectID = ent.InsertEstablishment(ent)
                Else
                    ent.dbModifiedUserId = pData.dbCreatorUserId
                    pData.dbObjectID = ent.UpdateEstablishment(ent)
                End If
                'This update the contact list from contact page
                If Not String.IsNullOrEmpty(pData.dbContactName) Then
                    ' Finding an existing contact for this establishment puts its ID into
                    ' dbContactID before SaveContacts runs with kind "E". The Establishmento
                    ' branch below also relies on that ID.
                    Dim objectId As Long = pData.dbObjectID
                    Dim objContacts As New BLContacts()
                    objContacts = objContacts.GetContactForInspection(0, objectId, 0, 0)
                    If objContacts IsNot Nothing AndAlso objContacts.dbID > 0 Then
                        pData.dbContactID = objContacts.dbID
                    End If
                    SaveContacts(pData, CInt(objectId), "E", True)


                End If
                If pData.IsInvoiceAddressChanged Then
                    ' An invoice address that points at the establishment itself, or is Nothing,
                    ' is reset to 0 before SaveInvoiceInspection receives pData.
                    If pData.dbObjectID = pData.dbID_Establishment_InvoiceAddress OrElse pData.dbID_Establishment_InvoiceAddress Is Nothing Then
                        pData.dbID_Establishment_InvoiceAddress = 0
                    End If

                    'New invoice address insertion added to establishment table
                    SaveInvoiceInspection(pData, messageKey, fieldKey, type, False)

                ElseIf isNewObject OrElse pData.dbID_Establishment_InvoiceAddress = 0 Then
                    ' With an unchanged invoice address, a new project object, or no invoice
                    ' address set, the establishment itself serves as the invoice address.
                    pData.dbID_Establishment_InvoiceAddress = pData.dbObjectID
                End If
                ' For type Establishmento the saved values are also copied onto the project object
                ' and contact rows through this context.
                If (type = Inspection.QuickUpdationType.Establishmento) Then
                    If pData.dbProjectObjectId > 0 Then
                        Dim projectObjectId As Long = pData.dbProjectObjectId
                        ' The row is loaded through the open context, so the edits below are
                        ' written by SubmitChanges. A missing row is skipped silently.
                        Dim objProjectObject = (From PO In context.DormeVelProjectObjects Where PO.ProjectObjectId = projectObjectId Select PO).FirstOrDefault
                        If (Not objProjectObject Is Nothing) Then
                            objProjectObject.ObjectName = pData.dbEntityName
                            objProjectObject.Address = pData.dbObjectAddresses
                            objProjectObject.CodigoPostal = pData.dbObjectPostalCode
                            objProjectObject.Localidade = pData.dbObjectLocation
                            objProjectObject.Conselho = pData.dbCounty
                            objProjectObject.CountryId = pData.dbCountryId_DormeVelMastCountry
                            objProjectObject.Lattitude = pData.dbLatitude
                            objProjectObject.Longitude = pData.dbLongitude
                            objProjectObject.EmailId = pData.dbObjectEmail
                            objProjectObject.Phone = pData.dbObjectTelephone
                            objProjectObject.DoorNo = pData.dbObjectDoorNo
                            objProjectObject.Floor = pData.dbObjectFloor
                            objProjectObject.Block = pData.dbObjectBlock
                            objProjectObject.ID_PI_PostalCode = pData.dbID_PI_PostalCode
                            objProjectObject.Observations = pData.dbObjectObservation
                            objProjectObject.NIF = pData.dbEntityNIF
                            objProjectObject.ID_PI_Title = pData.dbEntityID_Title
                            objProjectObject.Erp_AddressCode = pData.dbErp_AddressCode
                            objProjectObject.Erp_ClientName = pData.dbErp_ClientName
                            objProjectObject.RegionId_DormeVelMastRegions = pData.dbObjectRegionId
                            objProjectObject.ID_PI_EconomicActivities_Brand = pData.dbObjectID_PI_EconomicActivities
                            objProjectObject.CUIId = pData.dbCUIId
                            ' The default-NIF blanking is also applied to the project object's
                            ' copy, so all stored copies agree.
                            If Not isNifMandatory AndAlso objProjectObject.NIF = defaultNif Then
                                objProjectObject.NIF = String.Empty
                            End If
                            context.SubmitChanges()
                        End If
                    End If
                    ' dbContactID may come from the caller or from the lookup above. Without a
                    ' positive ID no contact row is edited.
                    If Not pData.dbContactID Is Nothing AndAlso pData.dbContactID > 0 Then
                        'PI_Contact
                        Dim contactID As Long = pData.dbContactID
                        Dim lContact = (From CT In context.PI_Contacts Where CT.ID = contactID Select CT).FirstOrDefault
                        If (Not lContact Is Nothing) Then
                            lContact.ContactName = pData.dbContactName
                            lContact.Telephone = pData.dbContactTelephone
                            lContact.EMail = pData.dbContactEmail
                            lContact.Observations = pData.dbContactObservation
                            context.SubmitChanges()
                        End If

                    End If

                End If
                ' Type All marks save status slot 2 and goes on to the project inspection only once
                ' an establishment ID exists.
                If type = Inspection.QuickUpdationType.All AndAlso pData.dbObjectID <> 0 Then
                    ' Only type All with a saved establishment reaches this point.
                    ' SaveProjectInspection gets the same pData by reference, and whatever it
                    ' writes there is visible to the caller.
                    pData.SaveStatus(2) = 1
                    SaveProjectInspection(pData, messageKey, fieldKey, type, isMultipleObjects, isiPad)
                End If
            End Using

            ' Reached only after every step, including the project inspection for type All,
            ' finishes and the context is disposed.
            Return True

        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' This exception type is rethrown as it is. It skips the logging and the
            ' ContinueWithError check that the general handler applies.
            Throw ex

        Catch ex As Exception
            ' Appends any log text left uncleared, logs the error, and rethrows unless
            ' ContinueWithError is set. When it is set, control falls through to RETURN_ERROR.
            If Not String.IsNullOrEmpty(captureLog) Then
                pData.CaptureLog = pData.CaptureLog & ",  " & "Object :" & captureLog
            End If
            Logger.ErrorLog(ex)

            If Not pData.ContinueWithError Then
                Throw ex
            End If

        End Try

' Reached from the postal-code and mandatory-field jumps or from a swallowed exception. Of these,
' only the mandatory-field path sets messageKey.
RETURN_ERROR:

    End Function
#End Region
End Class
