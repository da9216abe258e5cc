' Finds, creates or updates the invoice (billing) customer for the inspection data in pdata, using
' one BrareVio data context for every lookup. With no entity ID, it searches customer entities
' (type "C") by tax number (NIF), and drops that match when the NIF equals the client's configured
' default NIF. It then settles the entity type from the product type, or falls back to the first
' "C" type. It copies name, NIF and address fields onto the entity and inserts or updates it.
' Results go back into pdata by reference: the entity ID, possibly a cleared NIF, the entity type
' and a nulled postal code ID. A linked contact may then be saved through SaveContacts.
Imports BralaVex
Imports System.ServiceModel
Imports System.Web
Imports System.Web.HttpContext
Imports WELMERIA.Utilities
Imports PI.Utilities
Imports IxteVex.GlobalVariables
Imports System.Data.SqlClient
Imports System.Transactions
Imports IxteVex.Utilities
Imports WELMERIA.Notifications
Imports PI.TranslationLayer
Imports System.Linq.Dynamic.Core
Imports PI.Logging

Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "Invoice Entity"

    ''' <summary>
    ''' Resolves the billing customer by tax number when no ID is given, then inserts a new customer
    ''' or, only for type All, updates the existing one, and adds a linked contact if needed.
    ''' </summary>
    Friend Sub SaveInvoiceEntity(ByRef pdata As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, type As Integer)
        Try
            Dim objPIEntity As New BLProjectEntity
            Dim objBLProjectEntities As New BLProjectObjects
            Dim lstBLProjectEntities As New List(Of BLProjectObjects)
            Dim BLConfigurationParameters As BLConfigurationParameters
            Dim matchedEntityId As Nullable(Of Long)
            Dim Is_NifRequired As Boolean = False

            Using objData As New BrareVio

                ' Gravar / Actualizar Entidade Fature
                If (pdata.dbInvoiceEntityID Is Nothing) Then
                    ' A missing ID is turned into 0, so the checks below only have to test for 0
                    ' and for greater than 0.
                    pdata.dbInvoiceEntityID = 0
                End If

                If (pdata.dbInvoiceEntityID = 0) Then
                    If (pdata.dbInvoiceEntityNIF <> String.Empty) Then

                        ' The NIF is copied into a local so the query compares against a plain
                        ' string rather than a property of pdata.
                        Dim sInvoiceNIF As String = pdata.dbInvoiceEntityNIF

                        Dim vEmp = From EN In objData.PI_Entities
                        Join ET In objData.PI_EntityTypes
                        On EN.ID_PI_EntityType Equals ET.ID
                         Where EN.NIF = sInvoiceNIF AndAlso ET.EntityType = "C"


                        ' If no customer has this NIF, or the matched ID is 0, the ID ends up as 0
                        ' at the branch below, which later leads to an insert.
                        matchedEntityId = vEmp.Select(Function(p) p.EN.ID).FirstOrDefault


                        ' The client and product type IDs pick the parameters; the two zero
                        ' arguments are passed as they stand.
                        BLConfigurationParameters = New BLConfigurationParameters().GetConfigurationParameters(CInt(pdata.dbClientID), 0, CInt(pdata.dbProjectProductTypeID), 0)

                        If Not (BLConfigurationParameters Is Nothing) Then
                            Is_NifRequired = BLConfigurationParameters.dbNIFRequired

                            ' A default NIF is shared by many invoices, so matching on it must not
                            ' reuse an existing customer; setting the match to 0 forces a new
                            ' entity.
                            If BLConfigurationParameters.dbDefaultNIF = sInvoiceNIF Then
                                matchedEntityId = 0
                                ' When the configuration does not require a NIF, the default NIF
                                ' is cleared so the new entity is saved with an empty NIF.
                                If (Not Is_NifRequired) Then
                                    pdata.dbInvoiceEntityNIF = String.Empty
                                End If
                            End If

                        End If


                        If (Not matchedEntityId.HasValue) Then
                            pdata.dbInvoiceEntityID = 0
                        Else
                            pdata.dbInvoiceEntityID = matchedEntityId
                        End If

                    End If
                End If

                Dim objGetInvoiceEntity As New BLEntity

                ' An existing customer is left untouched unless type is All, and in that case no
                ' contact is created either.
                If pdata.dbInvoiceEntityID > 0 AndAlso type <> Inspection.QuickUpdationType.All Then
                    ' On this exit pdata.dbInvoiceEntityID still holds the matched ID, so the
                    ' caller sees which customer was found, but SaveStatus is left untouched.
                    Exit Sub
                End If

                If pdata.dbInvoiceEntityID > 0 Then
                    ' The stored record is loaded first, so any field not assigned below keeps its
                    ' saved value on update; for a new entity a blank BLEntity is used.
                    objGetInvoiceEntity = objGetInvoiceEntity.GetPIEntity(pdata.dbInvoiceEntityID).SingleOrDefault()
                End If

                If pdata.dbInvoiceID_PI_EntityType = Nothing AndAlso pdata.dbInvoiceID_PI_EntityType = Nothing Then
                    If pdata.dbProjectProductTypeID IsNot Nothing AndAlso pdata.dbProjectProductTypeID > 0 Then

                        Dim iptid As Long = pdata.dbProjectProductTypeID.Value

                        ' Looks for the customer entity type linked to this product type through
                        ' PI_ProductEntities, and takes the first one found.
                        Dim vEtype = From ET In objData.PI_EntityTypes
                       Join PE In objData.PI_ProductEntities
                       On ET.ID Equals PE.ID_PI_EntityType
                        Where ET.EntityType = "C" AndAlso PE.PIServiceTypeId_PI_tblMasterServiceType = iptid
                          Select ET.ID


                        pdata.dbInvoiceID_PI_EntityType = vEtype.FirstOrDefault()

                    End If
                End If

                If pdata.dbInvoiceID_PI_EntityType = Nothing AndAlso pdata.dbInvoiceID_PI_EntityType = Nothing Then
                    ' Fallback when no type was given and none is linked to the product type: take
                    ' the first entity type marked "C".
                    pdata.dbInvoiceID_PI_EntityType = (From a In objData.PI_EntityTypes Where a.EntityType = "C" Select a.ID).FirstOrDefault()

                End If

                objGetInvoiceEntity.dbID = pdata.dbInvoiceEntityID
                ' The code is set to the ID; for a new entity both are 0 here.
                objGetInvoiceEntity.dbCode = pdata.dbInvoiceEntityID
                objGetInvoiceEntity.dbName = pdata.dbInvoiceEntityName
                objGetInvoiceEntity.dbNIF = pdata.dbInvoiceEntityNIF
                objGetInvoiceEntity.dbID_PI_EntityType = pdata.dbInvoiceID_PI_EntityType
                objGetInvoiceEntity.dbID_PI_Title = pdata.dbInvoiceEntityID_Title
                objGetInvoiceEntity.dbErp_ClientCode = pdata.dbErp_ClientCode

                ' Type All takes the customer's own address and contact fields; other types take
                ' the invoice address fields.
                If (type = Inspection.QuickUpdationType.All) Then
                    ' A postal code ID of 0 is replaced by Nothing, so the entity is given no
                    ' postal code reference instead of ID 0.
                    If (pdata.dbInvoiceEntityID_PI_PostalCode = 0) Then
                        pdata.dbInvoiceEntityID_PI_PostalCode = Nothing
                    End If
                    objGetInvoiceEntity.dbTelephone = pdata.dbInvoiceEntityTelephone
                    objGetInvoiceEntity.dbEmail = pdata.dbInvoiceEntityEmail
                    objGetInvoiceEntity.dbAddress = pdata.dbInvoiceEntityAddresses
                    objGetInvoiceEntity.dbDoorNo = pdata.dbInvoiceEntityDoorNo
                    objGetInvoiceEntity.dbFloor = pdata.dbInvoiceEntityFloor
                    objGetInvoiceEntity.dbBlock = pdata.dbInvoiceEntityBlock
                    objGetInvoiceEntity.dbID_PI_PostalCode = pdata.dbInvoiceEntityID_PI_PostalCode
                    objGetInvoiceEntity.dbPostalCode = pdata.dbInvoiceEntityPostalCode
                    objGetInvoiceEntity.dbLocation = pdata.dbInvoiceEntityLocation
                    objGetInvoiceEntity.dbObservations = pdata.dbInvoiceEntityObservation
                    objGetInvoiceEntity.dbCountryId_DormeVelMastCountry = pdata.dbInvoiceEntityCountryId_DormeVelMastCountry
                    objGetInvoiceEntity.dbCountry = pdata.dbInvoiceEntityCountry
                Else
                    If (pdata.dbInvoiceID_PI_PostalCode = 0) Then
                        pdata.dbInvoiceID_PI_PostalCode = Nothing
                    End If
                    objGetInvoiceEntity.dbTelephone = pdata.dbInvoiceTelephone
                    objGetInvoiceEntity.dbEmail = pdata.dbInvoiceEmail
                    objGetInvoiceEntity.dbAddress = pdata.dbInvoiceAddresses
                    objGetInvoiceEntity.dbDoorNo = pdata.dbInvoiceDoorNo
                    objGetInvoiceEntity.dbFloor = pdata.dbInvoiceFloor
                    objGetInvoiceEntity.dbBlock = pdata.dbInvoiceBlock
                    objGetInvoiceEntity.dbID_PI_PostalCode = pdata.dbInvoiceID_PI_PostalCode
                    objGetInvoiceEntity.dbPostalCode = pdata.dbInvoicePostalCode
                    objGetInvoiceEntity.dbLocation = pdata.dbInvoiceLoacation
                    objGetInvoiceEntity.dbObservations = pdata.dbInvoiceObservation
                    objGetInvoiceEntity.dbCountryId_DormeVelMastCountry = pdata.dbInvoiceCountryId_DormeVelMastCountry
                    objGetInvoiceEntity.dbCountry = pdata.dbInvoiceCountry
                End If
                ' The credit flag is overwritten only when the invoice address changed and an
                ' entity update was requested; otherwise the loaded or default value stays.
                If (pdata.IsInvoiceAddressChanged AndAlso pdata.dbIsUpdateInvoiceEntity) Then
                    objGetInvoiceEntity.dbAllowCredit = pdata.dbIsCreditInvoiceEntity
                End If
                If pdata.dbInvoiceEntityID = 0 Then
                    objGetInvoiceEntity.dbCreatorUserId = pdata.dbCreatorUserId
                    ' The new ID returned by InsertPIEntity replaces the 0 in pdata; messageKey
                    ' and fieldKey are handed on by reference.
                    pdata.dbInvoiceEntityID = objGetInvoiceEntity.InsertPIEntity(objGetInvoiceEntity, messageKey, fieldKey, pdata.dbClientID, pdata.dbProjectProductTypeID)
                Else
                    objGetInvoiceEntity.dbModifiedUserId = pdata.dbModifierUserId
                    ' UpdatePIEntity also returns the ID, and it is written back to pdata the same
                    ' way as after an insert.
                    pdata.dbInvoiceEntityID = objGetInvoiceEntity.UpdatePIEntity(objGetInvoiceEntity, messageKey, fieldKey, pdata.dbClientID, pdata.dbProjectProductTypeID)
                End If
                If (pdata.dbInvoiceEntityID > 0) Then
                    ' Slot 1 of SaveStatus marks the invoice entity as saved; a result of 0 or
                    ' below leaves it unchanged.
                    pdata.SaveStatus(1) = 1
                End If

                Dim objContact As New BLContacts

                ' Fetches the contact tied to the entity just saved; the zero arguments select by
                ' entity ID alone.
                objContact = objContact.GetContactForInspection(0, 0, pdata.dbInvoiceEntityID, 0)

                ' A contact with no stored ID but with a name is saved for the entity with type
                ' "EN"; an empty name or an existing ID skips it.
                If (objContact.dbID = 0 AndAlso Not String.IsNullOrEmpty(objContact.dbContactName)) Then

                    SaveContacts(pdata, pdata.dbInvoiceEntityID, "EN", True)
                End If

            End Using

        Catch ex As ServiceModel.Web.WebFaultException(Of ExceptionContainer)
            ' Web faults are rethrown without logging, so they reach the service caller unchanged.
            Throw ex
        Catch ex As Exception
            ' Every other error is logged before being rethrown.
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Sub


#End Region

End Class
