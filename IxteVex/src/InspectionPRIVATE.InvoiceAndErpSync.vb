' Synchronises an inspection's billing client with an external ERP through a web-service
' connector, then stores the billing address locally as an establishment. SaveInvoiceInspection is
' the entry point: it returns early once the schedule has an invoice number, loads configuration,
' resolves the NIF against a configured default, and calls SynchCustomErp when the invoice
' application type is 2. It then copies the returned ERP identifiers into pData, saves the invoice
' entity, inserts or updates the establishment, and adds a contact if the establishment has none.
' SynchCustomErp picks the connector from the configured app code and reports back through ByRef
' outputs and a message string. Errors are logged and rethrown, except that a failed sync is
' absorbed when pData.ContinueWithError is true.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports PI.Utilities
Imports WELMERIA.Utilities


Partial Public MustInherit Class InspectionPRIVATE
    Inherits BaseBusiness

#Region "Inspection SaveData"

#Region "SaveInspectionData & SaveInvoiceDetails"

#End Region

#End Region

#Region "Invoice WS call"

#Region "Inspection Synch Erp by WS call"

    ''' <summary>
    ''' Returns True only when the connector yields a complete client record, and in that case fills
    ''' the four erp_ outputs. It returns False in four cases: the record is incomplete, client sync
    ''' over WS is off, the app code matches neither connector, or control reaches End Function. In
    ''' every False case the outputs keep the values the caller passed in. errorMessage is set on
    ''' each connector path, on success as well as failure, so the caller can log it either way.
    ''' </summary>
    Friend Function SynchCustomErp(nifCliente As String, _
                                       nameClient As String, _
                                       phoneClient As String, _
                                       faxClient As String, _
                                       mobileClient As String, _
                                       emailClient As String, _
                                       notesClient As String, _
                                       entityFiscalType As String, _
                                       addressType As String, _
                                       address As String, _
                                       zipcode As String, _
                                       city As String, _
                                       notesAddress As String, _
                                       nameContact As String, _
                                       phoneContact As String, _
                                       mobileContact As String, _
                                       emailContact As String, _
                                       notesContact As String, _
                                       loConfig As BLConfigurationParameters, _
                                       ByRef erp_ClientNIF As String, _
                                       ByRef erp_ClientName As String, _
                                       ByRef erp_ClientCode As String, _
                                       ByRef erp_AddressCode As String, _
                                       ByRef errorMessage As String) As Boolean
        Try

            Dim cliParameters As New BLClientParameters
            ' GetClientParameters returns the populated instance, and it replaces the empty one
            ' created on the line above.
            cliParameters = cliParameters.GetClientParameters()
            ' Sync runs only when the client import mode is exactly "WS" and pushing client
            ' updates to the ERP is enabled. Otherwise nothing is called and the function returns
            ' False.
            If cliParameters.dbImportData = "WS" AndAlso cliParameters.dbUpdateClientInfoTo_Erp Then

                ' The app code is compared trimmed and upper-cased, so " pelsara" selects this
                ' branch.
                If (Not String.IsNullOrEmpty(loConfig.dbInvoice_AppCode) AndAlso loConfig.dbInvoice_AppCode.ToUpper().Trim() = "PELSARA") Then
                    ' This instance is overwritten by the connector's result below, so the fields
                    ' checked afterwards come from AddOrGetClient.
                    Dim proI As New PI.Connector.SGSMABIT_Service.ProInspectorClient
                    ' The connector is built from the configuration's API URL and credentials, so
                    ' the same client data can go to different endpoints per configuration.
                    Dim inv As New PI.Connector.Customer.PELSARA.PELSARAInvoice(loConfig.dbInvoiceAPI_URL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)
                    Try
                        proI = inv.AddOrGetClient(nifCliente _
                                                            , nameClient _
                                                            , phoneClient _
                                                            , faxClient _
                                                            , mobileClient _
                                                            , emailClient _
                                                            , notesClient _
                                                            , entityFiscalType _
                                                            , addressType _
                                                            , address _
                                                            , zipcode _
                                                            , city _
                                                            , notesAddress _
                                                            , nameContact _
                                                            , phoneContact _
                                                            , mobileContact _
                                                            , emailContact _
                                                            , notesContact)
                    Catch ex As Exception
                        ' The message is written before rethrowing because errorMessage is ByRef.
                        ' SaveInvoiceInspection's catch block then appends it to CaptureLog even
                        ' though the call failed.
                        errorMessage = "MABIT-AddOrGetClient Could not Add or Get Client NIF: " + nifCliente + " Name : " + nameClient + " " + ex.Message
                        Logger.ErrorLog(ex)
                        Throw ex
                    End Try

                    ' Success needs a non-null result and all four strings non-empty. For example,
                    ' a result with NIF, name and client code but an empty address code takes the
                    ' failure path. The IsNot Nothing checks are also covered by IsNullOrEmpty.
                    If proI IsNot Nothing AndAlso (proI.NIFClient IsNot Nothing And proI.NameClient IsNot Nothing And proI.BossClientCode IsNot Nothing And proI.BossClientAddressCode IsNot Nothing) _
                    AndAlso (Not String.IsNullOrEmpty(proI.NIFClient) AndAlso Not String.IsNullOrEmpty(proI.NameClient) AndAlso Not String.IsNullOrEmpty(proI.BossClientCode) AndAlso Not String.IsNullOrEmpty(proI.BossClientAddressCode)) Then
                        erp_ClientNIF = proI.NIFClient
                        erp_ClientName = proI.NameClient
                        erp_ClientCode = proI.BossClientCode
                        erp_AddressCode = proI.BossClientAddressCode
                        errorMessage = "MABIT-AddOrGetClient Success. NIF: " + proI.NIFClient + " Name : " + proI.NameClient + " BossClientCode : " + proI.BossClientCode + " BossClientAddressCode : " + proI.BossClientAddressCode
                        Logger.TraceLog(errorMessage, "")
                        Return True
                    Else
                        ' The If guards keep a null result from throwing while the message is
                        ' being built. In that case the codes appear as empty text.
                        errorMessage = "MABIT-AddOrGetClient returns BossClientCode : " + If(proI Is Nothing, String.Empty, proI.BossClientCode) + " BossClientAddressCode : " + If(proI Is Nothing, String.Empty, proI.BossClientAddressCode) + " for NIF: " + nifCliente + " Name : " + nameClient
                        Logger.TraceLog(errorMessage, "")
                        ' Returning Nothing from a Boolean function yields False, so the caller's
                        ' If treats this as a failed sync and leaves pData's ERP fields unchanged.
                        Return Nothing
                    End If
                ElseIf (Not String.IsNullOrEmpty(loConfig.dbInvoice_AppCode) AndAlso loConfig.dbInvoice_AppCode.ToUpper().Trim() = "LANMETO") Then
                    ' This branch mirrors the one above but uses this connector's own client type,
                    ' whose client code property has a different name.
                    Dim Erp_Client As New PI.Connector.Customer.LANMETO.Client
                    Dim inv As New PI.Connector.Customer.LANMETO.LANMETOInvoice(loConfig.dbInvoiceAPI_URL, loConfig.dbUrl_UserName, loConfig.dbUrl_Password)
                    Try
                        Erp_Client = inv.AddOrGetClient(nifCliente _
                                                            , nameClient _
                                                            , phoneClient _
                                                            , faxClient _
                                                            , mobileClient _
                                                            , emailClient _
                                                            , notesClient _
                                                            , entityFiscalType _
                                                            , addressType _
                                                            , address _
                                                            , zipcode _
                                                            , city _
                                                            , notesAddress _
                                                            , nameContact _
                                                            , phoneContact _
                                                            , mobileContact _
                                                            , emailContact _
                                                            , notesContact)
                    Catch ex As Exception
                        errorMessage = "LANMETO Erp Client information could not add(InserirAtualizarFichaCliente) or get(ConsultaFichaCliente) for Client NIF: " + nifCliente + " Name : " + nameClient + " LANMETO return error : " + ex.Message
                        Logger.ErrorLog(ex)
                        Throw ex
                    End Try

                    ' Only NIF, name and client code are required here. Unlike the branch above,
                    ' the address code is not part of the success test.
                    If Erp_Client IsNot Nothing AndAlso (Erp_Client.NIFClient IsNot Nothing And Erp_Client.NameClient IsNot Nothing And Erp_Client.ClientCode IsNot Nothing) _
                    AndAlso (Not String.IsNullOrEmpty(Erp_Client.NIFClient) AndAlso Not String.IsNullOrEmpty(Erp_Client.NameClient) AndAlso Not String.IsNullOrEmpty(Erp_Client.ClientCode)) Then
                        erp_ClientNIF = Erp_Client.NIFClient
                        erp_ClientName = Erp_Client.NameClient
                        erp_ClientCode = Erp_Client.ClientCode
                        ' ClientAddressCode is copied without a check, so erp_AddressCode may come
                        ' back empty or Nothing even when the function returns True.
                        erp_AddressCode = Erp_Client.ClientAddressCode
                        errorMessage = "LANMETO Erp Client added or get success. NIF: " + Erp_Client.NIFClient + " Name : " + Erp_Client.NameClient + " ClientCode : " + Erp_Client.ClientCode
                        Logger.TraceLog(errorMessage, "")
                        Return True
                    Else
                        errorMessage = "LANMETO Erp InserirAtualizarFichaCliente and ConsultaFichaCliente returns ClientCode : " + If(Erp_Client Is Nothing, String.Empty, Erp_Client.ClientCode) + " for NIF: " + nifCliente + " Name : " + nameClient
                        Logger.TraceLog(errorMessage, "")
                        Return Nothing
                    End If
                End If
            End If

        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Web faults pass through unlogged. Every other exception is logged here and rethrown.
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>
    ''' pData is changed in place: NIF, ERP codes, the invoice address ID, SaveStatus and
    ''' CaptureLog. The method returns True on every path that does not throw, including the early
    ''' exit for an already-invoiced schedule.
    ''' </summary>
    Friend Function SaveInvoiceInspection(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByVal type As Integer, Optional ByVal isCreditInvoice As Boolean = False) As Boolean
        Try
            Dim est As New BLEstablishment
            Dim Erp_ClientNIF As String = String.Empty
            Dim Erp_ClientName As String = String.Empty
            Dim Erp_ClientCode As String = String.Empty
            Dim Erp_AddressCode As String = String.Empty
            Dim errMsg As String = String.Empty


            Dim loCli As New BLClientParameters
            Dim defaultClientNIF As String = String.Empty

            Dim isNIFRequired As Boolean = False
            Dim BLDoc As New BLDocumentHeader

            ' Once the schedule has an invoice number, nothing is re-synced or re-saved. A
            ' schedule ID of 0 or less skips this lookup entirely.
            If pData.dbScheduleID > 0 AndAlso Not String.IsNullOrEmpty(BLDoc.GetInvoiceNumber(pData.dbScheduleID)) Then
                Logger.TraceLog("Invoice generated so do not update invoice details", "SaveInvoiceInspection")
                Return True
            End If

            loCli = loCli.GetClientParameters()
            Dim loConfig As New BLConfigurationParameters
            ' Configuration is looked up by client and project product type, with zeros for the
            ' other two keys. A Nothing result skips both the NIF defaulting and the ERP sync.
            loConfig = loConfig.GetConfigurationParameters(pData.dbClientID, 0, pData.dbProjectProductTypeID, 0)
            If loConfig IsNot Nothing Then
                isNIFRequired = loConfig.dbNIFRequired
                If Not String.IsNullOrEmpty(loConfig.dbDefaultNIF) Then
                    defaultClientNIF = loConfig.dbDefaultNIF
                    ' When a NIF is not required, an entity NIF equal to the configured default is
                    ' treated as no NIF. For example, with default "D", an entity NIF of "D"
                    ' becomes empty.
                    If (Not isNIFRequired) AndAlso pData.dbInvoiceEntityNIF IsNot Nothing AndAlso defaultClientNIF = pData.dbInvoiceEntityNIF Then
                        pData.dbInvoiceEntityNIF = String.Empty
                    End If
                End If
            End If

            If pData.dbID_Establishment_InvoiceAddress > 0 Then
                ' When there is no stored invoice address ID, est stays a new empty establishment
                ' and is inserted further down.
                est = est.GetEstablishment(pData.dbID_Establishment_InvoiceAddress).SingleOrDefault
            End If
            Try
                ' Only application type 2 triggers the ERP sync. Any other value, or a null type,
                ' goes straight to the local save.
                If loConfig IsNot Nothing AndAlso loConfig.dbID_InvoiceApplicationType IsNot Nothing AndAlso loConfig.dbID_InvoiceApplicationType = 2 Then 'Erp Application On then synch with Erp.
                    ' The flag is set before the call, so it stays True even when the sync fails
                    ' or returns False.
                    pData.IsUpdated_Erp = True
                    Dim nif As String = pData.dbInvoiceEntityNIF
                    ' An empty NIF, including one just cleared above, is replaced by the default
                    ' for the ERP call only. With default "D", the ERP receives "D" while pData
                    ' keeps an empty NIF.
                    If String.IsNullOrEmpty(nif) Then
                        nif = defaultClientNIF
                    End If
                    ' Fax, client mobile, address type, address notes and contact mobile are sent
                    ' empty. The entity title is passed as the fiscal entity type argument.
                    If SynchCustomErp(nif, _
                                               pData.dbInvoiceEntityName, _
                                               pData.dbInvoiceTelephone, _
                                               "", _
                                               "", _
                                               pData.dbInvoiceEmail, _
                                               pData.dbInvoiceObservation, _
                                               pData.dbInvoiceEntityTitle, _
                                               "", _
                                               pData.dbInvoiceAddresses, _
                                               pData.dbInvoicePostalCode, _
                                               pData.dbInvoiceLoacation, _
                                               "", _
                                               pData.dbContactName, _
                                               pData.dbContactTelephone, _
                                               "", _
                                               pData.dbContactEmail, _
                                               pData.dbContactObservation, _
                                               loConfig, _
                                               Erp_ClientNIF, _
                                               Erp_ClientName, _
                                               Erp_ClientCode, _
                                               Erp_AddressCode, _
                                               errMsg) = True Then
                        ' On success, the NIF the ERP returns replaces the local invoice NIF, and
                        ' the ERP name and codes are kept for the establishment below.
                        pData.dbInvoiceEntityNIF = Erp_ClientNIF
                        pData.dbErp_ClientName = Erp_ClientName
                        pData.dbErp_ClientCode = Erp_ClientCode
                        pData.dbErp_AddressCode = Erp_AddressCode
                    End If
                    ' errMsg holds either the success or the failure text, so the log grows in
                    ' both cases. When SynchCustomErp makes no connector call, errMsg stays empty
                    ' and nothing is appended.
                    If (Not String.IsNullOrEmpty(errMsg)) Then
                        pData.CaptureLog = pData.CaptureLog + ",  Invoice :" + errMsg
                    End If
                End If
            Catch ex As Exception
                ' Exceptions from the connector arrive here with errMsg already set by
                ' SynchCustomErp, so the reason is still captured.
                If (Not String.IsNullOrEmpty(errMsg)) Then
                    pData.CaptureLog = pData.CaptureLog + ",  Invoice :" + errMsg
                End If
                pData.IsExceptionError = True
                Logger.ErrorLog(ex)
                ' With ContinueWithError set, the local save continues without ERP identifiers and
                ' the failure is recorded only through IsExceptionError, CaptureLog and the error
                ' log.
                If pData.ContinueWithError = False Then
                    Throw ex
                End If
            End Try

            ' This runs after the ERP step, so any NIF and ERP values copied into pData above are
            ' already in place.
            SaveInvoiceEntity(pData, messageKey, fieldKey, type)


            ' For inspections the establishment takes the invoice object's name, NIF and title.
            ' For every other type it takes the invoice entity's.
            If type = PITypes.Inspection Then
                est.dbNameofEstablishment = pData.dbInvoiceObjectName
                est.dbNIF = pData.dbInvoiceObjectNIF
                est.dbID_PI_Title = pData.dbInvoiceObjectID_Title
            Else
                est.dbNameofEstablishment = pData.dbInvoiceEntityName
                est.dbNIF = pData.dbInvoiceEntityNIF
                est.dbID_PI_Title = pData.dbInvoiceEntityID_Title
            End If
            est.dbID = pData.dbID_Establishment_InvoiceAddress
            est.dbID_PI_Entity = pData.dbInvoiceEntityID
            est.dbAddresses = pData.dbInvoiceAddresses
            est.dbPostalCode = pData.dbInvoicePostalCode
            est.dbID_PI_PostalCode = pData.dbInvoiceID_PI_PostalCode
            est.dbLocation = pData.dbInvoiceLoacation
            est.dbCounty = pData.dbInvoiceCountry
            est.dbCountryId_DormeVelMastCountry = pData.dbInvoiceCountryId_DormeVelMastCountry
            est.dbEMail = pData.dbInvoiceEmail
            est.dbTelephone = pData.dbInvoiceTelephone
            est.dbDoorNo = pData.dbInvoiceDoorNo
            est.dbFloor = pData.dbInvoiceFloor
            est.dbBlock = pData.dbInvoiceBlock
            est.dbFloor = pData.dbInvoiceFloor
            est.dbObservation = pData.dbInvoiceObservation
            ' The ERP address code and name come from pData. They are empty unless a successful
            ' sync or earlier data set them.
            est.dbErp_AddressCode = pData.dbErp_AddressCode
            est.dbErp_ClientName = pData.dbErp_ClientName
            ' The default NIF is blanked again at this point because est.dbNIF may come from the
            ' object NIF or from an ERP-returned NIF, and neither passed through the earlier
            ' check.
            If (Not isNIFRequired) AndAlso est.dbNIF IsNot Nothing AndAlso est.dbNIF = defaultClientNIF Then
                est.dbNIF = String.Empty
            End If
            ' ID 0 means no billing address has been stored yet, so one is inserted. Otherwise
            ' the existing one is updated. The returned ID replaces the stored one, and the
            ' save status (slot 5, the invoice address) is set only when that ID is positive.
            If pData.dbID_Establishment_InvoiceAddress = 0 Then
                est.dbCreatedUserId = pData.dbCreatorUserId
                pData.dbID_Establishment_InvoiceAddress = est.InsertEstablishment(est)
                If pData.dbID_Establishment_InvoiceAddress > 0 Then
                    pData.SaveStatus(5) = 1
                End If
            Else
                est.dbModifiedUserId = pData.dbModifierUserId
                pData.dbID_Establishment_InvoiceAddress = est.UpdateEstablishment(est)
                If pData.dbID_Establishment_InvoiceAddress > 0 Then
                    pData.SaveStatus(5) = 1
                End If
            End If

            ' A contact is considered only when a contact name was supplied. It is linked to the
            ' establishment ID returned by the save above.
            If Not String.IsNullOrEmpty(pData.dbContactName) Then
                Dim EstablishmentID As Long = pData.dbID_Establishment_InvoiceAddress
                Dim contacts As New BLContacts
                contacts = contacts.GetContactForInspection(0, EstablishmentID, 0, 0)
                ' The contact is saved only when the lookup finds none, meaning ID 0 and no name,
                ' so an existing contact is neither duplicated nor overwritten.
                If contacts.dbID = 0 AndAlso contacts.dbContactName = Nothing Then
                    SaveContacts(pData, EstablishmentID, "E", True)
                End If
            End If

            Return True
        Catch wex As WebFaultException(Of ExceptionContainer)
            ' Web faults are rethrown unlogged. Other exceptions, including a rethrown sync
            ' failure, are logged here before rethrowing.
            Throw wex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try

    End Function

#End Region

End Class
