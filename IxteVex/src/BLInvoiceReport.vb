' Holds one row of invoice-report lookup data (entity, establishment, address, inspection and
' county fields) and also the methods that produce lists of these rows. Some methods call stored
' procedures through DLADOConnection and get a DataSet or DataTable back. Others query the
' BralaVex.BrareVio context with LINQ and project into new BLInvoiceReport instances. The paged
' lookups return the total match count through a ByRef recordCount alongside one page of rows. The
' Excel export turns a stored-procedure result into an .xlsx file and returns that file's path.
Imports BralaVex
Imports System.Linq.Dynamic.Core
Imports PI.Utilities
Imports System.Data.SqlClient
Imports PI.TranslationLayer
Imports Data.System.Linq

Imports System.IO
Imports System.Drawing
Imports System.Runtime.Serialization
''' <summary>
''' Only the members marked DataMember take part in data-contract serialization. The backing fields
''' below carry no attribute.
''' </summary>
<Serializable()>
<DataContract()>
Public Class BLInvoiceReport
	Inherits BaseBusiness

#Region " Member Variables "
	Private _EntityName As String
	Private _EntityID As Long
	Private _ObjectID As Long
	Private _ObjectName As String
	Private _InvoiceObjectID As Long
	Private _InvoiceObject As String
	Private _NIF As String
	Private _Location As String
	''' <summary>
	''' This backs the Location property, which is separate from dbLocation (backed by _Location).
	''' Setting one does not change the other.
	''' </summary>
	Private _Location1 As String
	Private _PostalCode As String
	Private _Region As String
	Private _Country As String
	Private _Block As String
	Private _Floor As String
	Private _DoorNo As String
	Private _Address As String
	Private _groupinspection As String
	Private _inspectiontype As String
	Private _Description As String
	Private _validate As System.Nullable(Of DateTime)
	Private _Process As String
	Private _assetNumber As String
	Private _ResultDisplayText As String
	Private _Result As String
	Private _InspectionDate As System.Nullable(Of DateTime)
	''' <summary>
	''' This is stored as a Long even though dbCountyID exposes it as a String. Reads and writes
	''' therefore go through implicit VB conversion.
	''' </summary>
	Private _CountyID As Long
	Private _County As String

#End Region

#Region " Constructors "
	Public Sub New()
		MyBase.New()
	End Sub
#End Region

