' Checks one imported inspection row against a maximum length for each column. Each oversized
' value is truncated in place, and a comma-separated list of messages records what was cut.
' ValidLength works through a fixed sequence of columns and compares the trimmed text length with
' that column's limit. When a value is too long, it stores the leading characters returned by
' FixedLength. The caller gets a Boolean verdict plus the accumulated message text through the
' ByRef string, so one call both repairs the row and explains the repair. An exception during the
' walk is logged and reported as an invalid row, and truncations and messages made before it
' remain.
Imports System.Data
Imports BralaVex
Imports SHLOK.Utilities.Logger
Imports SHLOK.Notifications.Factory
Imports SHLOK.Notifications

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness


    ''' <summary>
    ''' Returns True only when no column exceeded its limit and any non-blank CUIId trims to exactly
    ''' 20 characters. Values are written back through the DataRow reference, so the caller sees the
    ''' truncated values even when the result is False. Every column named below must exist in the
    ''' row's table; a missing column throws, which the catch turns into False.
    ''' </summary>
    Protected Function ValidLength(ByRef row As DataRow, ByRef errorLengthFields As String) As Boolean
        Try
            ' Starts as True. Every failing check clears it and nothing sets it back, so a single
            ' failure anywhere makes the whole row invalid.
            Dim lengthValid As Boolean = True
            ' Convert.ToString turns DBNull into an empty string, so null cells pass every length
            ' check and never reach the CStr truncation. The comparison uses the trimmed length,
            ' so surrounding spaces do not count toward the limit: 24 characters plus 3 trailing
            ' spaces passes.
            If Convert.ToString(row("FileName")).Trim.Length > 25 Then
                lengthValid = False
                ' FixedLength gets the untrimmed value, so it keeps the first 25 characters as
                ' stored, leading spaces included. A 30-character name becomes its first 25
                ' characters.
                row("FileName") = FixedLength(CStr(row("FileName")), 25)
                ' Only this check assigns instead of appending, so it replaces any text the caller
                ' passed in. When this check passes, each later message is appended to the
                ' incoming text after a ', ' separator, so the list can begin with that separator.
                errorLengthFields = GetDBString("msg_ImpFileNameLengthExceeded", "File Name Length more than 25 characters")
            End If
            If Convert.ToString(row("TradingCompany")).Trim.Length > 100 Then
                lengthValid = False
                row("TradingCompany") = FixedLength(CStr(row("TradingCompany")), 100)
                ' Every later check follows the same pattern: clear the flag, truncate to the
                ' limit, then append ', ' plus that column's message. The order of the checks
                ' therefore fixes the order of the messages in the list.
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpTradingCompanyLengthExceeded", "Trading Company Length more than 100 characters")
            End If

            If Convert.ToString(row("ContactPerson")).Trim.Length > 50 Then
                lengthValid = False
                row("ContactPerson") = FixedLength(CStr(row("ContactPerson")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpContactPersonLengthExceeded", "Contact Person Length more than 50 characters")
            End If

            If Convert.ToString(row("ContactTelephone")).Trim.Length > 20 Then
                lengthValid = False
                row("ContactTelephone") = FixedLength(CStr(row("ContactTelephone")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpContactTelephoneLengthExceeded", "Contact Telephone Length more than 20 characters")
            End If

            If Convert.ToString(row("ContactEmail")).Trim.Length > 50 Then
                lengthValid = False
                row("ContactEmail") = FixedLength(CStr(row("ContactEmail")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpContactEmailLengthExceeded", "Contact Email Length more than 50 characters")
            End If

            ' Contact observation has the largest limit in the method, 400 characters. That is
            ' double the 200 allowed for the object and invoice observations below.
            If Convert.ToString(row("ContactObservation")).Trim.Length > 400 Then
                lengthValid = False
                row("ContactObservation") = FixedLength(CStr(row("ContactObservation")), 400)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpContactObservationLengthExceeded", "Contact Observation Length more than 400 characters,")
            End If

            If Convert.ToString(row("IssuerCompanyCode")).Trim.Length > 30 Then
                lengthValid = False
                row("IssuerCompanyCode") = FixedLength(CStr(row("IssuerCompanyCode")), 30)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpIssuerCompanyCodeLengthExceeded", "Issuer Company Code Length more than 30 characters")
            End If

            If Convert.ToString(row("Title")).Trim.Length > 50 Then
                lengthValid = False
                row("Title") = FixedLength(CStr(row("Title")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectTitleLengthExceeded", "Object Title Length more than 50 characters")
            End If
            If Convert.ToString(row("NIF")).Trim.Length > 50 Then
                lengthValid = False
                row("NIF") = FixedLength(CStr(row("NIF")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectNIFLengthExceeded", "Object NIF Length more than 50 characters")
            End If
            If Convert.ToString(row("Name")).Trim.Length > 100 Then
                lengthValid = False
                row("Name") = FixedLength(CStr(row("Name")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectNameLengthExceeded", "Object Name Length more than 100 characters")
            End If
            If Convert.ToString(row("Address")).Trim.Length > 100 Then
                lengthValid = False
                row("Address") = FixedLength(CStr(row("Address")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectAddressLengthExceeded", "Object Address Length more than 100 characters")
            End If
            ' Door number and duplicate number share a combined budget of 10 trimmed characters
            ' instead of separate limits. Both lengths are converted to Int16 before adding, so a
            ' length above 32767 throws OverflowException and ends in the catch with False.
            If Convert.ToInt16(Convert.ToString(row("DoorNo")).Trim.Length) + Convert.ToInt16(Convert.ToString(row("DuplicateNo")).Trim.Length) > 10 Then
                lengthValid = False
                ' On overflow each part is cut to 5 characters independently, which brings the sum
                ' to at most 10. For example, a 9-character DoorNo and a 2-character DuplicateNo
                ' sum to 11. DoorNo keeps its first 5 characters, and DuplicateNo stays as it is
                ' because Left returns a shorter string whole.
                row("DoorNo") = FixedLength(CStr(row("DoorNo")), 5)
                row("DuplicateNo") = FixedLength(CStr(row("DuplicateNo")), 5)
                row("DoorNo") = row("DoorNo")
                ' One message is appended for the pair, even when both columns were shortened.
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectDoorNoLengthExceeded", "Object DoorNo and Duplicate No Length more than 10 characters")
            End If
            If Convert.ToString(row("Floor")).Trim.Length > 10 Then
                lengthValid = False
                row("Floor") = FixedLength(CStr(row("Floor")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectFloorLengthExceeded", "Object Floor Length more than 10 characters")
            End If
            If Convert.ToString(row("Block")).Trim.Length > 10 Then
                lengthValid = False
                row("Block") = FixedLength(CStr(row("Block")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectBlockLengthExceeded", "Object Block Length more than 10 characters")
            End If
            If Convert.ToString(row("Location")).Trim.Length > 50 Then
                lengthValid = False
                row("Location") = FixedLength(CStr(row("Location")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectLocationLengthExceeded", "Object Location Length more than 50 characters")
            End If
            If Convert.ToString(row("PostalCode")).Trim.Length > 20 Then
                lengthValid = False
                row("PostalCode") = FixedLength(CStr(row("PostalCode")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectPostalCodeLengthExceeded", "Object PostalCode Length more than 20 characters")
            End If
            ' County is stored as Conselho, VarChar(50).
            If Convert.ToString(row("County")).Trim.Length > 50 Then
                ' County is checked only for the object address; the invoice columns below have no
                ' county check.
                lengthValid = False
                row("County") = FixedLength(CStr(row("County")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectCountyLengthExceeded", "Object County Length more than 50 characters")
            End If
            If Convert.ToString(row("Phone")).Trim.Length > 20 Then
                lengthValid = False
                row("Phone") = FixedLength(CStr(row("Phone")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectPhoneLengthExceeded", "Object Phone Length more than 20 characters")
            End If
            If Convert.ToString(row("Email")).Trim.Length > 50 Then
                lengthValid = False
                row("Email") = FixedLength(CStr(row("Email")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectEmailLengthExceeded", "Object Email Length more than 50 characters")
            End If
            If Convert.ToString(row("Observation")).Trim.Length > 200 Then
                lengthValid = False
                row("Observation") = FixedLength(CStr(row("Observation")), 200)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpObjectObservationLengthExceeded", "Object Observation Length more than 200 characters")
            End If
            ' Invoice columns repeat the object limits column for column. Title and NIF allow 50,
            ' name and address 100, floor and block 10, location and email 50, postal code and
            ' phone 20, and observation 200.
            If Convert.ToString(row("InvoiceTitle")).Trim.Length > 50 Then
                lengthValid = False
                row("InvoiceTitle") = FixedLength(CStr(row("InvoiceTitle")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceTitleLengthExceeded", "Invoice Title Length more than 50 characters")
            End If
            If Convert.ToString(row("InvoiceNIF")).Trim.Length > 50 Then
                lengthValid = False
                row("InvoiceNIF") = FixedLength(CStr(row("InvoiceNIF")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceNIFLengthExceeded", "Invoice NIF Length more than 50 characters")
            End If
            If Convert.ToString(row("InvoiceName")).Trim.Length > 100 Then
                lengthValid = False
                row("InvoiceName") = FixedLength(CStr(row("InvoiceName")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceNameLengthExceeded", "Invoice Name Length more than 100 characters")
            End If
            If Convert.ToString(row("InvoiceAddress")).Trim.Length > 100 Then
                lengthValid = False
                row("InvoiceAddress") = FixedLength(CStr(row("InvoiceAddress")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceAddressLengthExceeded", "Invoice Address Length more than 100 characters")
            End If
            ' Applies the same combined 10-character rule as the object door and duplicate
            ' numbers, with the same independent 5-and-5 truncation and a single message for the
            ' pair.
            If Convert.ToInt16(Convert.ToString(row("InvoiceDoorNo")).Trim.Length) + Convert.ToInt16(Convert.ToString(row("InvoiceDuplicateNo")).Trim.Length) > 10 Then
                lengthValid = False
                row("InvoiceDoorNo") = FixedLength(CStr(row("InvoiceDoorNo")), 5)
                row("InvoiceDuplicateNo") = FixedLength(CStr(row("InvoiceDuplicateNo")), 5)
                row("InvoiceDoorNo") = row("InvoiceDoorNo")
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceDoorNoDuplicateNoLengthExceeded", "Invoice DoorNo and Duplicate No Length more than 10 characters")
            End If
            If Convert.ToString(row("InvoiceFloor")).Trim.Length > 10 Then
                lengthValid = False
                row("InvoiceFloor") = FixedLength(CStr(row("InvoiceFloor")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceFloorLengthExceeded", "Invoice Floor Length more than 10 characters")
            End If
            If Convert.ToString(row("InvoiceBlock")).Trim.Length > 10 Then
                lengthValid = False
                row("InvoiceBlock") = FixedLength(CStr(row("InvoiceBlock")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceBlockLengthExceeded", "Invoice Block Length more than 10 characters")
            End If
            If Convert.ToString(row("InvoiceLocation")).Trim.Length > 50 Then
                lengthValid = False
                row("InvoiceLocation") = FixedLength(CStr(row("InvoiceLocation")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceLocationLengthExceeded", "Invoice Location Length more than 50 characters")
            End If
            If Convert.ToString(row("InvoicePostalCode")).Trim.Length > 20 Then
                lengthValid = False
                row("InvoicePostalCode") = FixedLength(CStr(row("InvoicePostalCode")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoicePostalCodeLengthExceeded", "Invoice PostalCode Length more than 20 characters")
            End If
            If Convert.ToString(row("InvoicePhone")).Trim.Length > 20 Then
                lengthValid = False
                row("InvoicePhone") = FixedLength(CStr(row("InvoicePhone")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoicePhoneLengthExceeded", "Invoice Phone Length more than 20 characters")
            End If
            If Convert.ToString(row("InvoiceEmail")).Trim.Length > 50 Then
                lengthValid = False
                row("InvoiceEmail") = FixedLength(CStr(row("InvoiceEmail")), 50)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceEmailLengthExceeded", "Invoice Email Length more than 50 characters")
            End If
            If Convert.ToString(row("InvoiceObservation")).Trim.Length > 200 Then
                lengthValid = False
                row("InvoiceObservation") = FixedLength(CStr(row("InvoiceObservation")), 200)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInvoiceObservationLengthExceeded", "Invoice Observation Length more than 200 characters")
            End If

            ' Descriptive type columns get wider limits: 100 characters for request type and gas
            ' type, 150 for installation type.
            If Convert.ToString(row("InspectionRequestType")).Trim.Length > 100 Then
                lengthValid = False
                row("InspectionRequestType") = FixedLength(CStr(row("InspectionRequestType")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInspectionRequestTypeExceeded", "Inspection RequestType Length more than 100 characters")
            End If

            If Convert.ToString(row("InstallationType")).Trim.Length > 150 Then
                lengthValid = False
                row("InstallationType") = FixedLength(CStr(row("InstallationType")), 150)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInstallationTypeLengthExceeded", "Installation Type Length more than 150 characters")
            End If

            ' InspectionType allows a single character, so any longer value keeps only its first
            ' stored character.
            If Convert.ToString(row("InspectionType")).Trim.Length > 1 Then
                lengthValid = False
                row("InspectionType") = FixedLength(CStr(row("InspectionType")), 1)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInspectionTypeLengthExceeded", "Inspection Type Length more than 1 character")
            End If
            ' DistributorRequired allows at most 2 characters, and a longer value keeps its first
            ' two.
            If Convert.ToString(row("DistributorRequired")).Trim.Length > 2 Then
                lengthValid = False
                row("DistributorRequired") = FixedLength(CStr(row("DistributorRequired")), 2)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpDistributorRequiredLengthExceeded", "Distributor Required Length more than 2 characters")
            End If
            If Convert.ToString(row("GasType")).Trim.Length > 100 Then
                lengthValid = False
                row("GasType") = FixedLength(CStr(row("GasType")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpGasTypeLengthExceeded", "Gas Type Length more than 100 characters")
            End If
            If Convert.ToString(row("Distributor")).Trim.Length > 100 Then
                lengthValid = False
                row("Distributor") = FixedLength(CStr(row("Distributor")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpDistributorlengthExceeded", "Distributor Length more than 100 characters")
            End If
            ' ConsumerNo, SupplierNo and DistributorServiceNo share a 20-character limit.
            If Convert.ToString(row("ConsumerNo")).Trim.Length > 20 Then
                lengthValid = False
                row("ConsumerNo") = FixedLength(CStr(row("ConsumerNo")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpConsumerNoLengthExceeded", "ConsumerNo Length more than 20 characters")
            End If
            If Convert.ToString(row("SupplierNo")).Trim.Length > 20 Then
                lengthValid = False
                row("SupplierNo") = FixedLength(CStr(row("SupplierNo")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpSupplierNoLengthExceeded", "SupplierNo Length more than 20 characters")
            End If
            If Convert.ToString(row("DistributorServiceNo")).Trim.Length > 20 Then
                lengthValid = False
                row("DistributorServiceNo") = FixedLength(CStr(row("DistributorServiceNo")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpDistributorServiceNoLengthExceeded", "DistributorServiceNo Length more than 20 characters")
            End If
            ' In this and a few later checks the truncation runs before the flag is cleared. The
            ' order makes no difference because neither step depends on the other.
            If Convert.ToString(row("InspectorName")).Trim.Length > 50 Then
                row("InspectorName") = FixedLength(CStr(row("InspectorName")), 50)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpInspectorNameLengthExceeded", "InspectorName Length more than 50 characters")
            End If

            ' CUIId is first capped at 20 characters, then checked again for being too short. A
            ' value cut here usually passes the next check. It is flagged again only if its first
            ' 20 characters trim to fewer than 20, for example when they end in spaces.
            If Convert.ToString(row("CUIId")).Trim.Length > 20 Then
                row("CUIId") = FixedLength(CStr(row("CUIId")), 20)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpCUIIdLengthExceeded", "CUIId Length more than 20 characters")
            End If
            '' validate cui id ... must be a length of 20 if entered otherwise don't save... and inform the user
            If String.IsNullOrEmpty(Convert.ToString(row("CUIId")).Trim) Then
            Else
                ' A non-blank CUIId must trim to exactly 20 characters: 19 fails here and 20
                ' passes both checks. A blank or null value takes the empty Then branch and skips
                ' this check. Unlike the other checks, this one leaves the value unchanged and
                ' only records the message.
                If Convert.ToString(row("CUIId")).Trim.Length < 20 Then
                    lengthValid = False
                    errorLengthFields = errorLengthFields & ", " & GetDBString("msg_CUIValueInvalid", "CUI Inválido")
                End If
            End If

            ' AssetNumber uses the same 20-character cap as CUIId but has no minimum-length rule.
            If Convert.ToString(row("AssetNumber")).Trim.Length > 20 Then
                row("AssetNumber") = FixedLength(CStr(row("AssetNumber")), 20)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpAssetNumberLengthExceeded", "AssetNumber Length more than 20 characters")
            End If

            If Convert.ToString(row("EntityName")).Trim.Length > 100 Then
                lengthValid = False
                row("EntityName") = FixedLength(CStr(row("EntityName")), 100)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityNameLengthExceeded", "Entity Name Length more than 100 characters")
            End If
            ' Entity address allows 250 characters, the second-largest limit here after contact
            ' observation's 400.
            If Convert.ToString(row("EntityAddress")).Trim.Length > 250 Then
                lengthValid = False
                row("EntityAddress") = FixedLength(CStr(row("EntityAddress")), 250)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityAddressLengthExceeded", "Entity Address Length more than 250 characters")
            End If
            ' Entity door number has its own 10-character limit with no paired duplicate number,
            ' unlike the object and invoice door checks above.
            If Convert.ToString(row("EntityDoorNbr")).Trim.Length > 10 Then
                lengthValid = False
                row("EntityDoorNbr") = FixedLength(CStr(row("EntityDoorNbr")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityDoorNbrLengthExceeded", "Entity Door Number Length more than 10 characters")
            End If
            If Convert.ToString(row("EntityLevelNbr")).Trim.Length > 10 Then
                lengthValid = False
                row("EntityLevelNbr") = FixedLength(CStr(row("EntityLevelNbr")), 10)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityLevelNbrLengthExceeded", "Entity Level Number Length more than 10 characters")
            End If
            If Convert.ToString(row("EntityPosition")).Trim.Length > 10 Then
                row("EntityPosition") = FixedLength(CStr(row("EntityPosition")), 10)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityPositionLengthExceeded", "Entity Position Length more than 10 characters")
            End If
            If Convert.ToString(row("EntityPostalCode")).Trim.Length > 20 Then
                row("EntityPostalCode") = FixedLength(CStr(row("EntityPostalCode")), 20)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityPostalCodeLengthExceeded", "Entity Postal Code Length more than 20 characters")
            End If
            If Convert.ToString(row("EntityLocality")).Trim.Length > 50 Then
                row("EntityLocality") = FixedLength(CStr(row("EntityLocality")), 50)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityLocalityLengthExceeded", "Entity Locality Code Length more than 50 characters")
            End If
            ' Entity email allows 200 characters, four times the 50 allowed for the contact,
            ' object and invoice emails.
            If Convert.ToString(row("EntityEmail")).Trim.Length > 200 Then
                row("EntityEmail") = FixedLength(CStr(row("EntityEmail")), 200)
                lengthValid = False
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityEmailLengthExceeded", "Entity Email Code Length more than 200 characters")
            End If
            If Convert.ToString(row("EntityTelephone")).Trim.Length > 20 Then
                lengthValid = False
                row("EntityTelephone") = FixedLength(CStr(row("EntityTelephone")), 20)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpEntityTelephoneLengthExceeded", "Entity Telephone Length more than 20 characters")
            End If
            '' Latitude Longitude
            If Convert.ToString(row("Latitude")).Trim.Length > 30 Then
                ' Latitude and longitude are limited as text, 30 characters each. No numeric
                ' parsing happens here, so any text within the limit passes.
                lengthValid = False
                row("Latitude") = FixedLength(CStr(row("Latitude")), 30)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpLatitudeLengthExceeded", "Latitude Length more than 30 characters")
            End If
            If Convert.ToString(row("Longitude")).Trim.Length > 30 Then
                lengthValid = False
                row("Longitude") = FixedLength(CStr(row("Longitude")), 30)
                errorLengthFields = errorLengthFields & ", " & GetDBString("msg_ImpLongitudeLengthExceeded", "Longitude Length more than 30 characters")
            End If

            ' Reached only when every check ran without an exception, and the row now holds every
            ' truncation made above.
            Return lengthValid
        Catch ex As Exception
            ' Any exception, such as a missing column or an Int16 overflow in the door checks, is
            ' passed to ErrorLog and the row is reported invalid. Truncations and messages made
            ' before the failure stay in the row and in errorLengthFields.
            ErrorLog(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Cuts a value to at most iLength characters using the Visual Basic Left function. Left
    ''' returns the whole string when it is already short enough and an empty string for Nothing.
    ''' ValidLength calls it only after a check has failed, passing the same limit it checked
    ''' against.
    ''' </summary>
    Protected Function FixedLength(strValue As String, iLength As Integer) As String
        Try
            ' Left throws ArgumentException for a negative length; every call in this class passes
            ' a positive limit.
            Return Left(strValue, iLength)
        Catch ex As Exception
            ErrorLog(ex)
            ' On any exception the caller gets an empty string, which ValidLength then stores in
            ' place of the original column value.
            Return String.Empty
        End Try
    End Function

End Class
