' Checks one imported inspection row for required values before it is imported, collecting every
' problem into a single comma-joined message and returning whether the row passed. The import type
' string decides which groups of checks apply. File and contact fields are checked for the empty
' (default) type and for ENT_OBJ_SCH. Object and entity fields are checked for every type except
' SCH, and invoice, inspection and installation fields only for ENT_OBJ_SCH. Configuration
' parameters switch on further rules for invoicing service settings, NIF checking through
' BLNIFService, and mandatory postal codes, with each message looked up by GetDBString using the
' default text shown.
Imports IxteVex.SMSCH
Imports WELMERIA.Notifications.Mail
Imports WELMERIA.Utilities
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "Private Variables"
#End Region

#Region "Helper"
    ''' <summary>
    ''' To Validate the Inspection Data
    ''' </summary>
    ''' <param name="row">DataRow</param>
    ''' <param name="errorRequiredFields">String</param>
    ''' <returns>Boolean</returns>

    Protected Function ValidInspectionData(ByVal row As DataRow, ByRef errorRequiredFields As String, ByVal loClientParam As BLClientParameters, ByVal loConfig As BLConfigurationParameters, ByVal pImportType As String) As Boolean
        ' Starts True and is only ever set to False, so checking continues after the first failure
        ' and the caller receives every problem for the row in one message.
        Dim blnValid As Boolean
        ' Any exception, such as a DataRow indexer failing on a column the table lacks, is logged
        ' and turns into a False result, leaving errorRequiredFields with whatever was appended
        ' before the failure.
        Try

            ' Convert.ToString turns a DBNull cell into an empty string, so the empty checks below
            ' treat null and blank cells alike.
            blnValid = True
            If Convert.ToString(row("FileName")).Trim = String.Empty Then
                blnValid = False
                ' This first message replaces errorRequiredFields, while every later one is
                ' appended after ", ". When the file name is present, the message therefore starts
                ' with ", ".
                errorRequiredFields = GetDBString("msg_ImpFileNameEmpty", "File Name Empty")
            End If
            ' Trading company, file date and contact person are required only for the empty
            ' default type and for ENT_OBJ_SCH. For example, an SCH row with no trading company
            ' still passes here.
            If pImportType = String.Empty OrElse pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString() Then
                If Convert.ToString(row("TradingCompany")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpTradingCompanyEmpty", "Trading Company Empty")
                End If
            End If
            If Convert.ToString(row("FileDate")).Trim = String.Empty Then
                If (pImportType = String.Empty Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString()) Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpFileDateEmpty", "File Date Empty")
                End If
            End If
            ' The invoicing service checks run only when client parameters are supplied and
            ' invoicing is enabled with application type 2.
            If Not loClientParam Is Nothing Then
                If loConfig.dbEnableInvoice.GetValueOrDefault Then
                    If loConfig.dbID_InvoiceApplicationType.GetValueOrDefault = 2 Then
                        ' An application of type 2 needs an API URL, and an empty or Nothing URL
                        ' fails the row.
                        If String.IsNullOrEmpty(loConfig.dbInvoiceAPI_URL) Then
                            blnValid = False
                            errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpServiceURLNotAvailable", "Service Url not available")
                        End If
                        If loConfig.dbID_InvoiceApplicationType.GetValueOrDefault = 2 Then
                            ' Credentials are demanded only when the upper-cased, trimmed app code
                            ' matches the SGS member name of CustomInvoice.
                            If loConfig.dbInvoice_AppCode.ToUpper.Trim = BLCompleteInspection.CustomInvoice.SGS.ToString() Then
                                ' The row fails only when both user name and password are empty;
                                ' having just one of them set is enough to pass.
                                If loConfig.dbEnableInvoice.GetValueOrDefault AndAlso String.IsNullOrEmpty(loConfig.dbUrl_UserName) AndAlso String.IsNullOrEmpty(loConfig.dbUrl_Password) Then
                                    blnValid = False
                                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpServiceAuthenticationCredentialNotAvailable", "Service authentication User Name and Password not avaiable ")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If pImportType = String.Empty OrElse pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString() Then
                If Convert.ToString(row("ContactPerson")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpContactPersonEmpty", "Contact Person Empty")
                End If
            End If
            ' The validation service and the trimmed default NIF are created once per call and
            ' shared by the requester NIF check and the invoice NIF check.
            Dim oNIFService As New BLNIFService
            Dim blnNIFValidation As Boolean = False
            Dim strDefaultReqNIF As String = String.Empty
            If Not loConfig.dbDefaultNIF Is Nothing Then strDefaultReqNIF = loConfig.dbDefaultNIF.Trim()
            Dim strNIFNo = Convert.ToString(row("NIF")).Trim()
            ' An empty NIF is never checked, and neither is any NIF when NIF validation is off or
            ' the type is SCH.
            If Not String.IsNullOrEmpty(strNIFNo) AndAlso loConfig.dbNIFValidation AndAlso pImportType <> BLInspectionImport.ImportTypes.SCH.ToString() Then
                ' blnNIFValidation = True means the NIF is rejected. A NIF that ValidNIF refuses
                ' is rejected, and a NIF it accepts is still rejected if it equals this literal,
                ' unless the configured default NIF is that same literal.
                If oNIFService.ValidNIF(strNIFNo) Then
                    If strNIFNo = "999999990" AndAlso strNIFNo <> strDefaultReqNIF Then ' Default NIF
                        blnNIFValidation = True
                    End If
                Else
                    blnNIFValidation = True
                End If
                If blnNIFValidation Then
                    blnValid = False
                    ' Without a configured default the message suggests leaving the field blank.
                    ' With one, the default NIF is appended after the message text, so a user sees
                    ' which value to enter.
                    If String.IsNullOrEmpty(strDefaultReqNIF) Then
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_RequerentNIFValidation", "Requerente NIF incorrecto. Introduza um NIF correcto ou deixe o campo em branco")
                    Else
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_DefaultRequerentNIFValidation", "Requerente NIF incorrecto. Introduza um NIF correcto ou ") & strDefaultReqNIF
                    End If
                End If

            End If

            ' The object block is skipped entirely for SCH, so an SCH row is checked only for its
            ' file name and the invoicing configuration.
            If pImportType <> BLInspectionImport.ImportTypes.SCH.ToString() Then
                If Convert.ToString(row("Title")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectTilteEmpty", "Object Title Empty")
                End If
                If Convert.ToString(row("Name")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectNameEmpty", "Object Name Empty")
                End If

                If Convert.ToString(row("Address")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectAddressEmpty", "Object Address Empty")
                End If
                If Convert.ToString(row("DoorNo")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectDoorNoEmpty", "Object Door No Empty")
                End If
                If Convert.ToString(row("Location")).Trim = String.Empty Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectLocationEmpty", "Object Location Empty")
                End If
                ' Postal code is enforced only when the configuration flag is set, so a blank code
                ' passes when the flag is off.
                If (Convert.ToString(row("PostalCode")).Trim = String.Empty AndAlso loConfig.dbPostalCodeManadatory) Then
                    blnValid = False
                    errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpObjectPostalCodeEmpty", "Object Postal Code Empty")
                End If
                ' Entity fields apply to any non-empty type reaching this point (ENT, ENT_OBJ and
                ' ENT_OBJ_SCH), but not to the default empty type, which needs only object fields.
                If pImportType <> String.Empty Then
                    If Convert.ToString(row("EntityName")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEntityNameEmpty", "Entity Name Empty")
                    End If
                    If Convert.ToString(row("EntityAddress")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEntityAddressEmpty", "Entity Address Empty")
                    End If
                    If Convert.ToString(row("EntityDoorNbr")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEntityDoorNumberEmpty", "Entity Door Number Empty")
                    End If
                    If Convert.ToString(row("EntityPostalCode")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEntityPostalCodeEmpty", "Entity Postal Code Empty")
                    End If
                    If Convert.ToString(row("EntityLocality")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEntityLocalityEmpty", "Entity Locality Empty")
                    End If
                End If
            End If


            ' Invoice, inspection and installation checks run only for ENT_OBJ_SCH. The conditions
            ' nested inside compare the type against other values, so under this block each of
            ' them holds.
            If pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString() Then
                ' strNIFNo is reused for the invoice NIF, and blnNIFValidation is reset below so
                ' the requester NIF result cannot leak into this check.
                strNIFNo = Convert.ToString(row("InvoiceNIF")).Trim()
                If Not String.IsNullOrEmpty(strNIFNo) AndAlso loConfig.dbNIFValidation AndAlso pImportType <> BLInspectionImport.ImportTypes.SCH.ToString() Then
                    blnNIFValidation = False
                    ' The rules match the requester NIF check above, but here the invoice-specific
                    ' messages are used.
                    If oNIFService.ValidNIF(strNIFNo) Then
                        If strNIFNo = "999999990" AndAlso strNIFNo <> strDefaultReqNIF Then ' Default NIF
                            blnNIFValidation = True
                        End If
                    Else
                        blnNIFValidation = True
                    End If
                    If blnNIFValidation Then
                        blnValid = False
                        If String.IsNullOrEmpty(strDefaultReqNIF) Then
                            errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_InvoiceNIFValidation", "Facturação NIF incorrecto. Introduza um NIF correcto ou deixe o campo em branco")
                        Else
                            errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_DefaultInvoiceNIFValidation", "Facturação NIF incorrecto. Introduza um NIF correcto ou ") & strDefaultReqNIF
                        End If
                    End If
                End If
                If pImportType <> BLInspectionImport.ImportTypes.SCH.ToString() Then
                    If Convert.ToString(row("InvoiceTitle")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoiceTitleEmpty", "Invoice Title Empty")
                    End If
                    If Convert.ToString(row("InvoiceName")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoiceNameEmpty", "Invoice Name Empty")
                    End If

                    If Convert.ToString(row("InvoiceAddress")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoiceAddressEmpty", "Invoice Address Empty")
                    End If
                    If Convert.ToString(row("InvoiceDoorNo")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoiceDoorNoEmpty", "Invoice Door No Empty")
                    End If
                    If Convert.ToString(row("InvoiceLocation")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoiceLocationEmpty", "Invoice Location Empty")
                    End If
                    ' As with the object postal code, a blank invoice postal code is accepted
                    ' unless the mandatory flag is set.
                    If (Convert.ToString(row("InvoicePostalCode")).Trim = String.Empty AndAlso loConfig.dbPostalCodeManadatory) Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInvoicePostalCodeEmpty", "Invoice Postal Code Empty")
                    End If
                End If
                ' Scheduling fields such as request type, inspection type, gas type, date, start
                ' and end times and price are required for any type other than ENT and ENT_OBJ.
                If (pImportType <> BLInspectionImport.ImportTypes.ENT.ToString() AndAlso pImportType <> BLInspectionImport.ImportTypes.ENT_OBJ.ToString()) Then
                    If Convert.ToString(row("InspectionRequestType")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInspectionRequestTypeEmpty", "Inspection Request Type Empty")
                    End If
                    If Convert.ToString(row("InspectionType")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInspectionTypeEmpty", "Inspection Type Empty")
                    End If
                    ' DistributorRequired must be present only for the default and ENT_OBJ_SCH
                    ' types. Its value also controls the Distributor check further down.
                    If (pImportType = String.Empty Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString()) Then
                        If Convert.ToString(row("DistributorRequired")).Trim = String.Empty Then
                            blnValid = False
                            errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpDistributorRequiredEmpty", "Distributor Required Empty")
                        End If
                    End If
                    If Convert.ToString(row("GasType")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpGasTypeEmpty", "Gas Type Empty")
                    End If
                    If Convert.ToString(row("ScheduleDate")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpScheduleDateEmpty", "Schedule Date Empty")
                    End If
                    If Convert.ToString(row("StartTime")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpStartTimeEmpty", "StartTime Empty")
                    End If
                    If Convert.ToString(row("EndTime")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpEndTimeEmpty", "EndTime Empty")
                    End If

                    ' Distributor is required only when DistributorRequired trims to exactly "CA".
                    ' The comparison is case-sensitive, so "ca" does not trigger it.
                    If Convert.ToString(row("DistributorRequired")).Trim = "CA" Then
                        If Convert.ToString(row("Distributor")).Trim = String.Empty Then
                            blnValid = False
                            errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpDistributorEmpty", "Distributor Empty")
                        End If
                    End If
                    ' An empty price fails the row, and the message tells the user to fetch the
                    ' product price.
                    If Convert.ToString(row("Price")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpPriceEmpty", "Price Empty, Get Product Price")
                    End If
                End If
                ' Installation type is required for every type except ENT and SCH.
                If pImportType <> BLInspectionImport.ImportTypes.ENT.ToString() AndAlso pImportType <> BLInspectionImport.ImportTypes.SCH.ToString() Then
                    If Convert.ToString(row("InstallationType")).Trim = String.Empty Then
                        blnValid = False
                        errorRequiredFields = errorRequiredFields & ", " & GetDBString("msg_ImpInstallationTypeEmpty", "Installation Type Empty")
                    End If
                End If
            End If
            ' Returns False if any check failed. errorRequiredFields then holds every reason,
            ' joined by ", ".
            Return blnValid
        Catch ex As Exception
            ' The exception is logged through Logger rather than rethrown, so the caller sees an
            ' invalid row rather than an error.
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region

End Class
