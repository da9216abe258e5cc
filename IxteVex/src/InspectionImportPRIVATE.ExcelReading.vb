' Reads the first worksheet of an Excel workbook through EPPlus into a DataTable of text columns,
' one table row per sheet row below the header. Cells are read by fixed column position, so sheet
' column N goes to the table's zero-based column N-1 for the 66 import fields, and the last two
' table columns are not filled here. A sheet with fewer columns is still read: from column 50
' onward, each field except latitude and longitude is read only when the sheet's used range
' reaches its column. When columns 50 or 51 are missing, messages are appended to the caller's
' errorLog and reading continues. Empty cells become empty strings, except Price, which defaults
' to zero.
Imports System.IO
Imports OfficeOpenXml
Imports WELMERIA.Utilities

Partial Public Class InspectionImportPRIVATE
    Inherits BaseBusiness
#Region "Methods"
    ''' <summary>
    ''' To get the data from excel sheet to datatable
    ''' </summary>
    Protected Function GetXLData(ByVal strfilepath As String, ByRef errorLog As String) As DataTable

        ' FileInfo wraps the given path, and the package below opens the workbook from it. The
        ' Using block disposes the package once every row has been read.
        Dim checkFile As New FileInfo(strfilepath)
        ' The table is declared outside the Using block so it can still be returned after the
        ' package has been disposed.
        Dim excelDt As New DataTable()
        ' Create the package and make sure you wrap it in a using statement

        Using package As New ExcelPackage(checkFile)

            ' get the workbook
            Dim wb As ExcelWorkbook = package.Workbook

            ' get the first worksheet from the workbook
            Dim ws As ExcelWorksheet = wb.Worksheets(1)

            ' Dimension is the sheet's used range, and its end row bounds the row loop. Rows past
            ' the last used cell are never read. Blank rows inside the range still become table
            ' rows.
            Dim noRecords = ws.Dimension.[End].Row
            ' The end column is the rightmost used column of the whole sheet, not of each row. It
            ' drives both the warnings and the noFields guards below, so one stray cell far to the
            ' right makes every optional column readable. For example, a used range ending at
            ' column 52 fills InspectorName, CUIId and AssetNumber but leaves ImportType and the
            ' Entity, Brand and Model fields empty.
            Dim noFields = ws.Dimension.[End].Column

            ' Columns added with only a name have DataType String, so every value assigned below,
            ' numbers and the Price default included, is stored as text. The method writes each
            ' field by column name, so it does not depend on the order of these Add calls. The
            ' order still mirrors the sheet: table column index is sheet column minus one.
            excelDt.Columns.Add("FileName")
            excelDt.Columns.Add("TradingCompany")
            excelDt.Columns.Add("FileDate")
            excelDt.Columns.Add("ContactPerson")
            excelDt.Columns.Add("ContactTelephone")
            excelDt.Columns.Add("ContactEmail")
            excelDt.Columns.Add("ContactObservation")
            excelDt.Columns.Add("IssuerCompanyCode")
            excelDt.Columns.Add("CodeInspectorCompany")
            excelDt.Columns.Add("Title")
            excelDt.Columns.Add("NIF")
            excelDt.Columns.Add("Name")
            excelDt.Columns.Add("Address")
            excelDt.Columns.Add("DoorNo")
            excelDt.Columns.Add("DuplicateNo")
            excelDt.Columns.Add("Floor")
            excelDt.Columns.Add("Block")
            excelDt.Columns.Add("Location")
            excelDt.Columns.Add("PostalCode")
            excelDt.Columns.Add("County")
            excelDt.Columns.Add("Phone")
            excelDt.Columns.Add("Email")
            excelDt.Columns.Add("Observation")


            ' Sheet columns 24 to 36 feed this invoice block, which repeats the title, NIF, name,
            ' address and contact fields of columns 10 to 23 without a county field.
            excelDt.Columns.Add("InvoiceTitle")
            excelDt.Columns.Add("InvoiceNIF")
            excelDt.Columns.Add("InvoiceName")
            excelDt.Columns.Add("InvoiceAddress")
            excelDt.Columns.Add("InvoiceDoorNo")
            excelDt.Columns.Add("InvoiceDuplicateNo")
            excelDt.Columns.Add("InvoiceFloor")
            excelDt.Columns.Add("InvoiceBlock")
            excelDt.Columns.Add("InvoiceLocation")
            excelDt.Columns.Add("InvoicePostalCode")
            excelDt.Columns.Add("InvoicePhone")
            excelDt.Columns.Add("InvoiceEmail")
            excelDt.Columns.Add("InvoiceObservation")


            ' Sheet columns 37 to 49 feed the fields up to Price and are always read. The fields
            ' after Price come from columns 50 to 66, and those reads are guarded by noFields
            ' except for 63 and 64.
            excelDt.Columns.Add("InspectionRequestType")
            excelDt.Columns.Add("InstallationType")
            excelDt.Columns.Add("InspectionType")
            excelDt.Columns.Add("DistributorRequired")
            excelDt.Columns.Add("GasType")
            excelDt.Columns.Add("ScheduleDate")
            excelDt.Columns.Add("StartTime")
            excelDt.Columns.Add("EndTime")
            excelDt.Columns.Add("Distributor")
            excelDt.Columns.Add("ConsumerNo")
            excelDt.Columns.Add("SupplierNo")
            excelDt.Columns.Add("DistributorServiceNo")
            excelDt.Columns.Add("Price")
            excelDt.Columns.Add("InspectorName")
            excelDt.Columns.Add("CUIId")
            excelDt.Columns.Add("AssetNumber")
            excelDt.Columns.Add("ImportType")
            excelDt.Columns.Add("EntityName")
            excelDt.Columns.Add("EntityAddress")
            excelDt.Columns.Add("EntityDoorNbr")
            excelDt.Columns.Add("EntityLevelNbr")
            excelDt.Columns.Add("EntityPosition")
            excelDt.Columns.Add("EntityPostalCode")
            excelDt.Columns.Add("EntityLocality")
            excelDt.Columns.Add("EntityEmail")
            excelDt.Columns.Add("EntityTelephone")
            excelDt.Columns.Add("Latitude")
            excelDt.Columns.Add("Longitude")
            excelDt.Columns.Add("Brand")
            excelDt.Columns.Add("Model")
            ' UploadStatus and UploadDescription have no sheet column. This method never assigns
            ' them, so every returned row holds DBNull in both.
            excelDt.Columns.Add("UploadStatus")
            excelDt.Columns.Add("UploadDescription")

            'validate sheet Number of Columns
            If noFields < 50 Then
                ' The check appends to errorLog rather than replacing it or returning early, so
                ' text the caller passed in is kept and rows are still read afterwards. With
                ' noFields at 49 both messages are appended, at 50 only the CUI one, and at 51 or
                ' more neither. The trace log always receives the English text, whatever
                ' GetDBString returns for the key.
                errorLog = errorLog + GetDBString("msg_ImpInspectorNameColumnNotAvailable", "Inspector Name Column is not available in import excel file.")
                Logger.TraceLog("Inspector Name Column is not available in import excel file.")
            End If
            ' The two thresholds match the guards further down, where column 50 is InspectorName
            ' and column 51 is CUIId. A sheet that lacks column 52 or later produces no message at
            ' all.
            If noFields < 51 Then
                errorLog = errorLog + GetDBString("msg_ImpCUIColumnNotAvailable", "CUI Column is not available in import excel file.")
                Logger.TraceLog("CUI Column is not available in import excel file.")
            End If
            'get data from each row in excel file and add to datatable 
            For row = 2 To noRecords
                Dim dr As DataRow
                ' Row 1 is the header, so data starts at sheet row 2. Each pass builds one DataRow
                ' and adds it at the end, whether or not any of its cells had content.
                dr = excelDt.NewRow()

                ' Value is an Object, and late binding converts it to String for this test. A
                ' numeric cell such as 12 is therefore tested as "12", and a cell whose Value is
                ' Nothing counts as empty. The raw Value, not the converted string, is what gets
                ' assigned, and the string column turns it into text.
                If (Not String.IsNullOrEmpty(ws.Cells(row, 1).Value)) Then
                    dr("FileName") = ws.Cells(row, 1).Value

                Else
                    ' Empty cells get String.Empty instead of being left unset, so the fields
                    ' filled by this method never hold DBNull.
                    dr("FileName") = String.Empty
                End If

                ' Columns 2 to 48 repeat the pattern of column 1, each sheet column N going to the
                ' table column at index N-1.
                If (Not String.IsNullOrEmpty(ws.Cells(row, 2).Value)) Then
                    dr("TradingCompany") = ws.Cells(row, 2).Value

                Else
                    dr("TradingCompany") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 3).Value)) Then
                    dr("FileDate") = ws.Cells(row, 3).Value

                Else
                    dr("FileDate") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 4).Value)) Then
                    dr("ContactPerson") = ws.Cells(row, 4).Value

                Else
                    dr("ContactPerson") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 5).Value)) Then
                    dr("ContactTelephone") = ws.Cells(row, 5).Value

                Else
                    dr("ContactTelephone") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 6).Value)) Then
                    dr("ContactEmail") = ws.Cells(row, 6).Value

                Else
                    dr("ContactEmail") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 7).Value)) Then
                    dr("ContactObservation") = ws.Cells(row, 7).Value

                Else
                    dr("ContactObservation") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 8).Value)) Then
                    dr("IssuerCompanyCode") = ws.Cells(row, 8).Value

                Else
                    dr("IssuerCompanyCode") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 9).Value)) Then
                    dr("CodeInspectorCompany") = ws.Cells(row, 9).Value

                Else
                    dr("CodeInspectorCompany") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 10).Value)) Then
                    dr("Title") = ws.Cells(row, 10).Value

                Else
                    dr("Title") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 11).Value)) Then
                    dr("NIF") = ws.Cells(row, 11).Value

                Else
                    dr("NIF") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 12).Value)) Then
                    dr("Name") = ws.Cells(row, 12).Value

                Else
                    dr("Name") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 13).Value)) Then
                    dr("Address") = ws.Cells(row, 13).Value

                Else
                    dr("Address") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 14).Value)) Then
                    dr("DoorNo") = ws.Cells(row, 14).Value

                Else
                    dr("DoorNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 15).Value)) Then
                    dr("DuplicateNo") = ws.Cells(row, 15).Value

                Else
                    dr("DuplicateNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 16).Value)) Then
                    dr("Floor") = ws.Cells(row, 16).Value

                Else
                    dr("Floor") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 17).Value)) Then
                    dr("Block") = ws.Cells(row, 17).Value

                Else
                    dr("Block") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 18).Value)) Then
                    dr("Location") = ws.Cells(row, 18).Value

                Else
                    dr("Location") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 19).Value)) Then
                    dr("PostalCode") = ws.Cells(row, 19).Value

                Else
                    dr("PostalCode") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 20).Value)) Then
                    dr("County") = ws.Cells(row, 20).Value

                Else
                    dr("County") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 21).Value)) Then
                    dr("Phone") = ws.Cells(row, 21).Value

                Else
                    dr("Phone") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 22).Value)) Then
                    dr("Email") = ws.Cells(row, 22).Value

                Else
                    dr("Email") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 23).Value)) Then
                    dr("Observation") = ws.Cells(row, 23).Value

                Else
                    dr("Observation") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 24).Value)) Then
                    dr("InvoiceTitle") = ws.Cells(row, 24).Value

                Else
                    dr("InvoiceTitle") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 25).Value)) Then
                    dr("InvoiceNIF") = ws.Cells(row, 25).Value

                Else
                    dr("InvoiceNIF") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 26).Value)) Then
                    dr("InvoiceName") = ws.Cells(row, 26).Value

                Else
                    dr("InvoiceName") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 27).Value)) Then
                    dr("InvoiceAddress") = ws.Cells(row, 27).Value

                Else
                    dr("InvoiceAddress") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 28).Value)) Then
                    dr("InvoiceDoorNo") = ws.Cells(row, 28).Value

                Else
                    dr("InvoiceDoorNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 29).Value)) Then
                    dr("InvoiceDuplicateNo") = ws.Cells(row, 29).Value

                Else
                    dr("InvoiceDuplicateNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 30).Value)) Then
                    dr("InvoiceFloor") = ws.Cells(row, 30).Value

                Else
                    dr("InvoiceFloor") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 31).Value)) Then
                    dr("InvoiceBlock") = ws.Cells(row, 31).Value

                Else
                    dr("InvoiceBlock") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 32).Value)) Then
                    dr("InvoiceLocation") = ws.Cells(row, 32).Value

                Else
                    dr("InvoiceLocation") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 33).Value)) Then
                    dr("InvoicePostalCode") = ws.Cells(row, 33).Value

                Else
                    dr("InvoicePostalCode") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 34).Value)) Then
                    dr("InvoicePhone") = ws.Cells(row, 34).Value

                Else
                    dr("InvoicePhone") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 35).Value)) Then
                    dr("InvoiceEmail") = ws.Cells(row, 35).Value

                Else
                    dr("InvoiceEmail") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 36).Value)) Then
                    dr("InvoiceObservation") = ws.Cells(row, 36).Value

                Else
                    dr("InvoiceObservation") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 37).Value)) Then
                    dr("InspectionRequestType") = ws.Cells(row, 37).Value

                Else
                    dr("InspectionRequestType") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 38).Value)) Then
                    dr("InstallationType") = ws.Cells(row, 38).Value

                Else
                    dr("InstallationType") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 39).Value)) Then
                    dr("InspectionType") = ws.Cells(row, 39).Value

                Else
                    dr("InspectionType") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 40).Value)) Then
                    dr("DistributorRequired") = ws.Cells(row, 40).Value

                Else
                    dr("DistributorRequired") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 41).Value)) Then
                    dr("GasType") = ws.Cells(row, 41).Value

                Else
                    dr("GasType") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 42).Value)) Then
                    dr("ScheduleDate") = ws.Cells(row, 42).Value

                Else
                    dr("ScheduleDate") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 43).Value)) Then
                    dr("StartTime") = ws.Cells(row, 43).Value

                Else
                    dr("StartTime") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 44).Value)) Then
                    dr("EndTime") = ws.Cells(row, 44).Value

                Else
                    dr("EndTime") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 45).Value)) Then
                    dr("Distributor") = ws.Cells(row, 45).Value

                Else
                    dr("Distributor") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 46).Value)) Then
                    dr("ConsumerNo") = ws.Cells(row, 46).Value

                Else
                    dr("ConsumerNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 47).Value)) Then
                    dr("SupplierNo") = ws.Cells(row, 47).Value

                Else
                    dr("SupplierNo") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 48).Value)) Then
                    dr("DistributorServiceNo") = ws.Cells(row, 48).Value

                Else
                    dr("DistributorServiceNo") = String.Empty
                End If

                ' Price is tested differently from the other fields. Its value is trimmed, so a
                ' cell holding only spaces counts as empty here, while any other field would keep
                ' those spaces as text. The Nothing check comes first because ToString is then
                ' called on the value.
                If (ws.Cells(row, 49).Value IsNot Nothing AndAlso Not String.IsNullOrEmpty(ws.Cells(row, 49).Value.ToString().Trim())) Then
                    dr("Price") = ws.Cells(row, 49).Value

                Else
                    ' An empty Price defaults to the number 0.0, which the string column stores as
                    ' text. Every other empty field becomes an empty string instead.
                    dr("Price") = 0.0
                End If

                ' Latitude and longitude come from columns 63 and 64 with no noFields guard. When
                ' the used range ends earlier, these cells lie outside it, hold no value and take
                ' the empty branch.
                If (Not String.IsNullOrEmpty(ws.Cells(row, 63).Value)) Then
                    dr("Latitude") = ws.Cells(row, 63).Value

                Else
                    dr("Latitude") = String.Empty
                End If

                If (Not String.IsNullOrEmpty(ws.Cells(row, 64).Value)) Then
                    dr("Longitude") = ws.Cells(row, 64).Value

                Else
                    dr("Longitude") = String.Empty
                End If


                ' Every guarded read below follows the same pattern. When the used range stops
                ' before the column, the field is set to String.Empty without touching the cell.
                ' Otherwise the cell is read exactly as the fixed columns are.
                If noFields >= 50 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 50).Value)) Then
                        dr("InspectorName") = ws.Cells(row, 50).Value

                    Else
                        dr("InspectorName") = String.Empty
                    End If
                Else
                    dr("InspectorName") = String.Empty
                End If

                ' This guard is separate from the one for column 50. A sheet ending at column 50
                ' gets its InspectorName but an empty CUIId, which matches the single CUI warning
                ' appended above.
                If noFields >= 51 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 51).Value)) Then
                        dr("CUIId") = ws.Cells(row, 51).Value

                    Else
                        dr("CUIId") = String.Empty
                    End If
                Else
                    dr("CUIId") = String.Empty
                End If

                ' Column 52 is not covered by the warnings above. A sheet ending at column 51 gets
                ' an empty AssetNumber with no message in errorLog.
                If noFields >= 52 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 52).Value)) Then
                        dr("AssetNumber") = ws.Cells(row, 52).Value

                    Else
                        dr("AssetNumber") = String.Empty
                    End If
                Else
                    dr("AssetNumber") = String.Empty
                End If

                ' Columns 54 to 62 fill the Entity fields in sheet order. Column 53 is read
                ' further down, but every write goes by column name, so the order of these blocks
                ' has no effect on the finished row.
                If noFields >= 54 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 54).Value)) Then
                        dr("EntityName") = ws.Cells(row, 54).Value

                    Else
                        dr("EntityName") = String.Empty
                    End If
                Else
                    dr("EntityName") = String.Empty
                End If

                If noFields >= 55 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 55).Value)) Then
                        dr("EntityAddress") = ws.Cells(row, 55).Value

                    Else
                        dr("EntityAddress") = String.Empty
                    End If
                Else
                    dr("EntityAddress") = String.Empty
                End If

                If noFields >= 56 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 56).Value)) Then
                        dr("EntityDoorNbr") = ws.Cells(row, 56).Value

                    Else
                        dr("EntityDoorNbr") = String.Empty
                    End If
                Else
                    dr("EntityDoorNbr") = String.Empty
                End If

                If noFields >= 57 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 57).Value)) Then
                        dr("EntityLevelNbr") = ws.Cells(row, 57).Value

                    Else
                        dr("EntityLevelNbr") = String.Empty
                    End If
                Else
                    dr("EntityLevelNbr") = String.Empty
                End If

                If noFields >= 58 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 58).Value)) Then
                        dr("EntityPosition") = ws.Cells(row, 58).Value

                    Else
                        dr("EntityPosition") = String.Empty
                    End If
                Else
                    dr("EntityPosition") = String.Empty
                End If


                If noFields >= 59 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 59).Value)) Then
                        dr("EntityPostalCode") = ws.Cells(row, 59).Value

                    Else
                        dr("EntityPostalCode") = String.Empty
                    End If
                Else
                    dr("EntityPostalCode") = String.Empty
                End If


                If noFields >= 60 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 60).Value)) Then
                        dr("EntityLocality") = ws.Cells(row, 60).Value

                    Else
                        dr("EntityLocality") = String.Empty
                    End If
                Else
                    dr("EntityLocality") = String.Empty
                End If


                If noFields >= 61 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 61).Value)) Then
                        dr("EntityEmail") = ws.Cells(row, 61).Value

                    Else
                        dr("EntityEmail") = String.Empty
                    End If
                Else
                    dr("EntityEmail") = String.Empty
                End If


                If noFields >= 62 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 62).Value)) Then
                        dr("EntityTelephone") = ws.Cells(row, 62).Value

                    Else
                        dr("EntityTelephone") = String.Empty
                    End If
                Else
                    dr("EntityTelephone") = String.Empty
                End If


                ' ImportType comes from column 53 and needs the used range to reach it. A sheet
                ' ending at column 52 leaves it empty even though AssetNumber was filled.
                If noFields >= 53 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 53).Value)) Then
                        dr("ImportType") = ws.Cells(row, 53).Value

                    Else
                        dr("ImportType") = String.Empty
                    End If
                Else
                    dr("ImportType") = String.Empty
                End If


                ' Brand and Model sit at columns 65 and 66, after the unguarded coordinate
                ' columns. A sheet whose used range ends at column 64 fills both coordinates but
                ' leaves Brand and Model empty.
                If noFields >= 65 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 65).Value)) Then
                        dr("Brand") = ws.Cells(row, 65).Value

                    Else
                        dr("Brand") = String.Empty
                    End If
                Else
                    dr("Brand") = String.Empty
                End If

                If noFields >= 66 Then
                    If (Not String.IsNullOrEmpty(ws.Cells(row, 66).Value)) Then
                        dr("Model") = ws.Cells(row, 66).Value

                    Else
                        dr("Model") = String.Empty
                    End If
                Else
                    dr("Model") = String.Empty
                End If

                ' No row is ever skipped, so zero-based table row i comes from sheet row i + 2.
                ' For example, table row 0 holds sheet row 2, and blank rows inside the used range
                ' keep their place.
                excelDt.Rows.Add(dr)

            Next

        End Using

        ' The package was disposed at End Using. Only the DataTable filled during the loop is
        ' handed back, with 68 text columns, 66 of them set in every row.
        Return excelDt
    End Function
#End Region

End Class
