' Decides whether one imported spreadsheet row, together with the lookup ids already resolved into
' its BLInspectionData, holds every value its import type needs. Raw text is read from the
' DataRow, and the ids come from the data object. Which groups of rules apply depends on the
' import type string, and an empty string takes its own mix of rules. A failed rule only clears a
' shared flag, so all rules run and the caller receives one Boolean. Any exception is logged and
' the row counts as invalid.
Imports System.Runtime.CompilerServices
Imports BralaVex
Imports SHLOK.Utilities
Imports System.Data.SqlClient
Imports System.Transactions
Imports System.Data
Imports SHLOK.Web.Libraries

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "Validate Excel data for schedule >mandatory fields wher eneeded ,unique data check,relation check etc"

    ''' <summary>
    ''' Returns True only when every rule that applies to pImportType holds. The type strings
    ''' compared are SCH, ENT, ENT_OBJ and ENT_OBJ_SCH. A non-empty type that is not recognised
    ''' passes each inequality test like any other non-SCH type.
    ''' </summary>
    Protected Function CheckMandatoryData(ByVal pData As BLInspectionData, ByVal row As DataRow, ByRef errorRequiredFields As String, ByVal loConfig As BLConfigurationParameters, ByVal pImportType As String) As Boolean
        Try
            Dim validData As Boolean = True

            ' The address and identity text checks apply to every type except SCH, and this
            ' includes an empty type. SCH rows depend only on the id checks and the postal
            ' validation further down.
            If pImportType = String.Empty Or pImportType <> BLInspectionImport.ImportTypes.SCH.ToString Then
                If Convert.ToString(row.Item("Title")).Trim = String.Empty Then
                    validData = False
                End If

                If Convert.ToString(row.Item("Name")).Trim = String.Empty Then
                    validData = False
                End If
                If Convert.ToString(row.Item("Address")).Trim = String.Empty Then
                    validData = False
                End If

                ' Door number and duplicate number are joined before the test, so the row passes
                ' when either one has text. For example, an empty DoorNo with DuplicateNo "A"
                ' gives "A".
                If Convert.ToString(row.Item("DoorNo")).Trim + row.Item("DuplicateNo").ToString.Trim = String.Empty Then
                    validData = False
                End If

                If Convert.ToString(row.Item("Location")).Trim = String.Empty Then
                    validData = False
                End If

                ' Postal code is required only when the configuration flag is set.
                If Convert.ToString(row.Item("postalCode")).Trim = String.Empty AndAlso loConfig.dbPostalCodeManadatory Then
                    validData = False
                End If
                ' CUIId is optional, but once it is present its trimmed length must be at least
                ' 20. A value of 19 characters fails.
                If Not String.IsNullOrEmpty(Convert.ToString(row.Item("CUIId")).Trim) Then
                    If Convert.ToString(row.Item("CUIId")).Trim.Length < 20 Then
                        validData = False
                    End If
                End If
                ' Invoice address fields are required only for ENT_OBJ_SCH.
                If pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString Then
                    If Convert.ToString(row.Item("InvoiceTitle")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("InvoiceName")).Trim = String.Empty Then
                        validData = False
                    End If
                    If Convert.ToString(row.Item("InvoiceAddress")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("InvoiceDoorNo")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("InvoiceLocation")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("InvoicePostalCode")).Trim = String.Empty AndAlso loConfig.dbPostalCodeManadatory Then
                        validData = False
                    End If
                End If
                ' Entity fields are required for each non-empty type that reaches this point,
                ' which means any type other than SCH. They are not required for an empty type.
                If pImportType <> String.Empty Then
                    If Convert.ToString(row.Item("EntityName")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("EntityAddress")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("EntityDoorNbr")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("EntityPostalCode")).Trim = String.Empty Then
                        validData = False
                    End If

                    If Convert.ToString(row.Item("EntityLocality")).Trim = String.Empty Then
                        validData = False
                    End If
                End If
            End If

            ' When the postal flag is on, each of the main and invoice postal codes is checked
            ' against its location for every type except ENT_OBJ_SCH. This includes SCH rows,
            ' which skipped the text checks. Values are lower-cased and trimmed first. Returned
            ' messages are discarded and reset between the calls, so only the Boolean result
            ' matters.
            If loConfig.dbPostalCodeManadatory AndAlso (pImportType = String.Empty Or pImportType <> BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString) Then
                Dim objInspection As Inspection = New Inspection
                Dim lsMessage As String = String.Empty
                If Not objInspection.ImportValidatePostalCode(row.Item("postalCode").ToString().ToLower().Trim(), row.Item("Location").ToString().ToLower().Trim(), lsMessage) Then
                    validData = False
                End If
                lsMessage = String.Empty
                If Not objInspection.ImportValidatePostalCode(row.Item("InvoicePostalCode").ToString().ToLower().Trim(), row.Item("InvoiceLocation").ToString().ToLower().Trim(), lsMessage) Then
                    validData = False
                End If
            End If

            ' From here on, an id counts as missing when it is Nothing or not positive. OrElse
            ' skips the comparison when the id is absent. Main and invoice country are required
            ' for every type except SCH.
            If pData.dbCountryId_DormeVelMastCountry Is Nothing OrElse pData.dbCountryId_DormeVelMastCountry <= 0 Then
                If pImportType <> BLInspectionImport.ImportTypes.SCH.ToString Then
                    validData = False
                End If
            End If

            If pData.dbInvoiceCountryId_DormeVelMastCountry Is Nothing OrElse pData.dbInvoiceCountryId_DormeVelMastCountry <= 0 Then
                If pImportType <> BLInspectionImport.ImportTypes.SCH.ToString Then
                    validData = False
                End If
            End If


            ' Request type is needed for empty, SCH and ENT_OBJ_SCH types. The product type check
            ' that follows applies to all types.
            If pImportType = String.Empty Or pImportType = BLInspectionImport.ImportTypes.SCH.ToString Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString Then
                If pData.dbProjectRequestTypeID Is Nothing OrElse pData.dbProjectRequestTypeID <= 0 Then
                    validData = False
                End If
            End If
            If pData.dbProjectProductTypeID Is Nothing OrElse pData.dbProjectProductTypeID <= 0 Then
                validData = False
            End If
            ' Object nature applies to empty, ENT_OBJ and ENT_OBJ_SCH types. The service type
            ' check after it applies to all types.
            If pImportType = String.Empty Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ.ToString Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString Then
                If pData.dbObjectNaturezaId Is Nothing OrElse pData.dbObjectNaturezaId <= 0 Then
                    validData = False
                End If
            End If
            If pData.dbServiceTypeID Is Nothing OrElse pData.dbServiceTypeID <= 0 Then
                validData = False
            End If
            ' The nested tests exclude ENT and ENT_OBJ. For other types, a distributor id is
            ' needed only when the data marks the distributor as required.
            If pImportType <> BLInspectionImport.ImportTypes.ENT.ToString Then
                If pImportType <> BLInspectionImport.ImportTypes.ENT_OBJ.ToString Then
                    If pData.dbProjectDistributorRequired AndAlso (pData.dbProjectID_PI_Entity_Distributor Is Nothing OrElse pData.dbProjectID_PI_Entity_Distributor <= 0) Then
                        validData = False
                    End If
                End If

            End If
            ' Gas type is required only for an empty type and ENT_OBJ_SCH.
            If pImportType = String.Empty Or pImportType = BLInspectionImport.ImportTypes.ENT_OBJ_SCH.ToString Then
                If pData.dbProjectID_PI_GasType Is Nothing OrElse pData.dbProjectID_PI_GasType <= 0 Then
                    validData = False
                End If
            End If

            ' No rule returns early, so every applicable rule runs and any single failure makes
            ' the result False.
            Return validData
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Return False
        End Try
    End Function

#End Region


End Class
