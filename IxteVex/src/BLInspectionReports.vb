Imports BralaVex
Imports System.Text
Imports LORLARIA.TranslationLayer.Translation
Imports System.Data
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Linq.Dynamic.Core
''' <summary>
''' Each instance is one report row projected from the inspection report view, and the instance
''' methods build, total, page and export those rows. The private GetInspectionList composes an
''' IQueryable from the filter arguments. GetInspectionAmount, the paged GetInspectionList and
''' GetInspectionListExportExcel each apply an optional dynamic-LINQ filter string on top of that
''' query, then sum, count and page, or write a workbook.
''' </summary>
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class BLInspectionReports
    Inherits BaseBusiness


#Region "Constructor"
    ''' <summary>
    ''' The projection in the private GetInspectionList creates rows through this parameterless
    ''' constructor with an object initializer.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Filled from the view's AgendamentorId, which is also the key the query sorts by, so paging
    ''' order follows it.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property ScheduleID As Long?

    <System.Runtime.Serialization.DataMember()>
    Public Property ExecutionID As Long?

    <System.Runtime.Serialization.DataMember()>
    Public Property Inspector As String

    <System.Runtime.Serialization.DataMember()>
    Public Property RequerenteNome As String

    ''' <summary>
    ''' Display reference chosen by ReferenceValue: the inspection code, else the object code, else
    ''' the project code, else an empty string.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property AgenCode As String

    <System.Runtime.Serialization.DataMember()>
    Public Property AssetNumber As String

    ''' <summary>
    ''' Preformatted schedule date text taken as is from the view; ScheduleDateFilter carries the
    ''' same moment as a real DateTime.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property ScheduleDate As String

    <System.Runtime.Serialization.DataMember()>
    Public Property ScheduleTime As String

    <System.Runtime.Serialization.DataMember()>
    Public Property StartDate As String

    <System.Runtime.Serialization.DataMember()>
    Public Property InspectionTime As String

    ''' <summary>
    ''' Raw schedule timestamp. AddLevelToDataTable splits it into a short date string and an HH:mm
    ''' time string, and leaves both empty when it is Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property ScheduleDateFilter As Date?

    ''' <summary>
    ''' Raw inspection timestamp, split into date and time text by AddLevelToDataTable in the same
    ''' way as ScheduleDateFilter.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property InspectionDateFilter As Date?

    <System.Runtime.Serialization.DataMember()>
    Public Property Natureza As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Address As String

    ''' <summary>
    ''' Locality of the inspection address; AddLevelToDataTable appends it to dbAddressResult after
    ''' a comma.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAddressLocalidade As String

    <System.Runtime.Serialization.DataMember()>
    Public Property DistributorName As String

    ''' <summary>
    ''' Inspection price from the view. GetInspectionAmount sums this property, and the price filter
    ''' compares against the same source column.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property Price() As Decimal

    <System.Runtime.Serialization.DataMember()>
    Public Property ZipCode As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Floor As String

    <System.Runtime.Serialization.DataMember()>
    Public Property block As String

    <System.Runtime.Serialization.DataMember()>
    Public Property DoorNo As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Country As String

    <System.Runtime.Serialization.DataMember()>
    Public Property CertificateNumber As String

    ''' <summary>
    ''' Not read from the view: the projection computes it per row from the checklist execution
    ''' through BLCheckListExecution.GetInspectionResult.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property Resultvalue() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property InspectionType() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property District() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property County() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Email() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Telefone() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property InvoiceClientName() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property ExpirationDate() As Date?

    <System.Runtime.Serialization.DataMember()>
    Public Property StateInspection() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Product() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property Checklist() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property InspectorName() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property ObjectRegion() As String

    ''' <summary>
    ''' Filled from the view's InvoiceClient_Name.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property CameraName() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbInvoiceAddress() As String

    ''' <summary>
    ''' Filled from ObjectCounty, the column that the county hall text filter searches.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property CountyHall() As String

    ''' <summary>
    ''' Filled from the view's InvoiceRegion, the same column the invoice region text filter
    ''' searches.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property HouseRegion() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property dbInvoiceLocalidate() As String

    ''' <summary>
    ''' Inspection street address, kept apart from its locality so the two can be joined for export.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbAddressResult() As String

    <System.Runtime.Serialization.DataMember()>
    Public Property SupplierNo As String

    <System.Runtime.Serialization.DataMember()>
    Public Property ServiceNo As String

    <System.Runtime.Serialization.DataMember()>
    Public Property CuiId As String

    <System.Runtime.Serialization.DataMember()>
    Public Property ConsumerNo As String
#End Region

    ''' <summary>
    ''' Returns the total Price of every row that passes the same filters the report list uses, so
    ''' the figure matches the rows a caller would page through. filterContition is a
    ''' System.Linq.Dynamic.Core expression over this class's property names. An empty string skips
    ''' it, and so does Nothing, because VB string equality treats Nothing as empty.
    ''' </summary>
    Public Function GetInspectionAmount(ByVal technicianId As Long, ByVal filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal ResultValue As String, ByVal DateValue As String, ByVal DateValidate As String, ByVal pricedetails As Decimal, ByVal FilterBySchedueDate As Boolean, ByVal Startdate As String, ByVal ID_Product As Long, ByVal ID_Status As Long, ByVal Search As String, ByVal InvoiceAddressSearch As String, ByVal delegationAddressId As Integer, ByVal txtRefrencia As String, ByVal txtObjectRegion As String, ByVal txtInvoiceRegion As String, ByVal txtCountyHall As String) As Decimal
        Dim totalAccountValue As Decimal?
        Using dc As New BrareVio
            If filterContition = String.Empty Then
                ' Price is lifted to Decimal? before Sum, so an empty result can come back as
                ' Nothing instead of failing the conversion to a non-nullable value.
                totalAccountValue = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall) Select CType(a.Price, Decimal?)).Sum()
            Else
                totalAccountValue = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall).Where(filterContition) Select CType(a.Price, Decimal?)).Sum()
            End If
            ' Turns the no-rows case into 0 before the nullable total is narrowed to the Decimal
            ' return type.
            If totalAccountValue Is Nothing Then
                totalAccountValue = 0
            End If
        End Using
        Return totalAccountValue
    End Function
    ''' <summary>
    ''' Returns one page of report rows and, through recordCount, the total number of matching rows
    ''' before paging. pageIndex is zero-based: pageIndex 2 with pageSize 25 skips 50 rows and
    ''' returns rows 51 to 75 in AgendamentorId order. The count and the page are two separate
    ''' queries, each built from a fresh call to the private GetInspectionList on the same context.
    ''' When the count is 0, the page query is skipped and an empty list is returned.
    ''' </summary>
    Public Function GetInspectionList(ByVal technicianId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal ResultValue As String, ByVal DateValue As String, ByVal DateValidate As String, ByVal pricedetails As Decimal, ByVal FilterBySchedueDate As Boolean, ByVal Startdate As String, ByVal ID_Product As Long, ByVal ID_Status As Long, ByVal Search As String, ByVal InvoiceAddressSearch As String, ByVal delegationAddressId As Integer, ByVal txtRefrencia As String, ByVal txtObjectRegion As String, ByVal txtInvoiceRegion As String, ByVal txtCountyHall As String) As List(Of BLInspectionReports)
        Dim rtn As New List(Of BLInspectionReports)
        Using dc As New BrareVio
            If filterContition = String.Empty Then
                recordCount = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall)).Count
                If recordCount > 0 Then
                    rtn = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall) Select a).Skip(pageIndex * pageSize).Take(pageSize).ToList
                End If
            Else
                ' Same count-then-page sequence, with the caller's dynamic filter applied after
                ' the projection. Its terms must therefore name BLInspectionReports properties
                ' such as Price or Inspector, not view columns.
                recordCount = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall).Where(filterContition)).Count
                If recordCount > 0 Then
                    rtn = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, ResultValue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall).Where(filterContition) Select a).Skip(pageIndex * pageSize).Take(pageSize).ToList()
                End If
            End If
        End Using
        Return rtn
    End Function
    ''' <summary>
    ''' Writes every matching row, unpaged, to a new .xlsx file in the temp folder and returns its
    ''' full path; nothing here deletes the file. The saved grid setup for the technician decides
    ''' which columns appear and in what order. Only visible columns are kept, they follow the order
    ''' of that list, and each header is replaced by its translation. The caller supplies the data
    ''' context and keeps it open for the call.
    ''' </summary>
    Public Function GetInspectionListExportExcel(ByVal dc As BrareVio, ByVal technicianId As Long, ByVal filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal resultvalue As String, ByVal DateValue As String, ByVal DateValidate As String, ByVal pricedetails As Decimal, ByVal FilterBySchedueDate As Boolean, ByVal Startdate As String, ByVal ID_Product As Long, ByVal ID_Status As Long, ByVal Search As String, ByVal InvoiceAddressSearch As String, ByVal delegationAddressId As Integer, ByVal txtRefrencia As String, ByVal txtObjectRegion As String, ByVal txtInvoiceRegion As String, ByVal txtCountyHall As String, ByVal pageSize As Integer) As String

        Dim fileName As String
        Dim lstinspectionreports As New List(Of BLInspectionReports)
        Dim UDGGridColumns As New BLGridColumns
        Dim ColumnNames As New List(Of BLGridColumns)
        ' Loads the saved grid column setup for this grid key and technician. A column survives
        ' only if its dbColumnName matches a DataTable column name built further down.
        ColumnNames = UDGGridColumns.GetGridColumn("3", CInt(technicianId), Nothing)

        Dim modifiedColumnNames As List(Of String) = (From a In ColumnNames Where a.dbVisible = True Select a.dbColumnName).ToList()


        ' Created outside the Try so that the Finally block disposes it whether saving succeeds or
        ' throws.
        Dim pck As New OfficeOpenXml.ExcelPackage
        Try

        Dim e As New ExportExcel()
        pck.Workbook.Properties.Author = "Welmeria"

        Dim ws As OfficeOpenXml.ExcelWorksheet = pck.Workbook.Worksheets.Add("Inspections")

        If filterContition = String.Empty Then
            ' Materializes the full filtered result with no Skip or Take, so wide date ranges
            ' produce large files.
            lstinspectionreports = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, resultvalue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall)).ToList()
        Else
            lstinspectionreports = (From a In GetInspectionList(dc, technicianId, InspectionFromDate, InspectionToDate, resultvalue, DateValue, DateValidate, pricedetails, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall).Where(filterContition)).ToList()
        End If

        ' ToDataTable turns the list into a table; the reorder, rename and remove steps below all
        ' work on its column names.
        Dim dataTable As DataTable = lstinspectionreports.ToDataTable()
        Dim columnsNotFound As New List(Of String)
        Dim ordinalValue As Integer = 0
        ' Moves each visible column that exists in the table to the next position from 0, so
        ' visible columns lead in grid order. A name with no matching column does not use up a
        ' position: visible [Price, Missing, AgenCode] puts Price at 0 and AgenCode at 1.
        For Each columnName In modifiedColumnNames
            If dataTable.Columns(columnName) IsNot Nothing Then
                dataTable.Columns(columnName).SetOrdinal(ordinalValue)
                ordinalValue = ordinalValue + 1
            End If
        Next

        ' Hidden columns are only collected here and are removed in a later loop, because removing
        ' from the Columns collection while enumerating it would break the enumeration. Visible
        ' columns are renamed in place to the translation of "lbl_" plus the name, with the raw
        ' name as fallback.
        For Each o In dataTable.Columns
            If Not modifiedColumnNames.Contains(o.ColumnName) Then
                columnsNotFound.Add(o.ColumnName)
            Else
                o.ColumnName = LORLARIA.TranslationLayer.Translation.GetString("lbl_" + o.ColumnName, o.ColumnName)
            End If
        Next

        For Each m In columnsNotFound
            dataTable.Columns.Remove(m)
        Next

        ' The header goes into row 1 and data starts at row 2; the formatting ranges below rely on
        ' this layout.
        ws.Cells("A1").LoadFromDataTable(dataTable, True, OfficeOpenXml.Table.TableStyles.None)

        ' Restarts as a 1-based sheet column counter. After the reorder and removal, the Nth
        ' DataTable column sits in sheet column N.
        ordinalValue = 0
        For Each o In dataTable.Columns
            ordinalValue = ordinalValue + 1
            ' DateTime columns get a date-and-time format over the header plus all data rows: with
            ' 10 rows, the range is rows 1 to 11 of that column.
            If dataTable.Columns.Item(o.ColumnName).DataType.ToString() = "System.DateTime" Then
                Using rng = ws.Cells(1, ordinalValue, dataTable.Rows.Count + 1, ordinalValue)
                    rng.Style.Numberformat.Format = "dd/MM/yyyy HH:mm"
                End Using
            End If
        Next

        ' Styles the header row across every remaining column. AutoFitColumns here measures only
        ' the header cells in this range.
        Using rng = ws.Cells(1, 1, 1, dataTable.Columns.Count)
            rng.Style.Font.Bold = True
            rng.AutoFitColumns()
            rng.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
            rng.Style.Fill.BackgroundColor.SetColor(Drawing.Color.DarkGray)
            rng.Style.Font.Color.SetColor(Drawing.Color.Black)
        End Using

        ' GetTempPath ends with a directory separator, so plain concatenation forms a valid path.
        ' The GUID name keeps simultaneous exports from overwriting each other.
        fileName = IO.Path.GetTempPath
        fileName = (String.Format("{0}{1}{2}", fileName, Guid.NewGuid.ToString(), ".xlsx"))
        Dim newFile As New System.IO.FileInfo(fileName)
        pck.SaveAs(newFile)

        Finally
            ' Runs after SaveAs and also after any failure; on failure the exception propagates
            ' and no path is returned.
            pck.Dispose()
        End Try

        Return fileName
    End Function
    ''' <summary>
    ''' Export entry point for callers without a data context. It opens a context, lets
    ''' GetInspectionListExportExcel write the workbook, and closes the context only after the rows
    ''' have been read. Despite sharing its name with the list methods, it returns the path of the
    ''' temp .xlsx file.
    ''' </summary>
    Public Function GetInspectionList(ByVal technicianId As Long, ByVal filterContition As String, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal resultvalue As String, ByVal DateValue As String, ByVal DateValidate As String, ByVal price As Decimal, ByVal FilterBySchedueDate As Boolean, ByVal Startdate As String, ByVal ID_Product As Long, ByVal ID_Status As Long, ByVal Search As String, ByVal InvoiceAddressSearch As String, ByVal delegationAddressId As Integer, ByVal txtRefrencia As String, ByVal txtObjectRegion As String, ByVal txtInvoiceRegion As String, ByVal txtCountyHall As String, ByVal pageSize As Integer) As String
        ' Variables
        Dim fileName As String
        Using dc As New BrareVio
            fileName = GetInspectionListExportExcel(dc, technicianId, filterContition, InspectionFromDate, InspectionToDate, resultvalue, DateValue, DateValidate, price, FilterBySchedueDate, Startdate, ID_Product, ID_Status, Search, InvoiceAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall, pageSize)
        End Using

        Return fileName
    End Function

    ''' <summary>
    ''' Maps one report row to an ExportInspectionReport, turning the nullable timestamps into
    ''' separate date and time strings and joining each address with its locality. Dates use the
    ''' current culture's short date pattern and times use HH:mm, so a time of 14:05 becomes
    ''' "14:05". A missing timestamp leaves both its strings empty. Price is converted with CStr,
    ''' which also follows the current culture.
    ''' </summary>
    Private Function AddLevelToDataTable(ByVal level As BLInspectionReports) As ExportInspectionReport
        Dim exportRow As ExportInspectionReport
        Try
            Dim ScheduleDate As String = String.Empty
            Dim InspectionDate As String = String.Empty
            Dim ScheduleTime As String = String.Empty
            Dim InspectionTime As String = String.Empty

            If level.ScheduleDateFilter.HasValue Then
                ScheduleDate = level.ScheduleDateFilter.Value.ToShortDateString
            End If
            If level.ScheduleDateFilter.HasValue Then
                ScheduleTime = level.ScheduleDateFilter.Value.ToString("HH:mm")
            End If
            If level.InspectionDateFilter.HasValue Then
                InspectionDate = level.InspectionDateFilter.Value.ToShortDateString
            End If
            If level.InspectionDateFilter.HasValue Then
                InspectionTime = level.InspectionDateFilter.Value.ToString("HH:mm")
            End If

            ' Address parts are joined as street + ", " + locality, so "Street 1" and "Town" give
            ' "Street 1, Town". VB string concatenation treats Nothing as empty, so a missing
            ' locality leaves a trailing comma instead of failing.
            exportRow = New ExportInspectionReport() With {.AgenCode = level.AgenCode, .AssetNumber = level.AssetNumber, .InspectionType = level.InspectionType, .Natureza = level.Natureza, .ScheduleDate = ScheduleDate, .ScheduleTime = ScheduleTime, .StartDate = InspectionDate, .InspectionTime = InspectionTime, .Resultvalue = level.Resultvalue, .Inspector = level.Inspector, .RequerenteNome = level.RequerenteNome, .dbAddressResult = level.dbAddressResult + ", " + level.dbAddressLocalidade, .Email = level.Email, .Telefone = level.Telefone, .ExpirationDate = level.ExpirationDate, .ObjectRegion = level.ObjectRegion, .DistributorName = level.DistributorName, .CertificateNumber = level.CertificateNumber, .Price = CStr(level.Price), .Product = level.Product, .Checklist = level.Checklist, .StateInspection = level.StateInspection, .CameraName = level.CameraName, .dbInvoiceAddress = level.dbInvoiceAddress + ", " + level.dbInvoiceLocalidate, .CountyHall = level.CountyHall, .HouseRegion = level.HouseRegion, .SupplierNo = level.SupplierNo, .ServiceNo = level.ServiceNo, .CuiId = level.CuiId, .ConsumerNo = level.ConsumerNo}
        Catch ex As Exception
            Throw ex
        End Try
        Return exportRow
    End Function


    ''' <summary>
    ''' Builds the shared report query over VW_InspectionReportLists without running it; the public
    ''' methods start from this query. Each optional filter is added only when its argument is set:
    ''' 0 or an empty string means no filter, and resultvalue also accepts "0" for that. Cancelled
    ''' projects, objects and schedules are excluded unconditionally. The result is ordered by
    ''' AgendamentorId and projected into BLInspectionReports rows.
    ''' </summary>
    Private Function GetInspectionList(ByVal dataContext As BrareVio, ByVal technicianID As Long, ByVal InspectionFromDate As Date, ByVal InspectionToDate As Date, ByVal resultvalue As String, ByVal DateValue As String, ByVal DateValidate As String, ByVal price As Decimal, ByVal FilterBySchedueDate As Boolean, ByVal Startdate As String, ByVal ID_Product As Long, ByVal ID_Status As Long, ByVal Search As String, ByVal InvoiceAddressSearch As String, ByVal delegationAddressId As Integer, ByVal txtRefrencia As String, ByVal txtObjectRegion As String, ByVal txtInvoiceRegion As String, ByVal txtCountyHall As String) As IQueryable(Of BLInspectionReports)
        Dim inspectionReportList = From VW In dataContext.VW_InspectionReportLists
                                   Select VW

        If technicianID > 0 Then
            ' Limits rows to the products that BLEmployeeServices.GetEmployeeProducts returns for
            ' the employee, matched on Product_Id. CInt throws OverflowException if technicianID
            ' exceeds the Integer range.
            inspectionReportList = inspectionReportList.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(CInt(technicianID)).Contains(a.Product_Id))
        End If
        If delegationAddressId > 0 Then
            ' Restricts rows to one client address when a positive id is given.
            inspectionReportList = inspectionReportList.Where(Function(a) (a.ClientAddressId_DormeVelClientAddress = delegationAddressId))
        End If
        If ID_Product > 0 Then
            inspectionReportList = inspectionReportList.Where(Function(a) (a.Product_Id = ID_Product))
        End If
        ' Only positive status ids filter. Choosing ProjectCancelled widens the match to the other
        ' two cancelled statuses, and ProjectCreated also matches ObjectCreated; any other id must
        ' match Status_Id exactly. This filter tests Status_Id only, while the exclusions further
        ' down test the separate project, object and schedule status columns.
        If ID_Status <> Nothing And ID_Status > 0 Then
            If ID_Status = BLStatusInformation.StatusInformation.ProjectCancelled Then
                inspectionReportList = inspectionReportList.Where(Function(a) (a.Status_Id = ID_Status Or a.Status_Id = BLStatusInformation.StatusInformation.ProcessosCancelled Or a.Status_Id = BLStatusInformation.StatusInformation.ScheduleCancelled))
            ElseIf ID_Status = BLStatusInformation.StatusInformation.ProjectCreated Then
                inspectionReportList = inspectionReportList.Where(Function(a) (a.Status_Id = ID_Status Or a.Status_Id = BLStatusInformation.StatusInformation.ObjectCreated))
            Else
                inspectionReportList = inspectionReportList.Where(Function(a) (a.Status_Id = ID_Status))
            End If
        End If
        If FilterBySchedueDate Then
            ' Schedule mode: a row's date is its Schedule_DateTime, or ProjectCreationDate when it
            ' has no schedule. The upper bound is the exclusive midnight after InspectionToDate,
            ' so the whole last day counts: a range ending on the 10th at 00:00 keeps anything
            ' before the 11th at 00:00.
            inspectionReportList = inspectionReportList.Where(Function(a) (a.Schedule_DateTime.GetValueOrDefault(CType(a.ProjectCreationDate, Date)) >= InspectionFromDate AndAlso a.Schedule_DateTime.GetValueOrDefault(CType(a.ProjectCreationDate, Date)) < InspectionToDate.AddDays(1)))
        Else
            ' Inspection mode compares Inspection_DateTime with the same whole-day range. A row
            ' with no inspection time fails both comparisons and is dropped.
            inspectionReportList = inspectionReportList.Where(Function(a) (a.Inspection_DateTime >= CType(InspectionFromDate, Date?) AndAlso a.Inspection_DateTime < CType(InspectionToDate.AddDays(1), Date?))).OrderBy(Function(a) a.Inspection_Date)
        End If
        ' Exact match on the result display text; "0" or an empty value means any result.
        If resultvalue <> "0" AndAlso Not String.IsNullOrEmpty(resultvalue) Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.Result_DisplayText = resultvalue)
        End If
        If Not String.IsNullOrEmpty(txtRefrencia) Then
            ' A reference matches if it is a substring of any of the project, object or inspection
            ' codes.
            inspectionReportList = inspectionReportList.Where(Function(a) a.Project_Code.Contains(txtRefrencia) OrElse a.ProjectObject_Code.Contains(txtRefrencia) OrElse a.Inspection_Code.Contains(txtRefrencia))
        End If
        If Search <> String.Empty AndAlso Search <> Nothing Then
            ' Address and locality are joined with a space before the substring test, so a term
            ' made of a street plus its town can match across both fields.
            inspectionReportList = inspectionReportList.Where(Function(a) (a.InspectionAddress + " " + a.InspectionLocation).Contains(Search))
        End If
        If InvoiceAddressSearch <> String.Empty AndAlso InvoiceAddressSearch <> Nothing Then
            ' Same joined substring test on the invoice address and its locality.
            inspectionReportList = inspectionReportList.Where(Function(a) (a.InvoiceAddress + " " + a.InvoiceLocation).Contains(InvoiceAddressSearch))
        End If
        ' Substring filters on object region, invoice region and object county follow; each
        ' applies only when its text is non-empty.
        If Not String.IsNullOrEmpty(txtObjectRegion) Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.ObjectRegion_Name.Contains(txtObjectRegion))
        End If
        If Not String.IsNullOrEmpty(txtInvoiceRegion) Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.InvoiceRegion.Contains(txtInvoiceRegion))
        End If
        If Not String.IsNullOrEmpty(txtCountyHall) Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.ObjectCounty.Contains(txtCountyHall))
        End If

        ' Drops rows whose project status is any of the three cancelled statuses. The comparison
        ' yields Nothing when Project_StatusID is null, and If(..., False) turns that into False,
        ' so rows without a project status are dropped too.
        inspectionReportList = inspectionReportList.Where(Function(a) If(((a.Project_StatusID <> CType(BLStatusInformation.StatusInformation.ProcessosCancelled, Integer?) And a.Project_StatusID <> CType(BLStatusInformation.StatusInformation.ProjectCancelled, Integer?)) And a.Project_StatusID <> CType(BLStatusInformation.StatusInformation.ScheduleCancelled, Integer?)), False))
        ' Same rule for the object status: a cancelled or null object status removes the row.
        inspectionReportList = inspectionReportList.Where(Function(a) If(((a.ProjectObject_StatusID <> CType(BLStatusInformation.StatusInformation.ProcessosCancelled, Integer?) And a.ProjectObject_StatusID <> CType(BLStatusInformation.StatusInformation.ProjectCancelled, Integer?)) And a.ProjectObject_StatusID <> CType(BLStatusInformation.StatusInformation.ScheduleCancelled, Integer?)), False))
        ' The schedule status rule differs: the Schedule_StatusID Is Nothing branch keeps rows
        ' that have no schedule status, so only cancelled schedules are removed.
        inspectionReportList = inspectionReportList.Where(Function(a) If(((((a.Schedule_StatusID <> CType(BLStatusInformation.StatusInformation.ProcessosCancelled, Integer?) And a.Schedule_StatusID <> CType(BLStatusInformation.StatusInformation.ProjectCancelled, Integer?)) And a.Schedule_StatusID <> CType(BLStatusInformation.StatusInformation.ScheduleCancelled, Integer?))) OrElse (a.Schedule_StatusID Is Nothing)), False))

        ' Keeps rows scheduled on the same calendar day as DateValue, ignoring the time of day.
        ' Rows without a schedule time are excluded. DateValue is parsed with Convert.ToDateTime
        ' under the current culture, so text it cannot parse throws once the query runs.
        If DateValue <> String.Empty Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.Schedule_DateTime IsNot Nothing AndAlso _
                                                                   (a.Schedule_DateTime.Value.Day = Convert.ToDateTime(DateValue).Day AndAlso _
                                                                   a.Schedule_DateTime.Value.Month = Convert.ToDateTime(DateValue).Month AndAlso _
                                                                   a.Schedule_DateTime.Value.Year = Convert.ToDateTime(DateValue).Year))
        End If
        If DateValidate <> String.Empty Then
            ' Same calendar-day match against the validity date given in DateValidate.
            inspectionReportList = inspectionReportList.Where(Function(a) a.Validity_Date IsNot Nothing AndAlso _
                                                                  (a.Validity_Date.Value.Day = Convert.ToDateTime(DateValidate).Day AndAlso _
                                                                  a.Validity_Date.Value.Month = Convert.ToDateTime(DateValidate).Month AndAlso _
                                                                   a.Validity_Date.Value.Year = Convert.ToDateTime(DateValidate).Year))
        End If

        If Startdate <> String.Empty Then
            ' Same calendar-day match against the inspection timestamp given in Startdate.
            inspectionReportList = inspectionReportList.Where(Function(a) a.Inspection_DateTime IsNot Nothing AndAlso _
                                                                  (a.Inspection_DateTime.Value.Day = Convert.ToDateTime(Startdate).Day AndAlso _
                                                                  a.Inspection_DateTime.Value.Month = Convert.ToDateTime(Startdate).Month AndAlso _
                                                                   a.Inspection_DateTime.Value.Year = Convert.ToDateTime(Startdate).Year))
        End If
        ' A positive price keeps only rows with exactly that InspectionPrice; 0 or less means no
        ' price filter.
        If price > 0 Then
            inspectionReportList = inspectionReportList.Where(Function(a) a.InspectionPrice = price)
        End If

        ' The paging in the public list method relies on this final ordering by AgendamentorId. In
        ' the projection, ReferenceValue chooses AgenCode, and Resultvalue comes from a
        ' BLCheckListExecution lookup per row, with a missing ExecutionID passed as 0. Dynamic
        ' filters applied later by callers see these projected property names.
        Return (From a In inspectionReportList.OrderBy(Function(a) a.AgendamentorId)
                Select New BLInspectionReports With {
                    .Address = a.ObjectAddress,
                    .dbAddressResult = a.InspectionAddress,
                    .dbAddressLocalidade = a.InspectionLocation,
                    .DoorNo = a.ObjectDoorNo,
                    .Floor = a.ObjectFloor,
                    .block = a.ObjectBlock,
                    .Email = a.ObjectEMail,
                    .Telefone = a.ObjectTelephone,
                    .ZipCode = a.ObejctPostalCode,
                    .InspectionType = a.RequestType,
                    .ScheduleID = a.AgendamentorId,
                    .ScheduleDate = a.Schedule_Date,
                    .ScheduleTime = a.Schedule_Time,
                    .ScheduleDateFilter = a.Schedule_DateTime,
                    .StartDate = a.Inspection_Date,
                    .InspectionTime = a.Inspection_Time,
                    .InspectionDateFilter = a.Inspection_DateTime,
                    .Inspector = a.Inspector_Name,
                    .Natureza = a.Instalation_Type,
                    .RequerenteNome = a.NameofEstablishment,
                    .DistributorName = a.Distributor_Name,
                    .District = a.District_Desc,
                    .AgenCode = ReferenceValue(a.Inspection_Code, a.ProjectObject_Code, a.Project_Code),
                    .Price = a.InspectionPrice,
                    .Resultvalue = (New BLCheckListExecution).GetInspectionResult(a.ExecutionID.GetValueOrDefault(0)),
                    .Product = a.ProductName,
                    .Checklist = a.ChecklistName,
                    .ExpirationDate = a.Validity_Date,
                    .ObjectRegion = a.ObjectRegion_Name,
                    .HouseRegion = a.InvoiceRegion,
                    .CameraName = a.InvoiceClient_Name,
                    .dbInvoiceAddress = a.InvoiceAddress,
                    .dbInvoiceLocalidate = a.InvoiceLocation,
                    .CountyHall = a.ObjectCounty,
                    .SupplierNo = a.Supplier_No,
                    .ServiceNo = a.Service_No,
                    .CuiId = a.CUI_Id,
                    .ConsumerNo = a.Consumer_No,
                    .StateInspection = a.StatusInformation,
                    .AssetNumber = a.ObjectAssetNumber,
                    .ExecutionID = a.ExecutionID,
                    .CertificateNumber = a.Certificate_Number})
    End Function

#Region "Other Functions"

    ''' <summary>
    ''' Returns the first non-empty of its three arguments in order, or an empty string when all
    ''' three are Nothing or empty. The projection passes the inspection, object and project codes
    ''' in that order, so ("", "OBJ-7", "PRJ-3") gives "OBJ-7".
    ''' </summary>
    Public Shared Function ReferenceValue(ByVal strAgenCode As String, ByVal strProcessCode As String, ByVal strProjectcode As String) As String
        Dim deferenceValue As String = String.Empty
        If Not String.IsNullOrEmpty(strAgenCode) Then
            deferenceValue = strAgenCode
        ElseIf Not String.IsNullOrEmpty(strProcessCode) Then
            deferenceValue = strProcessCode
        ElseIf Not String.IsNullOrEmpty(strProjectcode) Then
            deferenceValue = strProjectcode
        End If
        Return deferenceValue
    End Function

#End Region


End Class
