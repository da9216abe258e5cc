' These methods turn one imported DataRow into a BLInspectionData and pass it to
' Inspection.SaveInspectionDetail, with a different QuickUpdationType for each step: invoice
' entity and address, project, and schedule. Queries on the BrareVio context look up titles,
' entities by NIF or by name and address, and establishments by asset number. The IDs found are
' written into pData, which every step receives ByRef and so shares. The invoice step reads
' pData.dbObjectID, so whatever sets it has to run before that step. WriteXLDate writes each row's
' status and description back into the source workbook.
Imports System.Data.OleDb
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports System.Linq
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.ServiceModel.Web
Imports PI.Utilities
Imports BralaVex.constants
Imports WELMERIA.Utilities
Imports BralaVex
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness

#Region "Create Project"
    ''' <summary>
    ''' Fills pData's invoice and contact fields from the row, then resolves the invoice entity and
    ''' establishment IDs. It saves a new invoice address only when no matching establishment
    ''' exists. It returns False only when an exception is caught and logged, so a bad title or an
    ''' unmatched entity still returns True.
    ''' </summary>
    Protected Function InsertOrUpdateInvoiceEntityAddress(ByVal dc As BrareVio, ByRef pData As BLInspectionData, ByVal row As DataRow, ByRef messageKey As String, ByRef fieldKey As String, ByVal loConfig As BLConfigurationParameters, Optional ByVal strImportType As String = vbNullString) As Boolean
        Dim bRV As Boolean
        Dim objSaveInspection As Inspection

        Try
            Dim dbInvoceEntityId As Long?


            objSaveInspection = New Inspection
            ' Both the stored description and the cell are trimmed and lowercased, so " Sr "
            ' matches "sr".
            Dim invoiceTitleId As Integer? = (From TI In dc.PI_Titles _
                                      Where TI.Description.ToLower().Trim() = row("InvoiceTitle").ToString.ToLower().Trim() _
                                                              Select TI.ID).FirstOrDefault()
            Logger.TraceLog(String.Concat("Invoice Title Id = ", invoiceTitleId.ToString()), "")

            ' A missing title leaves invoiceTitleId at 0 or Nothing, and both fail this test. An
            ' invalid title only sets messageKey and the import of the row carries on.
            If (invoiceTitleId > 0) Then
                pData.dbInvoiceEntityID_Title = invoiceTitleId

            Else
                pData.dbInvoiceEntityID_Title = Nothing
                messageKey = GetDBString("msg_ImpInvalidInvoiceTitle", "Invoice Title is Invalid")
            End If

            pData.dbInvoiceEntityNIF = row("InvoiceNIF").ToString.Trim
            pData.dbInvoiceEntityTitle = row("InvoiceTitle").ToString.Trim()
            pData.dbInvoiceEntityNIF = row("InvoiceNIF").ToString.Trim()
            pData.dbInvoiceEntityName = row("InvoiceName").ToString.Trim()
            pData.dbInvoiceAddresses = row("InvoiceAddress").ToString.Trim()
            ' The door number and duplicate number are joined with no separator, so "12" and "A"
            ' give "12A".
            pData.dbInvoiceDoorNo = String.Concat(row("InvoiceDoorNo").ToString.Trim(), row("InvoiceDuplicateNo").ToString.Trim())
            pData.dbInvoiceFloor = row("InvoiceFloor").ToString.Trim()
            pData.dbInvoiceBlock = row("InvoiceBlock").ToString.Trim()
            pData.dbInvoiceLoacation = row("InvoiceLocation").ToString.Trim()
            pData.dbInvoicePostalCode = row("InvoicePostalCode").ToString.Trim()
            pData.dbInvoiceTelephone = row("InvoicePhone").ToString.Trim()
            pData.dbInvoiceEmail = row("InvoiceEmail").ToString.Trim()
            pData.dbInvoiceObservation = row("InvoiceObservation").ToString.Trim()
            dbInvoceEntityId = 0
            ' A non-blank NIF is tried first as an exact match against PI_Entities.
            If Not Convert.ToString(row("InvoiceNIF")).Trim() = String.Empty Then
                dbInvoceEntityId = (From EN In dc.PI_Entities Where EN.NIF = Convert.ToString(row("InvoiceNIF")).Trim() Select EN.ID).FirstOrDefault
                ' A NIF equal to the configured default NIF is not trusted to identify an entity,
                ' so the match is discarded and the name-and-address lookup below is used instead.
                ' When the configuration does not require a NIF, the default NIF is also blanked
                ' in both the row and pData.
                If Not loConfig Is Nothing AndAlso Not String.IsNullOrEmpty(loConfig.dbDefaultNIF) AndAlso loConfig.dbDefaultNIF = Convert.ToString(row("InvoiceNIF")).Trim Then
                    dbInvoceEntityId = 0
                    If Not loConfig.dbNIFRequired Then
                        row("InvoiceNIF") = String.Empty
                        pData.dbInvoiceEntityNIF = row("InvoiceNIF").ToString.Trim
                    End If
                End If

            End If
            ' This fallback runs when there was no NIF, the NIF matched nothing, or the default
            ' NIF was discarded. It matches on name plus the full address fields.
            If dbInvoceEntityId Is Nothing OrElse dbInvoceEntityId = 0 Then

                dbInvoceEntityId = GetEntityId(dc, pData.dbInvoiceEntityName, pData.dbInvoiceAddresses, pData.dbInvoiceDoorNo, _
                                                      pData.dbInvoiceFloor, pData.dbInvoiceBlock, pData.dbInvoiceLoacation, pData.dbInvoicePostalCode)
            End If

            ' An unresolved entity is stored as 0, not Nothing.
            If (dbInvoceEntityId Is Nothing) Then
                dbInvoceEntityId = 0
            End If

            pData.dbInvoiceEntityID = dbInvoceEntityId
            pData.dbContactName = row("ContactPerson").ToString()
            pData.dbContactTelephone = row("ContactTelephone").ToString()
            pData.dbContactEmail = row("ContactEmail").ToString()
            pData.dbContactObservation = row("ContactObservation").ToString()

            ' The establishment lookup uses the same invoice name and address fields, plus two
            ' empty strings.
            Dim objInvoiceAddress As BLEstablishment = GetEstablishmentId(dc, pData.dbInvoiceEntityName, pData.dbInvoiceAddresses, pData.dbInvoiceDoorNo, _
                                                pData.dbInvoiceFloor, pData.dbInvoiceBlock, pData.dbInvoiceLoacation, pData.dbInvoicePostalCode, "", "")
            If Not objInvoiceAddress Is Nothing Then
                pData.dbID_Establishment_InvoiceAddress = objInvoiceAddress.dbID
            Else
                pData.dbID_Establishment_InvoiceAddress = 0
            End If

            ' The default vbNullString compares equal to String.Empty in Visual Basic, so an
            ' omitted import type counts as empty here. Saving needs a differing object and no
            ' matching establishment (ID 0), so an existing establishment is never saved again as
            ' an invoice address.
            If (strImportType = String.Empty OrElse strImportType.Contains("ENT")) AndAlso pData.dbObjectID <> pData.dbID_Establishment_InvoiceAddress Then
                If pData.dbID_Establishment_InvoiceAddress = 0 Then
                    objSaveInspection.SaveInspectionDetail(pData, messageKey, fieldKey, Inspection.QuickUpdationType.InvoiceInspection, False)
                    Logger.TraceLog("Invoice Address Created Sucessfully", "")
                End If
            End If

            bRV = True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            bRV = False
        End Try
        Return bRV
    End Function

    ''' <summary>
    ''' For SCH imports, entity and object data come from the existing establishment with the row's
    ''' AssetNumber, not from the row. With no such establishment, it sets messageKey and returns
    ''' False without saving. If the establishment is found but its entity is not, pData keeps its
    ''' earlier values and the project is still saved. Unlike the other methods, this one rethrows
    ''' exceptions; it logs them first, except WebFaultException.
    ''' </summary>
    Protected Function CreateProject(ByVal dc As BrareVio, ByRef pData As BLInspectionData, ByVal row As DataRow, ByVal createdUserId As Integer, ByRef messageKey As String, ByRef fieldKey As String, Optional ByVal strImportType As String = vbNullString) As Boolean
        Dim bRV As Boolean

        Dim objSaveInspection As Inspection

        Try
            objSaveInspection = New Inspection
            If strImportType = BLInspectionImport.ImportTypes.SCH.ToString() Then

                Dim objEntity As New PI_Entity
                Dim ObjEstablishment As New PI_Establishment
                ' The AssetNumber comparison is exact, and the first match wins. It replaces the
                ' instance created on the line above.
                ObjEstablishment = (From ES In dc.PI_Establishments Where ES.AssetNumber = Convert.ToString(row("AssetNumber")) Select ES).FirstOrDefault
                If Not IsNothing(ObjEstablishment) Then

                    ' The entity is the establishment's owner, found through ID_PI_Entity.
                    objEntity = (From EN In dc.PI_Entities Where EN.ID = ObjEstablishment.ID_PI_Entity Select EN).FirstOrDefault
                    If Not IsNothing(objEntity) Then

                        pData.dbEntityID = objEntity.ID
                        pData.dbEntityNIF = objEntity.NIF
                        pData.dbEntityName = objEntity.Name


                        pData.dbObjectName = ObjEstablishment.NameofEstablishment 'Use NameOf Establishment

                        pData.dbEntityAddress = objEntity.Address
                        pData.dbEntityDoorNo = objEntity.DoorNo
                        pData.dbEntityFloor = objEntity.Floor
                        pData.dbEntityBlock = objEntity.Block

                        pData.dbEntityPostalCode = objEntity.PostalCode
                        pData.dbEntityLocation = objEntity.Location
                        pData.dbEntityTelephone = objEntity.Telephone
                        pData.dbEntityEmail = objEntity.Email
                        pData.dbEntityCountry = objEntity.Country


                        pData.dbObjectAddresses = ObjEstablishment.Addresses
                        pData.dbObjectDoorNo = ObjEstablishment.DoorNo
                        pData.dbObjectFloor = ObjEstablishment.Floor
                        pData.dbObjectBlock = ObjEstablishment.Block

                        pData.dbObjectLocation = ObjEstablishment.Location
                        pData.dbObjectRegionId = ObjEstablishment.RegionId_DormeVelMastRegions
                        pData.dbObjectPostalCode = ObjEstablishment.PostalCode
                        pData.dbObjectNaturezaId = ObjEstablishment.NaturezaId_DormeVelMastNatureza
                        pData.dbObjectTelephone = ObjEstablishment.Telephone
                        pData.dbObjectEmail = ObjEstablishment.EMail
                        pData.dbObjectObservation = ObjEstablishment.Observation

                        pData.dbAssetnumber = ObjEstablishment.AssetNumber
                        ' dbObjectID set here is the value InsertOrUpdateInvoiceEntityAddress
                        ' later compares against the invoice establishment.
                        pData.dbObjectID = ObjEstablishment.ID

                    End If
                Else
                    messageKey = GetDBString("msg_UnableToCreateProject", "Object not available for the Asset No : ")

                    bRV = False
                    Return bRV
                End If
            End If


            pData.dbProjectId = 0
            pData.dbProjectObjectId = 0
            pData.dbProjectServiceId = 0
            pData.dbProjectDistributor = row("Distributor").ToString
            pData.dbProjectDistributorVisitDate = Nothing
            pData.dbProjectConsumerNo = row("ConsumerNo").ToString
            pData.dbProjectSupplierNo = row("SupplierNo").ToString
            pData.dbProjectServiceNo = row("DistributorServiceNo").ToString
            pData.dbPrice = Convert.ToDouble(row("Price"))
            objSaveInspection.SaveInspectionDetail(pData, messageKey, fieldKey, Inspection.QuickUpdationType.Project, False)

            Logger.TraceLog("Project Created Sucessfully", "")
            bRV = True
        Catch ex As WebFaultException
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
        Return bRV
    End Function

    ''' <summary>
    ''' Clears dbScheduleID to 0 and saves pData as an Agendamento update, using whatever project
    ''' and object fields earlier steps left in it. It returns False only on a caught exception.
    ''' </summary>
    Protected Function CreateSchedule(ByRef pData As BLInspectionData, ByVal row As DataRow, ByRef messageKey As String, ByRef fieldKey As String) As Boolean
        Dim bRV As Boolean
        Dim objSaveInspection As Inspection
        Try
            objSaveInspection = New Inspection
            pData.dbScheduleID = 0
            objSaveInspection.SaveInspectionDetail(pData, messageKey, fieldKey, Inspection.QuickUpdationType.Agendamento, False)

            Logger.TraceLog("Schedule Created Sucessfully", "")
            bRV = True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            bRV = False
        End Try

        Return bRV
    End Function


    ''' <summary>
    ''' Excel cells can arrive either as OLE Automation serial numbers or as date text. The date
    ''' part is taken from strDate and the time of day from strtime, each parsed the way its form
    ''' needs. For example, strDate "45000" with strtime "0.5" gives serial day 45000 at 12:00:00.
    ''' If strtime is neither numeric nor a date, or an exception is logged, the result is
    ''' Date.MinValue.
    ''' </summary>
    Protected Function ConvertDateTime(ByVal strDate As String, ByVal strtime As String) As Date
        Dim dtResult As Date
        Try
            If IsNumeric(strDate) Then
                If IsNumeric(strtime) Then
                    ' The date and time are joined as text and converted back to Date implicitly,
                    ' so the round trip depends on the current culture's date format.
                    dtResult = DateTime.FromOADate(Double.Parse(strDate)).Date & " " & DateTime.FromOADate(Double.Parse(strtime)).TimeOfDay.ToString
                ElseIf IsDate(strtime) Then
                    dtResult = DateTime.FromOADate(Double.Parse(strDate)).Date & " " & CDate(strtime).TimeOfDay.ToString
                End If
            ElseIf IsNumeric(strtime) Then
                ' A non-numeric strDate is converted with CType, which throws on unparseable text.
                ' That exception is caught below and the default Date is returned.
                dtResult = CType(strDate, Date).Date & " " & DateTime.FromOADate(Double.Parse(strtime)).TimeOfDay.ToString
            ElseIf IsDate(strtime) Then
                dtResult = CType(strDate, Date).Date & " " & CDate(strtime).TimeOfDay.ToString
            End If
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' Delegates to BLNIFService.ValidNIF. An exception is logged and yields False.
    ''' </summary>
    Protected Function ValidateNIF(ByVal strNIF As String) As Boolean
        Dim bRV As Boolean
        Try
            Dim objNIF As New BLNIFService
            bRV = objNIF.ValidNIF(strNIF)
        Catch ex As Exception
            Logger.ErrorLog(ex)
        End Try
        Return bRV
    End Function

    ''' <summary>
    ''' Opens the existing workbook and writes "Upload Status" and "Upload Description" headers in
    ''' row 1, in the two columns after fixedColumnCount. DataTable row i goes to sheet row i+2, so
    ''' the table must keep the sheet's data-row order starting at row 2. With fixedColumnCount 10,
    ''' values land in columns 11 and 12. Returns True only after Save succeeds.
    ''' </summary>
    Protected Function WriteXLDate(ByVal strfilepath As String, ByVal dtData As DataTable, ByVal fixedColumnCount As Integer) As Boolean
        Dim bRV As Boolean

        Try
            Dim file As New FileInfo(strfilepath)

            Using Excel As New ExcelPackage(file)

                Dim wb As ExcelWorksheet = Excel.Workbook.Worksheets(1)

                ' On a sheet with no cells, Dimension is Nothing. The resulting exception is
                ' logged and the method returns False.
                Dim rowcnt As Integer = wb.Dimension.End.Row
                wb.Cells(1, fixedColumnCount + 1).Value = "Upload Status"
                wb.Cells(1, fixedColumnCount + 2).Value = "Upload Description"

                Dim index As Integer = 0


                For index = 0 To dtData.Rows.Count - 1
                    wb.Cells(index + 2, fixedColumnCount + 1).Value = dtData.Rows(index).Item("UploadStatus")
                    wb.Cells(index + 2, fixedColumnCount + 2).Value = dtData.Rows(index).Item("UploadDescription")
                Next
                Excel.Save()
            End Using


            bRV = True
        Catch ex As Exception
            Logger.ErrorLog(ex)
            bRV = False
        End Try


        Return bRV
    End Function

    ''' <summary>
    ''' The same for a table whose sheet columns come first and end before its UploadStatus column.
    ''' </summary>
    Protected Function WriteXLDate(ByVal strfilepath As String, ByVal dtData As DataTable) As Boolean
        ' IndexOf is zero-based, so it equals the number of columns before UploadStatus.
        ' UploadStatus at index 8 puts the values in sheet columns 9 and 10.
        Return WriteXLDate(strfilepath, dtData, dtData.Columns.IndexOf("UploadStatus"))
    End Function
#End Region
End Class