#Region " Properties "

	<DataMember()> Public Property dbEntityName() As String
		Get
			Return _EntityName
		End Get
		Set(ByVal value As String)
			_EntityName = value
		End Set
	End Property

	<DataMember()> Public Property dbEntityID() As Long
		Get
			Return _EntityID
		End Get
		Set(ByVal value As Long)
			_EntityID = value
		End Set
	End Property

	<DataMember()> Public Property dbObjectID() As Long
		Get
			Return _ObjectID
		End Get
		Set(ByVal value As Long)
			_ObjectID = value
		End Set
	End Property

	<DataMember()> Public Property dbObjectName() As String
		Get
			Return _ObjectName
		End Get
		Set(ByVal value As String)
			_ObjectName = value
		End Set
	End Property

	<DataMember()> Public Property dbInvoiceObjectID() As Long
		Get
			Return _InvoiceObjectID
		End Get
		Set(ByVal value As Long)
			_InvoiceObjectID = value
		End Set
	End Property

	<DataMember()> Public Property dbInvoiceObject() As String
		Get
			Return _InvoiceObject
		End Get
		Set(ByVal value As String)
			_InvoiceObject = value
		End Set
	End Property

	<DataMember()> Public Property dbNIF() As String
		Get
			Return _NIF
		End Get
		Set(ByVal value As String)
			_NIF = value
		End Set
	End Property

	<DataMember()> Public Property dbLocation() As String
		Get
			Return _Location
		End Get
		Set(ByVal value As String)
			_Location = value
		End Set
	End Property

	''' <summary>
	''' This stores a different value from dbLocation, because each has its own field.
	''' </summary>
	<DataMember()> Public Property Location() As String
		Get
			Return _Location1
		End Get
		Set(ByVal value As String)
			_Location1 = value
		End Set
	End Property

	<DataMember()> Public Property dbPostalCode() As String
		Get
			Return _PostalCode
		End Get
		Set(ByVal value As String)
			_PostalCode = value
		End Set
	End Property

	<DataMember()> Public Property dbRegion() As String
		Get
			Return _Region
		End Get
		Set(ByVal value As String)
			_Region = value
		End Set
	End Property

	<DataMember()> Public Property dbCountry() As String
		Get
			Return _Country
		End Get
		Set(ByVal value As String)
			_Country = value
		End Set
	End Property

	<DataMember()> Public Property dbBlock() As String
		Get
			Return _Block
		End Get
		Set(ByVal value As String)
			_Block = value
		End Set
	End Property

	<DataMember()> Public Property dbFloor() As String
		Get
			Return _Floor
		End Get
		Set(ByVal value As String)
			_Floor = value
		End Set
	End Property

	<DataMember()> Public Property dbDoorNo() As String
		Get
			Return _DoorNo
		End Get
		Set(ByVal value As String)
			_DoorNo = value
		End Set
	End Property

	<DataMember()> Public Property dbAddress() As String
		Get
			Return _Address
		End Get
		Set(ByVal value As String)
			_Address = value
		End Set
	End Property

	<DataMember()> Public Property groupinspection() As String
		Get
			Return _groupinspection
		End Get
		Set(ByVal value As String)
			_groupinspection = value
		End Set
	End Property

	<DataMember()> Public Property inspectiontype() As String
		Get
			Return _inspectiontype
		End Get
		Set(ByVal value As String)
			_inspectiontype = value
		End Set
	End Property

	<DataMember()> Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(ByVal value As String)
			_Description = value
		End Set
	End Property


	<DataMember()> Public Property validate() As System.Nullable(Of DateTime)
		Get
			Return _validate
		End Get
		Set(ByVal value As System.Nullable(Of DateTime))
			_validate = value
		End Set
	End Property

	<DataMember()> Public Property Process() As String
		Get
			Return _Process
		End Get
		Set(ByVal value As String)
			_Process = value
		End Set
	End Property

	<DataMember()> Public Property dbAssetNumber() As String
		Get
			Return _assetNumber
		End Get
		Set(ByVal value As String)
			_assetNumber = value
		End Set
	End Property

	<DataMember()> Public Property ResultDisplayText As String
		Get
			Return _ResultDisplayText
		End Get
		Set(value As String)
			_ResultDisplayText = value
		End Set
	End Property

	<DataMember()> Public Property Result As String
		Get
			Return _Result
		End Get
		Set(value As String)
			_Result = value
		End Set
	End Property

	<DataMember()> Public Property InspectionDate As System.Nullable(Of DateTime)
		Get
			Return _InspectionDate
		End Get
		Set(value As System.Nullable(Of DateTime))
			_InspectionDate = value
		End Set
	End Property

	''' <summary>
	''' The Get converts the Long field to its decimal text. The Set converts the incoming text to
	''' Long, so a non-numeric string raises an InvalidCastException.
	''' </summary>
	<DataMember()> Public Property dbCountyID As String
		Get
			Return _CountyID
		End Get
		Set(value As String)
			_CountyID = value
		End Set
	End Property

	<DataMember()> Public Property dbCounty As String
		Get
			Return _County
		End Get
		Set(value As String)
			_County = value
		End Set
	End Property
#End Region

#Region "Report DropDownList"

	''' <summary>
	''' Runs sp_InspectionInvoiceReport with the seven filters and returns whatever DataSet
	''' ExecuteCommands produces. If OpenConnection returns False, the caller gets the empty DataSet
	''' created here, with no tables.
	''' </summary>
	Public Function GetInvoiceReportDetails(ByVal clientId As Integer, ByVal userId As Integer, ByVal invoiceEntityId As Long, ByVal invoiceObjectId As Long, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal productId As Integer) As DataSet
		Dim ObjDLADOConnection As New DLADOConnection()
		Dim dbdatatable As New DataSet

		If ObjDLADOConnection.OpenConnection Then
			Dim ObjCmd As New SqlClient.SqlCommand("sp_InspectionInvoiceReport", ObjDLADOConnection.m_dbConnection)
			ObjCmd.CommandType = CommandType.StoredProcedure
			ObjCmd.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
			ObjCmd.Parameters.Add("@userId", SqlDbType.Int).Value = userId
			ObjCmd.Parameters.Add("@productId", SqlDbType.Int).Value = productId
			ObjCmd.Parameters.Add("@invoiceEntityId", SqlDbType.BigInt).Value = invoiceEntityId
			ObjCmd.Parameters.Add("@invoiceObjectId", SqlDbType.BigInt).Value = invoiceObjectId
			' SqlDbType.Date carries only the calendar date, so the time-of-day part of fromDate
			' and toDate is not sent.
			ObjCmd.Parameters.Add("@fromDate", SqlDbType.Date).Value = fromDate
			ObjCmd.Parameters.Add("@toDate", SqlDbType.Date).Value = toDate

			dbdatatable = ObjDLADOConnection.ExecuteCommands(ObjCmd)
		End If

		Return dbdatatable
	End Function

	''' <summary>
	''' Runs usp_InvReport_NonClosedInspection_ExportToExcel and drops every column whose name
	''' contains "hdn_". It renames the other columns through GetDBString, writes the table to a
	''' "DataList" sheet and saves it as a new .xlsx in the temp folder. The return value is the
	''' full path of that file.
	''' </summary>
	Public Function GetInvoiceReportNonClosedInspection_ExportToExcel(ByVal clientId As Integer, ByVal userId As Integer, ByVal invoiceEntityId As Long, ByVal invoiceObjectId As Long, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal productId As Integer) As String

		Dim ObjDLADOConnection As New DLADOConnection()
		Dim dbdatatable As New DataSet
		Dim dtReportDetails As DataTable

		Dim ColumnNames As New List(Of String)
		Dim EPPlusExcel As New OfficeOpenXml.ExcelPackage()
		Try
		Dim obj As New ExportExcel()
		Dim strFileName As String = String.Empty
		Dim ClsWorksheet As OfficeOpenXml.ExcelWorksheet = EPPlusExcel.Workbook.Worksheets.Add("DataList")

		If ObjDLADOConnection.OpenConnection Then
			Dim ObjCmd As New SqlClient.SqlCommand("usp_InvReport_NonClosedInspection_ExportToExcel", ObjDLADOConnection.m_dbConnection)
			ObjCmd.CommandType = CommandType.StoredProcedure
			ObjCmd.Parameters.Add("@clientId", SqlDbType.Int).Value = clientId
			ObjCmd.Parameters.Add("@userId", SqlDbType.Int).Value = userId
			ObjCmd.Parameters.Add("@productId", SqlDbType.Int).Value = productId
			ObjCmd.Parameters.Add("@invoiceEntityId", SqlDbType.BigInt).Value = invoiceEntityId
			ObjCmd.Parameters.Add("@invoiceObjectId", SqlDbType.BigInt).Value = invoiceObjectId
			ObjCmd.Parameters.Add("@fromDate", SqlDbType.Date).Value = fromDate
			ObjCmd.Parameters.Add("@toDate", SqlDbType.Date).Value = toDate

			dbdatatable = ObjDLADOConnection.ExecuteCommands(ObjCmd)
		End If

		' If the connection did not open, the DataSet has no tables and Tables(0) throws. The
		' Finally block still disposes the package before the exception leaves the method.
		dtReportDetails = dbdatatable.Tables(0)

		EPPlusExcel.Workbook.Properties.Author = "SHLOKLABS"

		' The check matches "hdn_" anywhere in the name, not only as a prefix. Matching columns
		' are only recorded here, because removing them while enumerating Columns would invalidate
		' the enumeration.
		For Each col In dtReportDetails.Columns
			If col.ColumnName.ToString().Contains("hdn_") Then
				ColumnNames.Add(col.ColumnName)
			Else
				' The column keeps its own name as the second argument, so whatever GetDBString
				' returns for that name becomes the sheet header text.
				col.ColumnName = GetDBString(col.ColumnName, col.ColumnName)
			End If
		Next

		' Removal happens after the loop, once enumeration has finished.
		For Each colName As String In ColumnNames
			dtReportDetails.Columns.Remove(colName)
		Next

		' When every column was hidden, this block is skipped and an empty "DataList" sheet is
		' still saved.
		If dtReportDetails.Columns.Count > 0 Then
			' With the header flag set, row 1 holds the column names and data starts on row 2. So
			' a column's full extent is rows 1 to Rows.Count + 1.
			ClsWorksheet.Cells("A1").LoadFromDataTable(dtReportDetails, True)
			Dim i As Integer = 0
			' i is the 1-based sheet column and follows the DataTable column order used by
			' LoadFromDataTable. Example: with 10 rows and a DateTime second column, i = 2 and the
			' range formatted is B1:B11.
			For Each c In dtReportDetails.Columns
				i += 1
				' The comparison uses the type's full name as text, so only columns typed exactly
				' System.DateTime get the date format.
				If dtReportDetails.Columns.Item(c.ColumnName).DataType.ToString() = "System.DateTime" Then
					Using ObjExcelrange As OfficeOpenXml.ExcelRange = ClsWorksheet.Cells(1, i, dtReportDetails.Rows.Count + 1, i)
						ObjExcelrange.Style.Numberformat.Format = "dd/MM/yyyy HH:mm"
					End Using
				End If
			Next

			' For Format the Header Row
			Using clsExcelrange As OfficeOpenXml.ExcelRange = ClsWorksheet.Cells(1, 1, 1, dtReportDetails.Columns.Count)
				clsExcelrange.Style.Font.Bold = True
				' Widths are fitted from the cells in this header range.
				clsExcelrange.AutoFitColumns()
				clsExcelrange.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
				clsExcelrange.Style.Fill.BackgroundColor.SetColor(Color.DarkGray)
				clsExcelrange.Style.Font.Color.SetColor(Color.Black)
			End Using

		End If
		' A new GUID per call keeps the file names unique, so concurrent exports do not overwrite
		' each other.
		strFileName = Path.GetTempPath()
		strFileName = String.Format("{0}{1}{2}", strFileName, Guid.NewGuid.ToString, ".xlsx")
		Dim NewFile As New FileInfo(strFileName)
		EPPlusExcel.SaveAs(NewFile)
		Return strFileName
		Finally
			' This runs on both the success and the exception path. The file on disk is already
			' written by SaveAs before this point.
			EPPlusExcel.Dispose()
		End Try
	End Function

	''' <summary>
	''' Returns the EntityType text of the first row with that ID, or Nothing when no row matches.
	''' </summary>
	Public Function GetEntityTypeByID(EntityTypeID As Long) As String

		Dim dcContext As New BralaVex.BrareVio()
		Return (From EN In dcContext.PI_EntityTypes
				Where EN.ID = EntityTypeID
				Select EN.EntityType).FirstOrDefault()

	End Function


	Public Function GetInvoiceEntityPopup(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal productId As Long, ByVal endityId As Long) As List(Of BLInvoiceReport)

		Dim ObjDLADOConnection As New DLADOConnection()
		Dim dbdatatable As New DataTable
		If ObjDLADOConnection.OpenConnection Then
			Dim StoredProcedure As String = ""

			StoredProcedure = String.Format("[usp_Lookup_InvoiceEntity]")
			Dim ObjCmd As New SqlClient.SqlCommand(StoredProcedure, ObjDLADOConnection.m_dbConnection)
			ObjCmd.CommandType = CommandType.StoredProcedure

			ObjCmd.Parameters.Add("@productId", SqlDbType.Int).Value = productId
			' The endityId argument is what fills @entityId.
			ObjCmd.Parameters.Add("@entityId", SqlDbType.BigInt).Value = endityId
			ObjCmd.Parameters.Add("@commonFilter", SqlDbType.VarChar).Value = filterCondition
			ObjCmd.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
			ObjCmd.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
			Dim ObjSqlParameter As New SqlParameter()
			ObjSqlParameter.ParameterName = "@recordCount"
			ObjSqlParameter.Direction = ParameterDirection.Output
			ObjSqlParameter.DbType = DbType.Int64
			ObjCmd.Parameters.Add(ObjSqlParameter)

			dbdatatable = ObjDLADOConnection.ExecuteCommand(ObjCmd)
			' Output parameters are only populated after the command has executed, so the value is
			' read after ExecuteCommand. The Int64 is then narrowed implicitly into the Integer
			' recordCount.
			recordCount = Convert.ToInt64(ObjSqlParameter.Value)
		End If
		' Field(Of String) yields Nothing for a DBNull cell. Field(Of Long) throws if dbEntityID
		' is null.
		Return (From r In dbdatatable Select New BLInvoiceReport() With {
							  .dbEntityID = r.Field(Of Long)("dbEntityID"),
			  .dbEntityName = r.Field(Of String)("dbEntityName"),
				.dbLocation = r.Field(Of String)("dbLocation")
			  }).ToList()

	End Function

	''' <summary>
	''' Same flow as GetInvoiceEntityPopup, but it calls usp_Lookup_Entity and filters by entity
	''' type rather than product.
	''' </summary>
	Public Function GetEntityByEntityTypeID(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal EntityTypeID As Long, ByVal EntityID As Long) As List(Of BLInvoiceReport)

		Dim ObjDLADOConnection As New DLADOConnection()
		Dim dbdatatable As New DataTable
		If ObjDLADOConnection.OpenConnection Then
			Dim StoredProcedure As String = ""

			StoredProcedure = String.Format("[usp_Lookup_Entity]")
			Dim ObjCmd As New SqlClient.SqlCommand(StoredProcedure, ObjDLADOConnection.m_dbConnection)
			ObjCmd.CommandType = CommandType.StoredProcedure

			ObjCmd.Parameters.Add("@entityTypeId", SqlDbType.Int).Value = EntityTypeID
			ObjCmd.Parameters.Add("@entityId", SqlDbType.BigInt).Value = EntityID
			ObjCmd.Parameters.Add("@commonFilter", SqlDbType.VarChar).Value = filterCondition
			ObjCmd.Parameters.Add("@pageSize", SqlDbType.Int).Value = pageSize
			ObjCmd.Parameters.Add("@pageIndex", SqlDbType.Int).Value = pageIndex
			Dim ObjSqlParameter As New SqlParameter()
			ObjSqlParameter.ParameterName = "@recordCount"
			ObjSqlParameter.Direction = ParameterDirection.Output
			ObjSqlParameter.DbType = DbType.Int64
			ObjCmd.Parameters.Add(ObjSqlParameter)

			dbdatatable = ObjDLADOConnection.ExecuteCommand(ObjCmd)
			recordCount = Convert.ToInt64(ObjSqlParameter.Value)
		End If
		Return (From r In dbdatatable Select New BLInvoiceReport() With {
							  .dbEntityID = r.Field(Of Long)("dbEntityID"),
			  .dbEntityName = r.Field(Of String)("dbEntityName"),
				   .dbLocation = r.Field(Of String)("dbLocation")
			  }).ToList()

	End Function

	''' <summary>
	''' Joins establishments to their entities and keeps only rows whose lower-cased "name, NIF"
	''' contains the lower-cased filter. It sets recordCount to the distinct match count and returns
	''' one slice with a display name and a single assembled location string.
	''' </summary>
	Public Function GetObject(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal EntityTypeID As Long, ByVal EntityID As Long) As List(Of BLInvoiceReport)

		Dim dcContext As New BralaVex.BrareVio
		Dim objQuery = (From ES In dcContext.PI_Establishments
								Join EN In dcContext.PI_Entities
								On ES.ID_PI_Entity Equals EN.ID).AsQueryable

		' A value of zero or below means "no filter" for both IDs, so passing 0 returns
		' establishments of every type or entity.
		If EntityTypeID > 0 Then
			objQuery = objQuery.Where(Function(a) a.EN.ID_PI_EntityType = EntityTypeID).AsQueryable
		End If

		If EntityID > 0 Then
			objQuery = objQuery.Where(Function(a) a.ES.ID_PI_Entity = EntityID).AsQueryable
		End If

		Dim objReportQuery = objQuery.Select(Function(a) New BLInvoiceReport() With {
									.dbEntityID = a.EN.ID,
									.dbEntityName = a.EN.Name,
									.dbObjectID = a.ES.ID,
								   .dbObjectName = a.ES.NameofEstablishment,
								   .dbNIF = a.ES.NIF,
								   .dbAddress = a.ES.Addresses,
								   .dbDoorNo = a.ES.DoorNo,
								   .dbFloor = a.ES.Floor,
								   .dbBlock = a.ES.Block,
								   .dbLocation = a.ES.Location,
								   .dbPostalCode = a.ES.PostalCode
								   }).AsQueryable

		' The NIF suffix is appended only when NIF is non-empty. This matches the text built for
		' dbObjectName below, so the filter searches the same string the user sees.
		Dim dbquerExpression = (From query In objReportQuery
								Where (query.dbObjectName & If((query.dbNIF Is Nothing) Or (query.dbNIF = ""), "", ", " & query.dbNIF)).ToLower.Contains(filterCondition.ToLower)
								Select query)

		recordCount = (From FQ In dbquerExpression Select FQ).Distinct.Count

		' Skip takes pageIndex as a row count, not a page number. Example: pageIndex 2 with
		' pageSize 10 skips 2 rows and returns matches 3 to 12. ToList runs the query here, so the
		' string building below happens in memory.
		Dim list = (From FQ In dbquerExpression Select FQ).Skip(pageIndex).Take(pageSize).ToList.AsEnumerable

		Return (From ET In list
						  Select
							  New BLInvoiceReport() With {
								  .dbEntityID = ET.dbEntityID,
								  .dbEntityName = ET.dbEntityName,
								  .dbObjectID = ET.dbObjectID,
								   .dbObjectName = ET.dbObjectName & If((ET.dbNIF Is Nothing) Or (ET.dbNIF = ""), "", ", " & ET.dbNIF),
								   .dbLocation = (If((ET.dbAddress Is Nothing) Or (ET.dbAddress = ""), "", ET.dbAddress) +
												  If((ET.dbDoorNo Is Nothing) Or (ET.dbDoorNo = ""), "", ", " & ET.dbDoorNo) +
												  If((ET.dbFloor Is Nothing) Or (ET.dbFloor = ""), "", ", " & ET.dbFloor) +
												  If((ET.dbBlock Is Nothing) Or (ET.dbBlock = ""), "", ", " & ET.dbBlock) +
												  If((ET.dbLocation Is Nothing) Or (ET.dbLocation = ""), "", ", " & ET.dbLocation) +
												  If((ET.dbCountry Is Nothing) Or (ET.dbCountry = ""), "", ", " & ET.dbCountry) +
												  If((ET.dbRegion Is Nothing) Or (ET.dbRegion = ""), "", ", " & ET.dbRegion) +
												  If((ET.dbPostalCode Is Nothing) Or (ET.dbPostalCode = ""), "", " - " & ET.dbPostalCode)).Replace(", ,", ", ").Replace(", ,", ", ").TrimStart(","c, " "c)
								  }).ToList

	End Function

	''' <summary>
	''' Lists counties whose description contains the filter, ignoring case. It returns the distinct
	''' count through recordCount and one slice of matching counties.
	''' </summary>
	Public Function GetCounty(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLInvoiceReport)

		Dim dcContext As New BralaVex.BrareVio
		Dim objQuery = (From CY In dcContext.PI_Counties
				Select New BLInvoiceReport() With {
					  .dbCountyID = CY.ID,
						.dbCounty = CY.Description
					  }).AsQueryable

		' The Where is built on the queryable before AsEnumerable, so the filtering is done by the
		' query provider. The result is deferred, though: the Count below and the Select further
		' down each enumerate it, so the query runs twice.
		Dim dbquerExpression = (From query In objQuery
							Where query.dbCounty.ToLower.Contains(filterCondition.ToLower)
							Select query).AsEnumerable
		recordCount = (From FQ In dbquerExpression Select FQ).Distinct.Count

		Dim list = dbquerExpression
		' As in GetObject, Skip receives pageIndex as the number of rows to skip.
		Return list.Select(Function(ET)
							   Return New BLInvoiceReport() With {
							   .dbCountyID = ET.dbCountyID,
								   .dbCounty = ET.dbCounty
				   }
						   End Function
						   ).Skip(pageIndex).Take(pageSize).ToList()

	End Function

	''' <summary>
	''' Returns every PI_Lists row flagged IsReport, mapped to PIList. The description goes through
	''' GetDBString the same way column headers do in the export.
	''' </summary>
	Public Function GetReportList() As List(Of PIList)
		Dim dcConext As New BrareVio()
		' AsEnumerable comes before the Where, so the whole PI_Lists table is loaded and filtered
		' in memory. This also lets the GetDBString call in the projection run as ordinary .NET
		' code.
		Dim query = (From LT In dcConext.PI_Lists.AsEnumerable Where LT.IsReport = True)
		Return query.Select(Function(LT) New PIList() With {.dbID = LT.ID, .dbListCode = LT.ListCode, .dbDescription = GetDBString(LT.Description, LT.Description), .dbInspectionFilterGroup = LT.InspectionFilterGroup, .dbObjectFilterGroup = LT.ObjectFilterGroup, .dbLiftFilterGroup = LT.LiftFilterGroup, .dbDisplayScreen = LT.DisplayScreen, .dbInvoiceFilterGroup = LT.InvoiceFilterGroup, .dbIsFromToDateEnable = (LT.IsFromToDateEnable)}).ToList
	End Function

#End Region

End Class
