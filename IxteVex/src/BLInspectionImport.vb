Imports System.Data.Linq
Imports System.Linq.Dynamic.Core
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
Imports PI.Utilities
Imports PI.Connector
Imports PI.Logging
Imports PI.TranslationLayer
Imports PI.WordReport
Imports System.Data.OleDb
Imports System.IO
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports WELMERIA.Notifications
Imports System.Runtime.Caching
Imports DocumentFormat.OpenXml
Imports System.ServiceModel
Imports System.Web
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Net.Mail
Imports System.Configuration
Imports IxteVex.BLActivitiesCP
Imports Ionic.Zip
Imports IxteVex.BLProjectObjects



''' <summary>
''' Records spreadsheet imports of inspection data and performs the import itself. InspectionImport
''' reads the sheet and saves a header record through SaveOrUpdateInspectionImport with status
''' Processing. It then walks the data rows: it validates each row, resolves its text values against
''' reference tables, and creates or updates entities, a project and optionally a schedule. Rows
''' that pass the early checks also get a detail record, and every row gets a result written back
''' into the sheet. After the loop the header is saved again with its final status and counts, and
''' the sheet is written back to its source path. GetImportedDataByPaging and GetImportedData list
''' past imports by creation date, with an optional Dynamic LINQ filter string.
''' </summary>
<DataContract()>
Public Class BLInspectionImport
    Inherits InspectionImportPRIVATE

    ''' <summary>
    ''' Zero marks a header that has not been stored yet; SaveOrUpdateInspectionImport inserts in
    ''' that case and updates otherwise.
    ''' </summary>
    <DataMember()>
    Public Property dbId() As Long
        Get
            Return m_dbId
        End Get
        Set(ByVal value As Long)
            m_dbId = value
        End Set
    End Property
    Private m_dbId As Long

    <DataMember()>
    Public Property dbFileCode() As String
        Get
            Return m_dbFileCode
        End Get
        Set(ByVal value As String)
            m_dbFileCode = value
        End Set
    End Property
    Private m_dbFileCode As String


    <DataMember()>
    Public Property dbFileName() As String
        Get
            Return m_dbFileName
        End Get
        Set(ByVal value As String)
            m_dbFileName = value
        End Set
    End Property
    Private m_dbFileName As String

    <DataMember()>
    Public Property dbEmployeeName() As String
        Get
            Return m_dbEmployeeName
        End Get
        Set(ByVal value As String)
            m_dbEmployeeName = value
        End Set
    End Property
    Private m_dbEmployeeName As String

    <DataMember()>
    Public Property dbInsp_Success_Count() As System.Nullable(Of Integer)
        Get
            Return m_dbInsp_Success_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbInsp_Success_Count = value
        End Set
    End Property
    Private m_dbInsp_Success_Count As System.Nullable(Of Integer)

    <DataMember()>
    Public Property dbInsp_Error_Count() As System.Nullable(Of Integer)
        Get
            Return m_dbInsp_Error_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbInsp_Error_Count = value
        End Set
    End Property
    Private m_dbInsp_Error_Count As System.Nullable(Of Integer)

    <DataMember()>
    Public Property dbRe_Insp_Count() As System.Nullable(Of Integer)
        Get
            Return m_dbRe_Insp_Count
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbRe_Insp_Count = value
        End Set
    End Property
    Private m_dbRe_Insp_Count As System.Nullable(Of Integer)

    ''' <summary>
    ''' Holds the FileStatus value assigned during InspectionImport, such as Processing,
    ''' ImportWarning or ImportSuccess.
    ''' </summary>
    <DataMember()>
    Public Property dbFileStatus() As String
        Get
            Return m_dbFileStatus
        End Get
        Set(ByVal value As String)
            m_dbFileStatus = value
        End Set
    End Property
    Private m_dbFileStatus As String

    ''' <summary>
    ''' Filled by GetImportedData with text looked up from the file status, not from any stored
    ''' error column.
    ''' </summary>
    <DataMember()>
    Public Property ErrorMessage As String

    <DataMember()>
    Public Property dbDeleted() As System.Nullable(Of Boolean)
        Get
            Return m_dbDeleted
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            m_dbDeleted = value
        End Set
    End Property
    Private m_dbDeleted As System.Nullable(Of Boolean)

    <DataMember()>
    Public Property dbCreatedUserId() As Integer
        Get
            Return m_dbCreatedUserId
        End Get
        Set(ByVal value As Integer)
            m_dbCreatedUserId = value
        End Set
    End Property
    Private m_dbCreatedUserId As Integer

    <DataMember()>
    Public Property Total As Integer

    <DataMember()>
    Public Property dbCreatedDate() As Date
        Get
            Return m_dbCreatedDate
        End Get
        Set(ByVal value As Date)
            m_dbCreatedDate = value
        End Set
    End Property
    Private m_dbCreatedDate As Date

    <DataMember()>
    Public Property dbModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return m_dbModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbModifiedUserId = value
        End Set
    End Property
    Private m_dbModifiedUserId As System.Nullable(Of Integer)

    <DataMember()>
    Public Property dbModifiedDate() As System.Nullable(Of Date)
        Get
            Return m_dbModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            m_dbModifiedDate = value
        End Set
    End Property
    Private m_dbModifiedDate As System.Nullable(Of Date)

    <DataMember()>
    Public Property dbID_PI_Entity() As System.Nullable(Of Long)
        Get
            Return m_dbID_PI_Entity
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            m_dbID_PI_Entity = value
        End Set
    End Property
    Private m_dbID_PI_Entity As System.Nullable(Of Long)

    ''' <summary>
    ''' Maps to the PIServiceTypeId_PI_tblMasterserviceType column of PI_INSP_IMPORT, both when
    ''' reading and when saving.
    ''' </summary>
    <DataMember()>
    Public Property dbProductId() As System.Nullable(Of Integer)
        Get
            Return m_dbProductId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbProductId = value
        End Set
    End Property
    Private m_dbProductId As System.Nullable(Of Integer)

    ''' <summary>
    ''' Maps to the ServiceTypeId_DormeVelMastserviceType column of PI_INSP_IMPORT.
    ''' </summary>
    <DataMember()>
    Public Property dbChecklistId() As System.Nullable(Of Integer)
        Get
            Return m_dbChecklistId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            m_dbChecklistId = value
        End Set
    End Property
    Private m_dbChecklistId As System.Nullable(Of Integer)


    ''' <summary>
    ''' pageIndex is zero-based: with pageIndex 2 and pageSize 10, Skip(20).Take(10) returns the
    ''' 21st to 30th records. recordCount is set to the size of the whole filtered set, not of the
    ''' page, so a caller can compute the page count. Each branch builds the date-range query twice,
    ''' once for the page and once for the count.
    ''' </summary>
    Public Function GetImportedDataByPaging(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer,
                                            ByVal filterContition As String, ByVal ImportFromDate As Date, ByVal ImportToDate As Date) As List(Of BLInspectionImport)

        ' An empty filter skips the Dynamic LINQ Where; otherwise filterContition is parsed by
        ' System.Linq.Dynamic.Core against BLInspectionImport property names such as dbFileStatus.
        If filterContition = String.Empty Then
            GetImportedDataByPaging = GetImportedData(ImportFromDate, ImportToDate).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = ((From p In GetImportedData(ImportFromDate, ImportToDate)).Distinct()).Count()
        Else
            GetImportedDataByPaging = GetImportedData(ImportFromDate, ImportToDate).Where(filterContition).Skip(pageIndex * pageSize).Take(pageSize).ToList()
            recordCount = (GetImportedData(ImportFromDate, ImportToDate).Where(filterContition).Distinct()).Count()
        End If

    End Function

    ''' <summary>
    ''' Returns an unexecuted query, so paging and filtering applied by the caller become part of
    ''' the database query.
    ''' </summary>
    Private Function GetImportedData(ByVal ImportFromDate As Date, ByVal ImportToDate As Date) As IQueryable(Of BLInspectionImport)
        Dim objBrareVio As New BrareVio
        ' The upper bound is exclusive of the day after ImportToDate. A ToDate at midnight
        ' therefore still includes records created at any time during that day. Rows flagged
        ' Deleted are left out.
        Dim data = (From a In objBrareVio.PI_INSP_IMPORTs
                    Where (a.CreatedDate >= ImportFromDate AndAlso a.CreatedDate < ImportToDate.AddDays(1)) _
                    AndAlso a.Deleted <> True _
                    Select New BLInspectionImport With {.dbId = a.ID,
            .dbInsp_Error_Count = a.Insp_Error_Count,
            .dbInsp_Success_Count = a.Insp_Success_Count,
            .dbRe_Insp_Count = a.Re_Insp_Count,
            .dbFileStatus = a.FileStatus,
            .dbFileCode = a.FileCode,
            .dbFileName = a.FileName,
            .dbCreatedDate = a.CreatedDate,
            .ErrorMessage = GetDBString(a.FileStatus, a.FileStatus),
            .dbEmployeeName = (From Emp In objBrareVio.DormeVelEmployeeBasics Where Emp.EmployeeId = a.CreatedUserId Select Emp.EmployeeName).FirstOrDefault(),
            .dbID_PI_Entity = a.ID_PI_Entity,
            .dbProductId = a.PIServiceTypeId_PI_tblMasterserviceType,
            .dbChecklistId = a.ServiceTypeId_DormeVelMastserviceType})

        ' The employee name comes from a correlated subquery on EmployeeId = CreatedUserId and is
        ' Nothing when no employee matches. ErrorMessage passes the status code as both the lookup
        ' key and the fallback text.
        Return data

    End Function

    ''' <summary>
    ''' Copies the business object into a new PI_INSP_IMPORT entity and hands it to
    ''' DLInspectionImport.SaveOrUpdate, whose return value callers store back into dbId. messageKey
    ''' is set to "Added" or "Updated" for the caller. Any exception is logged and then rethrown
    ''' unchanged.
    ''' </summary>
    Public Function SaveOrUpdateInspectionImport(ByVal inspectionData As BLInspectionImport, ByRef messageKey As String) As Long
        Try
            Dim baseEntity = New PI_INSP_IMPORT
            baseEntity.ID = inspectionData.dbId
            baseEntity.FileCode = inspectionData.dbFileCode
            baseEntity.FileName = inspectionData.dbFileName
            baseEntity.Insp_Success_Count = inspectionData.dbInsp_Success_Count
            baseEntity.Insp_Error_Count = inspectionData.dbInsp_Error_Count
            baseEntity.Re_Insp_Count = inspectionData.dbRe_Insp_Count
            baseEntity.FileStatus = inspectionData.dbFileStatus
            baseEntity.Deleted = inspectionData.dbDeleted
            baseEntity.ID_PI_Entity = inspectionData.dbID_PI_Entity
            baseEntity.PIServiceTypeId_PI_tblMasterserviceType = inspectionData.dbProductId
            baseEntity.ServiceTypeId_DormeVelMastserviceType = inspectionData.dbChecklistId
            ' ID 0 selects the insert path, which stamps the creator and creation time. Any other
            ' ID stamps only the modifier fields, so created values are not sent again on update.
            If (baseEntity.ID = 0) Then
                messageKey = "Added"
                baseEntity.CreatedUserId = inspectionData.dbCreatedUserId
                baseEntity.CreatedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            Else
                messageKey = "Updated"
                baseEntity.ModifiedUserId = inspectionData.dbModifiedUserId
                baseEntity.ModifiedDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)
            End If
            Return (New DLInspectionImport).SaveOrUpdate(baseEntity)
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rows are matched against these names through ToString(), so a sheet's ImportType column must
    ''' hold the literal texts "ENT", "ENT_OBJ", "ENT_OBJ_SCH" or "SCH". The numeric values are not
    ''' used in this class.
    ''' </summary>
    Enum ImportTypes
        ENT = 1
        ENT_OBJ = 2
        ENT_OBJ_SCH = 3
        SCH = 4
    End Enum

    ''' <summary>
    ''' Returns False when the file is rejected before row processing: a code longer than 25
    ''' characters, an already-imported code, or a bad format. It returns True once all rows have
    ''' been processed, whatever their individual outcome. msgUpload carries the text for the user
    ''' in each case. filename is used as the file code, and SourceFile is appended to filepath to
    ''' locate the sheet.
    ''' </summary>
    Public Function InspectionImport(ByVal filepath As String, ByVal filename As String, ByVal fileExtn As String, ByVal SourceFile As String, ByVal userId As Integer, ByRef msgUpload As String, ByVal delegationAddressId As Integer, ByVal productId As Integer, ByVal ChecklistId As Integer, ByVal productName As String, ByVal strImportType As String) As Boolean
        ' Starts True and is combined into IsValid after the row-level checks further down.
        Dim bllDefaultChecklistId As Boolean = True
        Try
            ' A single data context serves all lookups, duplicate checks, entity and project
            ' helpers, and the VAT update for every row, and it is disposed after the result sheet
            ' is written.
            Using context As New BrareVio
                Dim dt As New DataTable
                Dim errorDesc As String = String.Empty
                Dim strError As String = String.Empty
                Dim ImportFileExistCount As Integer
                'Create instance for Inspection Import 
                Dim objInspectionImport As New BLInspectionImport
                Dim liveObjectData As String = String.Empty
                Dim Success_Count As Integer = 0
                Dim Re_Insp_Count As Integer = 0
                Dim Error_Count As Integer = 0
                ' The header starts with zero counts and no id; it is saved first with a rejection
                ' status or with Processing, and finally with the real counts.
                objInspectionImport.dbFileCode = filename
                objInspectionImport.dbFileName = SourceFile
                objInspectionImport.dbInsp_Success_Count = Success_Count
                objInspectionImport.dbInsp_Error_Count = Error_Count
                objInspectionImport.dbRe_Insp_Count = Re_Insp_Count
                objInspectionImport.dbDeleted = False
                objInspectionImport.dbCreatedUserId = userId
                objInspectionImport.dbProductId = productId
                objInspectionImport.dbChecklistId = ChecklistId

                'Create Instance for data which need to upload

                Dim xlsFilePath As String = filepath & SourceFile
                ' Passed to GetXLData together with the full path; its value is assigned to the
                ' row log later, before the row's UploadDescription is written.
                Dim xlsFileName As String = String.Empty

                'Get Excelsheet content
                dt = GetXLData(xlsFilePath, xlsFileName)
                'Validate Ficheiro Code
                If filename.Length > 25 Then
                    ' This check runs after the sheet is read but before any header record is
                    ' saved, so an over-long code leaves no trace in the import list.
                    msgUpload = GetDBString("msg_FileNameLengthInvalid", "File Name Length more than 25 character")
                    Return False
                End If
                '1. check file already exists
                '   If preent update objInspectionImport to FileAlreadyUpplaoded
                '2. Check File format valid
                '   if not update objInspectionImport to FileFormatInvalid
                '3. Update objInspectionImport to Processing
                '4. Loop throu the data and upload
                '   Increment Success, Failure counts
                '5. Update Status to DataImportSuccess, DataImportWarning
                '6. Create FileName-Result Sheet
                'Check Ficheiro file already exists
                ImportFileExistCount = ImportFileExist(filename, msgUpload)

                ' A positive count means the code was already imported. A header is still stored,
                ' with the code suffixed by that count: code "IMP01" with count 2 is stored as
                ' "IMP01-2". This keeps the rejected attempt visible without reusing the original
                ' code.
                If ImportFileExistCount > 0 Then
                    objInspectionImport.dbFileCode = filename & "-" & ImportFileExistCount.ToString()
                    objInspectionImport.dbFileStatus = FileStatus.ImportFileAlreadyUploaded
                    objInspectionImport.dbId = objInspectionImport.SaveOrUpdateInspectionImport(objInspectionImport, liveObjectData)
                    Return False
                End If
                'Validate File Format
                If Not (ValidFileFormat(filename, dt)) Then
                    ' The rejected header is stored before returning so the failed attempt appears
                    ' in the import list with a format-invalid status.
                    objInspectionImport.dbFileStatus = FileStatus.ImportFileFormatInvalid
                    objInspectionImport.dbId = objInspectionImport.SaveOrUpdateInspectionImport(objInspectionImport, liveObjectData)
                    msgUpload = GetDBString("msg_ImportCodeInvalid", "Nome do ficheiro não corresponde ao Código do Ficheiro")
                    Return False
                End If
                ' The header must be saved here, before the loop, because each detail record links
                ' to objInspectionImport.dbId.
                objInspectionImport.dbFileStatus = FileStatus.Processing
                objInspectionImport.dbId = objInspectionImport.SaveOrUpdateInspectionImport(objInspectionImport, liveObjectData)

                'read rows from dataset

                Dim objInspectionData As New BLInspectionData
                Dim objInspectionImportDetails As BLInspectionImportDetails
                Dim objInspectionLogging As InspectionLogging
                Dim objScheduleInspector As New BLScheduleInspector
                ' Stays 0 when no setup row exists, and that 0 is then used for both the
                ' configuration lookup and each row's dbClientID.
                Dim DefaultClientId As Integer = 0
                Dim ErrMessage As String
                Dim InvalidLengthMessage As String
                Dim InspectorId As Integer?
                Dim InspectorEmployementAddress As Integer?
                Dim uploadStatus As Boolean
                Dim InspectionCode As String = String.Empty
                Dim objProjectentity As New BLProjectEntity
                Dim ProjectServiceCount As Integer = 0
                Dim CountryId_DormeVelMastCountry As Integer?
                Dim InvoiceCountryId_DormeVelMastCountry As Integer?
                Dim ProjectRequestTypeID As Integer?
                Dim ProjectID_PI_GasType As Long?
                Dim ProjectID_PI_Entity_Distributor As Long?
                Dim IsValid As Boolean = True
                Dim ImportType As String
                Dim currentRow As Integer = 0

                Dim objClientParameter As New BLClientParameters
                ' Client parameters supply dbInspAllocation for inspector allocation and go to
                ' ValidInspectionData.
                objClientParameter = objClientParameter.GetClientParameters()
                Dim objSetup = New BLSetup
                objSetup = BLSetup.GetSetupData().FirstOrDefault()
                If objSetup Is Nothing = False Then
                    DefaultClientId = objSetup.dbClientID_DormeVelClientBasic
                End If
                Dim objConfigurationParameter As New BLConfigurationParameters
                ' Configuration depends on client, user, product and checklist. It switches on the
                ' ERP company-code checks, the duplicate-schedule check and the postal-code
                ' validation.
                objConfigurationParameter = objConfigurationParameter.GetConfigurationParameters(DefaultClientId, userId, productId, ChecklistId)

                Dim objPI_SericeType As New BLPIServiceTypes
                Dim ProductBasedAssetNumberRequired As Boolean = False
                ' Read once for a product chosen in the back office. When the product is instead
                ' derived per row further down, this variable is reassigned there and that value
                ' is what later rows see in the first asset-number check.
                If productId > 0 Then
                    ProductBasedAssetNumberRequired = BLPIServiceTypes.GetPIServiceType(productId).FirstOrDefault.dbAssetNumberRequired
                End If
                'Loop through the datarow and get each row data
                For Each objRow As DataRow In dt.Rows
                    ' A row is processed when its ImportType equals the requested type, or when it
                    ' is blank and the requested type is ENT_OBJ_SCH. For example, a request for
                    ' "ENT" with a row marked "SCH" falls to the final Else and is reported as not
                    ' allowed.
                    If (objRow("ImportType").ToString() = strImportType) Or (objRow("ImportType").ToString() = String.Empty AndAlso strImportType = ImportTypes.ENT_OBJ_SCH.ToString()) Then
                        ImportType = objRow("ImportType").ToString()
                        ' Per-row state is reset here. currentRow is counted only for accepted
                        ' rows, so it numbers processed rows rather than sheet rows.
                        ProjectServiceCount = 0
                        ErrMessage = String.Empty
                        InvalidLengthMessage = String.Empty
                        uploadStatus = False
                        InspectionCode = String.Empty
                        currentRow = currentRow + 1
                        ' With ERP validation on, full rows (blank or ENT_OBJ_SCH) need an
                        ' IssuerCompanyCode. A missing one counts an error and jumps past the
                        ' IsValid = True reset, so IsValid stays False for this row.
                        If objConfigurationParameter.dbValidateImportInspectionERPId = True Then
                            If ImportType = String.Empty OrElse ImportType = ImportTypes.ENT_OBJ_SCH.ToString() Then
                                If String.IsNullOrEmpty(objRow("IssuerCompanyCode").ToString()) Then
                                    Error_Count += 1
                                    objRow("UploadStatus") = "Error"
                                    objRow("UploadDescription") = GetDBString("msg_ImportID_Fornecimento_NIFRequired", "ID_Fornecimento_NIF is Empty/Blank. Could not Create Project")
                                    IsValid = False
                                    GoTo JumpNext
                                End If
                            End If
                        End If
                        ' Reached only when the company-code check above did not jump.
                        IsValid = True
' Entered both by fall-through and by the GoTo above, so the asset-number check still runs for a
' row already marked invalid.
JumpNext:
                        ' The asset number is required only when a back-office product is given,
                        ' that product requires it, and the row is not ENT. Entity-only rows never
                        ' need it.
                        If productId > 0 Then
                            'If ImportType - Entity then the Asset Number is not maindatory
                            If ImportType <> ImportTypes.ENT.ToString() Then
                                If ProductBasedAssetNumberRequired = True Then
                                    If String.IsNullOrEmpty(objRow("AssetNumber").ToString()) Then
                                        Error_Count += 1
                                        objRow("UploadStatus") = "Error"
                                        objRow("UploadDescription") = GetDBString("msg_ImportAssetNumberRequired", "AssetNumber is Empty/Blank. Could not Create Project")
                                        IsValid = False
                                        GoTo JumpNext1
                                    End If
                                End If
                            End If
                        End If

                        ' bllDefaultChecklistId is True from the start of the method and is not
                        ' changed here, so this keeps IsValid as the checks above left it.
                        IsValid = IsValid And bllDefaultChecklistId
' The GoTo for a missing asset number lands here, skipping the combination on the line above.
JumpNext1:
                        ' An invalid row has already been counted and marked in the sheet; nothing
                        ' else is created for it, and no detail record is saved.
                        If IsValid Then
                            Dim ScheduleDate As Date
                            ' Only rows that carry a schedule (blank, ENT_OBJ_SCH or SCH) parse
                            ' ScheduleDate here. A numeric cell is read as an OLE Automation
                            ' serial: 45000.75 becomes day 45000 and the .75 fraction (18:00) is
                            ' dropped by .Date. Text cells go through CDate.
                            If ImportType = String.Empty OrElse (ImportType = ImportTypes.ENT_OBJ_SCH.ToString() OrElse ImportType = ImportTypes.SCH.ToString()) Then
                                If (Not (String.IsNullOrEmpty(objRow("ScheduleDate").ToString().Trim()))) Then
                                    If (IsNumeric(objRow("ScheduleDate").ToString())) = True Then
                                        ScheduleDate = Date.FromOADate(Double.Parse(objRow("ScheduleDate"))).Date
                                    Else
                                        ScheduleDate = CDate(objRow("ScheduleDate")).Date
                                    End If
                                    If objConfigurationParameter.dbValidateImportInspectionERPId = True Then
                                        ' Counts existing schedules on the same day whose project
                                        ' object has the same ERP company code. Any hit makes the
                                        ' row a duplicate, handled in the outer Else. When ERP
                                        ' validation is off the count stays at the 0 set at the
                                        ' start of the row.
                                        ProjectServiceCount = (From PO In context.DormeVelProjectObjects
                                                               Join PS In context.DormeVelProjectServices
                                                                   On PO.ProjectObjectId Equals PS.ProjectObjectId
                                                               Join SC In context.DormeVelAgendamentors
                                                                   On PS.ProjectServiceId Equals SC.ProjectServiceId
                                                               Where SC.ScheduleDate.Value.Date = ScheduleDate.Date AndAlso PO.Erp_CompanyCode = objRow("IssuerCompanyCode").ToString()).Count()
                                    End If
                                End If
                            End If

                            If ProjectServiceCount = 0 Then
                                objInspectionData = New BLInspectionData
                                objInspectionImportDetails = New BLInspectionImportDetails
                                objInspectionLogging = New InspectionLogging

                                ' Postal codes are checked further down in this method itself,
                                ' when dbPostalCodeManadatory is set.
                                objInspectionData.ValidatePostalcode = False

                                objInspectionData.ContinueWithError = True

                                objInspectionData.dbClientID = DefaultClientId
                                ' uploadStatus True means the row failed. It starts as the
                                ' negation of ValidInspectionData, and every later check in the
                                ' row can only set it to True, never back to False.
                                uploadStatus = Not ValidInspectionData(objRow, ErrMessage, objClientParameter, objConfigurationParameter, ImportType)
                                If ValidLength(objRow, InvalidLengthMessage) = False Then
                                    uploadStatus = True
                                End If
                                ' Re-inspections are counted as soon as the row is read, including
                                ' rows that fail later.
                                If objRow("InspectionType").ToString() = "R" Then
                                    Re_Insp_Count = Re_Insp_Count + 1
                                End If
                                ' The source reads like "IMP01 / TC1": the file code and the
                                ' trimmed trading company name.
                                objInspectionData.dbSource = filename + " / " + objRow("TradingCompany").ToString().Trim()
                                objInspectionData.dbCreatorUserId = userId
                                objInspectionData.dbModifierUserId = userId
                                objInspectionData.dbErp_CompanyCode = objRow("IssuerCompanyCode").ToString()
                                objInspectionData.dbProjectSupplierNo = objRow("IssuerCompanyCode").ToString()

                                ' A delegationAddressId of 0 or less leaves the client address
                                ' empty, which also disables the inspector delegation check
                                ' further down.
                                If delegationAddressId > 0 Then
                                    objInspectionData.dbClientAddressId = delegationAddressId
                                Else
                                    objInspectionData.dbClientAddressId = Nothing
                                End If

                                objInspectionData.dbCUIId = objRow("CUIId").ToString()
                                objInspectionData.dbCounty = objRow("County").ToString()
                                Dim objInspection As New Inspection
                                Dim Message As String = String.Empty


                                ' Postal validation applies to every type except SCH, and only
                                ' when configuration makes postal codes mandatory. Each problem is
                                ' appended to ErrMessage with a leading ", ", which is stripped
                                ' later when the message is formatted.
                                If (ImportType <> ImportTypes.SCH.ToString() AndAlso objConfigurationParameter.dbPostalCodeManadatory) Then

                                    If objInspection.ImportValidatePostalCode(objRow("postalCode").ToString().ToLower().Trim(), objRow("Location").ToString().ToLower().Trim(), Message) = False Then
                                        ErrMessage = ErrMessage + ", " + "Object : " & GetDBString(Message, "Invalid Postal Code")
                                        uploadStatus = True
                                    End If
                                    Message = String.Empty
                                    If objInspection.ImportValidatePostalCode(objRow("InvoicePostalCode").ToString().ToLower().Trim(), objRow("InvoiceLocation").ToString().ToLower().Trim(), Message) = False Then
                                        ErrMessage = ErrMessage + ", " + "Invoice : " & GetDBString(Message, "Invalid Postal Code")
                                        uploadStatus = True
                                    End If
                                    ' Country is resolved by matching both postal code and
                                    ' locality, case-insensitively after trimming, taking the
                                    ' first match. No match or country 0 is an error, and the
                                    ' country is cleared.
                                    CountryId_DormeVelMastCountry = (From PC As BralaVex.PI_PostalCode In context.PI_PostalCodes
                                                                   Where PC.Code.ToLower().Trim() = objRow("postalCode").ToString().ToLower().Trim() AndAlso PC.Locality.ToLower().Trim() = objRow("Location").ToString().ToLower().Trim()).Select(Function(a) a.CountryId_DormeVelMastCountry).FirstOrDefault()
                                    If CountryId_DormeVelMastCountry Is Nothing = False AndAlso CountryId_DormeVelMastCountry <> 0 Then
                                        objInspectionData.dbCountryId_DormeVelMastCountry = CountryId_DormeVelMastCountry
                                    Else
                                        ErrMessage = ErrMessage + ", " + "Country Could not get by Postal Code"
                                        uploadStatus = True
                                        objInspectionData.dbCountryId_DormeVelMastCountry = Nothing
                                    End If
                                    InvoiceCountryId_DormeVelMastCountry = (From PC As BralaVex.PI_PostalCode In context.PI_PostalCodes
                                                                          Where PC.Code.ToLower().Trim() = objRow("InvoicePostalCode").ToString().ToLower().Trim() AndAlso PC.Locality.ToLower().Trim() = objRow("InvoiceLocation").ToString().ToLower().Trim()).Select(Function(a) a.CountryId_DormeVelMastCountry).FirstOrDefault()

                                    ' Same rule for the invoice address, checked in the opposite
                                    ' order but with the same outcome.
                                    If InvoiceCountryId_DormeVelMastCountry Is Nothing OrElse InvoiceCountryId_DormeVelMastCountry = 0 Then
                                        ErrMessage = ErrMessage + ", " + "Invoice Country Could not get by Postal Code"
                                        uploadStatus = True
                                        objInspectionData.dbInvoiceCountryId_DormeVelMastCountry = Nothing
                                    Else
                                        objInspectionData.dbInvoiceCountryId_DormeVelMastCountry = InvoiceCountryId_DormeVelMastCountry
                                    End If
                                Else
                                    ' Without postal validation, the first country in the table is
                                    ' used for both object and invoice, and no error is raised if
                                    ' none is found.
                                    CountryId_DormeVelMastCountry = (From CON In context.DormeVelMastCountries Select CON.CountryId).FirstOrDefault()
                                    If (CountryId_DormeVelMastCountry Is Nothing = False) AndAlso CountryId_DormeVelMastCountry <> 0 Then
                                        objInspectionData.dbCountryId_DormeVelMastCountry = CountryId_DormeVelMastCountry
                                        objInspectionData.dbInvoiceCountryId_DormeVelMastCountry = CountryId_DormeVelMastCountry
                                    Else
                                        objInspectionData.dbCountryId_DormeVelMastCountry = Nothing
                                        objInspectionData.dbInvoiceCountryId_DormeVelMastCountry = Nothing
                                    End If
                                End If

                                'Process Inspection Request Type
                                objInspectionData.dbProjectRequestTypeID = Nothing
                                objInspectionData.dbProjectRequestType = String.Empty

                                'Process Gas Type

                                objInspectionData.dbProjectID_PI_GasType = Nothing
                                objInspectionData.dbProjectGasType = String.Empty

                                ' Request type and gas type are resolved for every type other than
                                ' ENT and ENT_OBJ. A blank or unmatched value is an error, and the
                                ' resolved id and original text are stored only on a match.
                                If ImportType <> ImportTypes.ENT.ToString() Then
                                    If ImportType <> ImportTypes.ENT_OBJ.ToString() Then
                                        If Not String.IsNullOrEmpty(objRow("InspectionRequestType").ToString()) Then
                                            ' Request types are filtered by the productId
                                            ' argument, so with no back-office product (0) only
                                            ' request types stored with product 0 can match.
                                            ProjectRequestTypeID = context.PI_RequestTypes.Where(Function(RT) RT.PIServiceTypeId_PI_tblMasterServiceType = productId AndAlso RT.Description.ToLower().Trim() = objRow("InspectionRequestType").ToString().ToLower().Trim()).Select(Function(a) a.ID).FirstOrDefault()
                                            If ProjectRequestTypeID Is Nothing OrElse ProjectRequestTypeID = 0 Then
                                                ErrMessage = ErrMessage + ", " + "Inspection type not available in Inspection Type Internal tables"
                                                uploadStatus = True
                                            Else
                                                objInspectionData.dbProjectRequestTypeID = ProjectRequestTypeID
                                                objInspectionData.dbProjectRequestType = objRow("InspectionRequestType").ToString()
                                            End If
                                        Else
                                            ErrMessage = ErrMessage + ", " + "Inspection type not available"
                                            uploadStatus = True
                                        End If

                                        If Not String.IsNullOrEmpty(objRow("GasType").ToString()) Then
                                            ProjectID_PI_GasType = context.PI_GasTypes.Where(Function(GT) GT.Description.ToLower().Trim() = objRow("GasType").ToString().ToLower().Trim()).Select(Function(a) a.ID).FirstOrDefault()
                                            If ProjectID_PI_GasType Is Nothing OrElse ProjectID_PI_GasType = 0 Then
                                                ErrMessage = ErrMessage + ", " + "Gas type not available in Gas Type Internal tables"
                                                uploadStatus = True
                                            Else
                                                objInspectionData.dbProjectID_PI_GasType = ProjectID_PI_GasType
                                                objInspectionData.dbProjectGasType = objRow("GasType").ToString()
                                            End If
                                        Else
                                            ErrMessage = ErrMessage + ", " + "Gas type not available"
                                            uploadStatus = True
                                        End If
                                    End If
                                End If

                                'Process Object Natureza
                                objInspectionData.dbObjectNaturezaId = Nothing
                                objInspectionData.dbObjectNatureza = String.Empty

                                ' Installation type applies to every type except ENT and SCH;
                                ' otherwise the natureza fields stay empty.
                                If ImportType <> ImportTypes.ENT.ToString() Then
                                    If ImportType <> ImportTypes.SCH.ToString Then
                                        If Not String.IsNullOrEmpty(objRow("InstallationType").ToString()) Then
                                            Dim NaturezaId As Integer? = (From NA In context.DormeVelMastNaturezas Where NA.Description.ToLower().Trim() = objRow("InstallationType").ToString().ToLower().Trim()).Select(Function(a) a.NaturezaId).FirstOrDefault()

                                            If NaturezaId Is Nothing OrElse NaturezaId = 0 Then
                                                ErrMessage = ErrMessage + ", " + "Installation type not available in Installation Type Internal tables"
                                                uploadStatus = True
                                            Else
                                                objInspectionData.dbObjectNaturezaId = NaturezaId
                                                objInspectionData.dbObjectNatureza = objRow("InstallationType").ToString()
                                            End If
                                        Else
                                            ErrMessage = ErrMessage + ", " + "Installation type not available"
                                            uploadStatus = True
                                        End If
                                    End If
                                End If

                                'Inspection Type
                                If objRow("InspectionType").ToString() = "I" Then
                                    ' Sheet code "I" is stored as "N" and "R" stays "R"; anything
                                    ' else becomes an empty string.
                                    objInspectionData.dbProjectInspectionType = "N"
                                ElseIf objRow("InspectionType").ToString() = "R" Then
                                    objInspectionData.dbProjectInspectionType = "R"
                                Else : objInspectionData.dbProjectInspectionType = ""
                                End If
                                'Distributor Required
                                If objRow("DistributorRequired").ToString() = "CA" Then
                                    ' "CA" means a distributor is required and "SA" means not.
                                    ' Other values leave the flag as the new BLInspectionData set
                                    ' it.
                                    objInspectionData.dbProjectDistributorRequired = True
                                ElseIf objRow("DistributorRequired").ToString() = "SA" Then
                                    objInspectionData.dbProjectDistributorRequired = False
                                End If
                                'Product and Checklist from Backoffice
                                If productId > 0 And ChecklistId > 0 Then
                                    ' Both a back-office product and checklist must be positive to
                                    ' skip the per-row derivation below.
                                    objInspectionData.dbProjectProductTypeID = productId
                                    objInspectionData.dbServiceTypeID = ChecklistId
                                    objInspectionData.dbProjectShortName = productName
                                Else
                                    'Process Inspection ProductType and Checklist based on 
                                    Dim objChecklistData = New BLChecklistManagement
                                    ' Derives product and checklist from request type,
                                    ' installation type and the new/re-inspection flags. If that
                                    ' fails it falls back to the first default product that has an
                                    ' active checklist.
                                    objChecklistData = GetProductChecklist(context, objInspectionData.dbProjectRequestTypeID, objInspectionData.dbObjectNaturezaId,
                                                                       (objInspectionData.dbProjectInspectionType.Value = "N"), objInspectionData.dbProjectInspectionType.Value = "R")
                                    If objChecklistData Is Nothing = False Then
                                        objInspectionData.dbProjectProductTypeID = objChecklistData.dbServiceTypeID
                                        objInspectionData.dbServiceTypeID = objChecklistData.dbChecllistId
                                        objInspectionData.dbProjectShortName = objChecklistData.ProductName
                                    Else
                                        Dim objPiServiceType = (From PR In context.PI_TblMasterServiceTypes
                                                                Join CL In context.DormeVelMastserviceTypes On CType(PR.PIServiceTypeId, Integer?) Equals CL.PIServiceTypeId
                                                                Where PR.Default = True AndAlso CL.Active = True
                                                                Select PR.PIServiceTypeId, PR.ProductCode, PR.UnitPrice, CL.ServiceTypeId).FirstOrDefault()

                                        If objPiServiceType Is Nothing = False Then
                                            objInspectionData.dbProjectProductTypeID = objPiServiceType.PIServiceTypeId
                                            objInspectionData.dbServiceTypeID = objPiServiceType.ServiceTypeId
                                            objInspectionData.dbProjectShortName = objPiServiceType.ProductCode
                                            Logger.TraceLog("Default Product Id = " & objInspectionData.dbProjectProductTypeID.ToString() & " Checklist Id = " & objInspectionData.dbServiceTypeID.ToString(), "")
                                        Else
                                            ' With neither a derived nor a default product, the
                                            ' row fails; the message is added by the check just
                                            ' below.
                                            uploadStatus = True
                                        End If
                                    End If

                                    ' This check and the asset-number check below run only on the
                                    ' derived-product path, because they sit inside the Else
                                    ' branch.
                                    If objInspectionData.dbProjectProductTypeID Is Nothing OrElse objInspectionData.dbProjectProductTypeID = 0 Then
                                        ErrMessage = ErrMessage + ", " + "Product could not prepare, Please check the default configuration in Back Office"
                                        uploadStatus = True
                                    Else
                                        ' For a derived product that requires an asset number, a
                                        ' blank asset on a non-ENT row counts an error and sets
                                        ' IsValid False. This stops the row at the IsValid check
                                        ' further down, even though uploadStatus is not set here.
                                        ProductBasedAssetNumberRequired = BLPIServiceTypes.GetPIServiceType(objInspectionData.dbProjectProductTypeID.Value).FirstOrDefault.dbAssetNumberRequired
                                        If (ProductBasedAssetNumberRequired = True AndAlso String.IsNullOrEmpty(objRow("AssetNumber").ToString())) And ImportType <> ImportTypes.ENT.ToString() Then
                                            Error_Count += 1
                                            objRow("UploadStatus") = "Error"
                                            objRow("UploadDescription") = GetDBString("msg_ImportAssetNumberRequired", "AssetNumber is Empty/Blank. Could not Create Project")
                                            IsValid = False
                                        Else
                                            IsValid = True
                                        End If
                                    End If

                                    If objInspectionData.dbServiceTypeID Is Nothing OrElse objInspectionData.dbServiceTypeID = 0 Then
                                        ErrMessage = ErrMessage + ", " + "Checklist could not prepare, Please check the default configuration in Back Office"
                                        uploadStatus = True
                                    End If
                                End If

                                ' The distributor is looked up by name among entities of type "D",
                                ' case-insensitively after trimming. Not found or 0 becomes
                                ' Nothing, which is an error only when the row requires a
                                ' distributor.
                                ProjectID_PI_Entity_Distributor = Nothing
                                If ImportType <> ImportTypes.ENT.ToString() Then
                                    If ImportType <> ImportTypes.ENT_OBJ.ToString() Then
                                        'Process Entity/Distributor
                                        ProjectID_PI_Entity_Distributor = (From EN In context.PI_Entities
                                                                           Join ET In context.PI_EntityTypes On EN.ID_PI_EntityType Equals ET.ID
                                                                           Where ET.EntityType = "D" AndAlso EN.Name.ToLower().Trim() = objRow("Distributor").ToString().ToLower().Trim()).Select(Function(a) a.EN.ID).FirstOrDefault()

                                        If ProjectID_PI_Entity_Distributor Is Nothing OrElse ProjectID_PI_Entity_Distributor = 0 Then
                                            ProjectID_PI_Entity_Distributor = Nothing
                                        End If

                                        objInspectionData.dbProjectID_PI_Entity_Distributor = ProjectID_PI_Entity_Distributor

                                        If objInspectionData.dbProjectDistributorRequired AndAlso (objInspectionData.dbProjectID_PI_Entity_Distributor Is Nothing OrElse objInspectionData.dbProjectID_PI_Entity_Distributor = 0) Then
                                            ErrMessage = ErrMessage + ", " + "Distributor not Configured in Back Office"
                                            uploadStatus = True
                                        End If

                                        ' The schedule is filled only when date, start time and
                                        ' end time are all present. Each value is built as the
                                        ' date followed by the time of day of the time cell:
                                        ' ScheduleDate 45000 with StartTime 0.375 gives that day
                                        ' at 09:00:00. On the text-date branch the time cells
                                        ' still go through FromOADate, so they must be numeric.
                                        If (Not (String.IsNullOrEmpty(objRow("ScheduleDate").ToString().Trim()))) AndAlso (Not (String.IsNullOrEmpty(objRow("StartTime").ToString().Trim()))) AndAlso (Not (String.IsNullOrEmpty(objRow("EndTime").ToString().Trim()))) Then
                                            Try
                                                If (IsNumeric(objRow("ScheduleDate").ToString())) = True Then
                                                    objInspectionData.dbScheduleDate = Date.FromOADate(Double.Parse(objRow("ScheduleDate"))).Date & " " & Date.FromOADate(Double.Parse(objRow("StartTime"))).TimeOfDay.ToString()
                                                    objInspectionData.dbScheduleFromHour = Date.FromOADate(Double.Parse(objRow("ScheduleDate"))).Date & " " & Date.FromOADate(Double.Parse(objRow("StartTime"))).TimeOfDay.ToString()
                                                    objInspectionData.dbScheduleToHour = Date.FromOADate(Double.Parse(objRow("ScheduleDate"))).Date & " " & Date.FromOADate(Double.Parse(objRow("EndTime"))).TimeOfDay.ToString()
                                                Else
                                                    objInspectionData.dbScheduleDate = CDate(objRow("ScheduleDate")).Date & " " & Date.FromOADate(objRow("StartTime")).TimeOfDay.ToString()
                                                    objInspectionData.dbScheduleFromHour = CDate(objRow("ScheduleDate")).Date & " " & Date.FromOADate(objRow("StartTime")).TimeOfDay.ToString()
                                                    objInspectionData.dbScheduleToHour = CDate(objRow("ScheduleDate")).Date & " " & Date.FromOADate(objRow("EndTime")).TimeOfDay.ToString()
                                                End If
                                            Catch ex As Exception
                                                If IsValid Then
                                                    Error_Count += 1
                                                    objRow("UploadStatus") = "Error"
                                                    objRow("UploadDescription") = GetDBString("msg_InvalidScheduleDateandTimeFormat", "Schedule date/start time/end time is invalid format")
                                                Else
                                                    objRow("UploadDescription") = objRow("UploadDescription") & ", " & GetDBString("msg_InvalidScheduleDateandTimeFormat", "Schedule date/start time/end time is invalid format")
                                                End If
                                                IsValid = False
                                                Logger.TraceLog("Could not Create Schedule.", "")
                                                Logger.ErrorLog(ex)
                                            End Try
                                        End If
                                    End If
                                End If

                                ' Rows failing a pre-check above end here without creating
                                ' anything and without a detail record; their error was counted
                                ' when IsValid was cleared.
                                If IsValid Then
                                    ' CheckMandatoryData is the last gate before records are
                                    ' written; if it fails the row is only marked as failed.
                                    If CheckMandatoryData(objInspectionData, objRow, ErrMessage, objConfigurationParameter, ImportType) Then
                                        ' ENT_OBJ_SCH is turned into the blank type so both
                                        ' spellings follow the same path from here on. The helpers
                                        ' on the entity path still receive the raw column value.
                                        If (objRow("ImportType").ToString() = ImportTypes.ENT_OBJ_SCH.ToString()) Then
                                            ImportType = String.Empty
                                        Else
                                            ImportType = objRow("ImportType").ToString()
                                        End If
                                        ' Every type except SCH writes brand and model attributes
                                        ' and the entity and establishment. errorDesc "Added" or
                                        ' "Updated" counts as success; any other non-empty text is
                                        ' an error.
                                        If (ImportType <> ImportTypes.SCH.ToString()) Then
                                            Dim dicObjectAttributes = New Dictionary(Of String, String)
                                            dicObjectAttributes.Add(BLPIObjectAttributes.ObjectAttributesType.BRAND.ToString(), objRow("Brand").ToString())
                                            dicObjectAttributes.Add(BLPIObjectAttributes.ObjectAttributesType.MODEL.ToString(), objRow("Model").ToString())
                                            InsertObjectAttributes(objInspectionData, dicObjectAttributes)

                                            If Not InsertOrUpdateEntityEstablishment(context, objInspectionData, objRow, errorDesc, strError, objConfigurationParameter, objRow("ImportType").ToString()) Or (errorDesc <> String.Empty AndAlso errorDesc <> "Added" AndAlso errorDesc <> "Updated") Then
                                                'error in import Entity record
                                                objInspectionLogging.CaptureLog = errorDesc
                                                uploadStatus = True
                                            End If
                                        End If
                                        ' The invoice entity, trading company, project and
                                        ' schedule are created for full and SCH rows only; ENT and
                                        ' ENT_OBJ rows stop after the entity step.
                                        If ImportType <> ImportTypes.ENT.ToString() Then
                                            If ImportType <> ImportTypes.ENT_OBJ.ToString() Then
                                                'Insert Or Update Invoice Entity/Adress
                                                If Not InsertOrUpdateInvoiceEntityAddress(context, objInspectionData, objRow, errorDesc, strError, objConfigurationParameter, ImportType) Or (errorDesc <> String.Empty AndAlso errorDesc <> "Added" AndAlso errorDesc <> "Updated") Then
                                                    'error in import Invoice Entity record
                                                    objInspectionLogging.CaptureLog = errorDesc
                                                    uploadStatus = True
                                                End If

                                                ' Unlike the other lookups, the trading company must
                                                ' match the trimmed name exactly, and entities of
                                                ' type "C" are excluded. No match leaves the project
                                                ' without it, but does not fail the row.
                                                Dim idComercializadora As Long? = Nothing
                                                'Process Entity/Trading Company
                                                idComercializadora = (From En In context.PI_Entities
                                                                      Join ET In context.PI_EntityTypes On En.ID_PI_EntityType Equals ET.ID
                                                                      Where En.Name = objRow("TradingCompany").ToString().Trim() AndAlso ET.EntityType <> "C"
                                                                      Select En.ID).FirstOrDefault()
                                                If idComercializadora Is Nothing OrElse idComercializadora = 0 Then
                                                    idComercializadora = Nothing
                                                End If
                                                objInspectionData.dbID_PI_Entity_Comercializadora = idComercializadora

                                                ' A schedule is attempted only when CreateProject
                                                ' succeeds and produced a project object id.
                                                ' dbScheduleID is reset to 0 first so a row without
                                                ' schedule data has no schedule.
                                                If CreateProject(context, objInspectionData, objRow, userId, errorDesc, strError, ImportType) Then
                                                    ' Project Created
                                                    If objInspectionData.dbProjectObjectId > 0 Then
                                                        objInspectionData.dbScheduleID = 0
                                                        Dim objCreateSchedule As BLProjectObjects
                                                        Dim objInspectionAgendamentor As DormeVelAgendamentor
                                                        ' The inspector is taken from InspectorName among
                                                        ' active technicians. Otherwise resource allocation
                                                        ' picks one by product, county, postal code,
                                                        ' location and date. With neither, the row fails but
                                                        ' the schedule is still attempted.
                                                        If (Not (String.IsNullOrEmpty(objRow("ScheduleDate").ToString().Trim()))) AndAlso (Not (String.IsNullOrEmpty(objRow("StartTime").ToString().Trim()))) AndAlso (Not (String.IsNullOrEmpty(objRow("EndTime").ToString().Trim()))) Then
                                                            Try
                                                                InspectorId = Nothing
                                                                If String.IsNullOrEmpty(objRow("InspectorName").ToString()) = False Then
                                                                    InspectorId = context.DormeVelEmployeeBasics.Where(Function(a) a.EmployeeName.ToLower.Trim() = objRow("InspectorName").ToString().ToLower.Trim AndAlso a.IsActive = True AndAlso a.IsTecnico = True).Select(Function(a) a.EmployeeId).FirstOrDefault()
                                                                End If
                                                                If InspectorId Is Nothing OrElse InspectorId = 0 Then
                                                                    InspectorId = objScheduleInspector.GetInspectorIdFromResourceAllocation(objInspectionData.dbProjectProductTypeID, objInspectionData.dbCounty,
                                                                                                                                            objInspectionData.dbObjectPostalCode, objInspectionData.dbObjectLocation,
                                                                                                                                            objInspectionData.dbScheduleDate, objClientParameter.dbInspAllocation)
                                                                End If

                                                                If InspectorId Is Nothing OrElse InspectorId = 0 Then
                                                                    InspectorId = Nothing
                                                                    ErrMessage = ErrMessage + ", " + "Inspector Not Available or Inactive"
                                                                    uploadStatus = True
                                                                End If
                                                                objInspectionData.dbTechnicalAssignedID = InspectorId
                                                                'Check Inspector Delegation

                                                                Dim objEmployee As New BLCompanyBranchUsers
                                                                ' The inspector's employment address is compared
                                                                ' with the chosen delegation. A mismatch removes the
                                                                ' inspector and fails the row.
                                                                ' InspectorEmployementAddress is declared before the
                                                                ' loop and is not cleared when this row has no
                                                                ' inspector.
                                                                If objInspectionData.dbTechnicalAssignedID > 0 Then
                                                                    InspectorEmployementAddress = objEmployee.GetAddressIdByEmployeeId(objInspectionData.dbTechnicalAssignedID)
                                                                    If InspectorEmployementAddress = 0 Then
                                                                        InspectorEmployementAddress = Nothing
                                                                    End If
                                                                End If
                                                                If objInspectionData.dbClientAddressId Is Nothing = False AndAlso InspectorEmployementAddress Is Nothing = False Then
                                                                    If (objInspectionData.dbClientAddressId <> InspectorEmployementAddress) Then
                                                                        'Cannot scheduled while Inspctor is not belongs to the Object's site Delegation.
                                                                        objInspectionData.dbTechnicalAssignedID = Nothing
                                                                        ErrMessage = ErrMessage + ", " + "Este Inspetor não pertence á Delegação"
                                                                        uploadStatus = True
                                                                    End If
                                                                End If
                                                                ' Runs even after an inspector error above. The
                                                                ' row's failure is carried by uploadStatus, and the
                                                                ' status update further down reflects it.
                                                                CreateSchedule(objInspectionData, objRow, errorDesc, strError)
                                                            Catch ex As Exception
                                                                ErrMessage = ErrMessage + ", " + "Error When creating Schedule : " + ex.Message
                                                                uploadStatus = True
                                                                Logger.TraceLog("Could not Create Schedule.", "")
                                                                Logger.ErrorLog(ex)
                                                            End Try
                                                        Else
                                                            objInspectionData.dbScheduleID = 0
                                                        End If
                                                        objCreateSchedule = New BLProjectObjects
                                                        ' With dbScheduleID 0 no schedule row matches, so
                                                        ' the VAT update is skipped.
                                                        objInspectionAgendamentor = context.DormeVelAgendamentors.Where(Function(a) a.AgendamentorId = objInspectionData.dbScheduleID).FirstOrDefault()


                                                        If objInspectionAgendamentor Is Nothing = False Then
                                                            ' VAT percent is computed from the assigned
                                                            ' inspector and product, with 0 standing in for a
                                                            ' missing id, and stored on the schedule through the
                                                            ' shared context.
                                                            objInspectionAgendamentor.VATPercent = objCreateSchedule.GetVatPercent(IIf(objInspectionData.dbTechnicalAssignedID Is Nothing, 0, objInspectionData.dbTechnicalAssignedID), 0, IIf(objInspectionData.dbProjectProductTypeID Is Nothing, 0, objInspectionData.dbProjectProductTypeID))
                                                            context.SubmitChanges()
                                                        End If

                                                        ' A failed row that still produced a schedule is
                                                        ' given the ProjectError status. Without a schedule,
                                                        ' the project object is set to ObjectCreated.
                                                        If uploadStatus = True Then
                                                            If objInspectionData.dbScheduleID > 0 Then
                                                                BLStatusMaintenance.UpdateStatus(objInspectionData.dbScheduleID, BLStatusInformation.StatusInformation.ProjectError)
                                                            Else
                                                                Dim objStatusMaintenance As New BLStatusMaintenance
                                                                objStatusMaintenance.UpdateStatusInformation(objInspectionData.dbProjectObjectId, BLStatusInformation.StatusInformation.ObjectCreated, BLStatusInformation.UpdateLevelType.ProjectObject)
                                                            End If
                                                        End If
                                                    Else
                                                        objInspectionData.dbScheduleID = 0
                                                    End If
                                                Else
                                                    'Project Not Created
                                                    'Failure in Creating Project
                                                    ErrMessage = ErrMessage + ", " + errorDesc + objRow("AssetNumber").ToString()
                                                    ' The helper's errorDesc is appended together with
                                                    ' the row's asset number to aid identification.
                                                    uploadStatus = True
                                                End If
                                            End If
                                        End If
                                    Else
                                        uploadStatus = True
                                    End If

                                    ' Errors reported by the helpers through IsExceptionError also
                                    ' fail the row.
                                    If objInspectionData.IsExceptionError Then
                                        uploadStatus = True
                                    End If
                                    'Count success and failure datarow
                                    If uploadStatus Then
                                        ' Exactly one of the two counters moves per row that
                                        ' reaches here; these totals decide the header's final
                                        ' status.
                                        Error_Count += 1
                                    Else
                                        Success_Count += 1
                                    End If
                                    'Insert InspectionImportDetails object with 
                                    objInspectionImportDetails.dbID_PI_INSP_IMPORT = objInspectionImport.dbId
                                    ' The inspection code is read back from the stored schedule so
                                    ' it can be reported in the result text.
                                    If objInspectionData.dbScheduleID > 0 Then
                                        InspectionCode = (From a In context.DormeVelAgendamentors Where a.AgendamentorId = objInspectionData.dbScheduleID Select a.Code).FirstOrDefault()
                                        objInspectionImportDetails.dbAgendamentorId_DormeVelAgendamentor = objInspectionData.dbScheduleID
                                    Else
                                        objInspectionImportDetails.dbAgendamentorId_DormeVelAgendamentor = Nothing
                                    End If

                                    If objInspectionData.dbProjectObjectId > 0 Then
                                        objInspectionImportDetails.dbProjectObjectId_DormeVelProjectObjects = objInspectionData.dbProjectObjectId
                                    Else
                                        objInspectionImportDetails.dbProjectObjectId_DormeVelProjectObjects = Nothing
                                    End If
                                    ' IsError goes to SaveInspectionLog to mark the log entry; the
                                    ' sheet shows "Success" or "Error" in UploadStatus.
                                    Dim IsError As Boolean = False
                                    If uploadStatus = False Then
                                        IsError = False
                                        objInspectionLogging.CaptureLog = "Success"
                                        objRow("UploadStatus") = objInspectionLogging.CaptureLog

                                        ' Successful full and SCH rows report the project and
                                        ' inspection codes; entity-only rows keep the "Success"
                                        ' text.
                                        If ImportType = String.Empty Or (ImportType <> ImportTypes.ENT.ToString() AndAlso ImportType <> ImportTypes.ENT_OBJ.ToString()) Then
                                            objInspectionLogging.CaptureLog = "Project Code : " & objInspectionData.dbProjectObjectCode & ", Inspection Code : " & InspectionCode
                                        End If
                                    Else
                                        IsError = True
                                        ' A row with an explicit ImportType gets "Error" in the
                                        ' sheet directly; a blank-type row also records "Error" in
                                        ' the log.
                                        If (objRow("ImportType").ToString).Trim() <> String.Empty Then
                                            objRow("UploadStatus") = "Error"
                                        Else
                                            objInspectionLogging.CaptureLog = "Error"
                                            objRow("UploadStatus") = objInspectionLogging.CaptureLog
                                        End If
                                        If String.IsNullOrEmpty(objInspectionData.dbProjectCode) = False Then
                                            objInspectionLogging.CaptureLog = "Project Code : " & objInspectionData.dbProjectObjectCode
                                        Else
                                            If ImportType <> ImportTypes.ENT.ToString() Then
                                                If ImportType <> ImportTypes.ENT_OBJ.ToString() Then
                                                    objInspectionLogging.CaptureLog = "Project Code : Couldn't Create"
                                                End If
                                            End If
                                        End If

                                        If String.IsNullOrEmpty(InspectionCode) = False Then
                                            objInspectionLogging.CaptureLog = "Inspection Code : " & InspectionCode
                                        Else
                                            If ImportType <> ImportTypes.ENT.ToString() Then
                                                If ImportType <> ImportTypes.ENT_OBJ.ToString() Then
                                                    objInspectionLogging.CaptureLog = "Inspection Code : Couldn't Create"
                                                End If
                                            End If
                                        End If

                                        ' Both messages start with ", ", which Right(len - 1)
                                        ' removes the comma from. For example, ", Invoice :
                                        ' Invalid Postal Code" becomes " Required Fields :
                                        ' Invoice : Invalid Postal Code".
                                        If ErrMessage.Length > 0 Then
                                            ErrMessage = Microsoft.VisualBasic.Right(ErrMessage, Len(ErrMessage) - 1)
                                            ErrMessage = " Required Fields : " & ErrMessage
                                        End If
                                        If InvalidLengthMessage.Length > 0 Then
                                            InvalidLengthMessage = Microsoft.VisualBasic.Right(InvalidLengthMessage, Len(InvalidLengthMessage) - 1)
                                            InvalidLengthMessage = " Length Error : " & InvalidLengthMessage
                                        End If
                                        objInspectionLogging.CaptureLog = ErrMessage & InvalidLengthMessage
                                    End If

                                    ' When the helpers updated ERP data, their own CaptureLog is
                                    ' placed into the row's log.
                                    If objInspectionData.IsUpdated_Erp Then
                                        objInspectionLogging.CaptureLog = objInspectionData.CaptureLog
                                    End If
                                    ' UploadDescription and the detail record both take the
                                    ' CaptureLog value as it stands after this assignment.
                                    objInspectionLogging.CaptureLog = xlsFileName
                                    objRow("UploadDescription") = objInspectionLogging.CaptureLog
                                    ' The log entry is tied to whatever project, project object
                                    ' and schedule ids this row produced; ids stay 0 when creation
                                    ' did not get that far.
                                    objInspectionLogging.SaveInspectionLog(objInspectionData.dbProjectId, objInspectionData.dbProjectObjectId, objInspectionData.dbScheduleID, IsError)

                                    ' The detail text carries currentRow, the index among accepted
                                    ' rows, so "Row : 3" is the third processed row.
                                    objInspectionImportDetails.dbRecordStatus = "Row : " & currentRow & " " & objInspectionLogging.CaptureLog
                                    objInspectionImportDetails.SaveOrUpdateInspectionImportDetails(objInspectionImportDetails)
                                End If
                            Else
                                ' Reached when the ERP duplicate check found a schedule on the
                                ' same day for the same company code.
                                Error_Count += 1
                                objRow("UploadStatus") = "Error"
                                objRow("UploadDescription") = "ID_Fornecimento_NIF : " & objRow("IssuerCompanyCode").ToString() & " Duplicate. Could not Create Project"
                            End If
                        End If
                    Else
                        ' Rows whose ImportType is not allowed for this request count as errors
                        ' but are otherwise left untouched.
                        Error_Count += 1
                        objRow("UploadStatus") = "Error"
                        objRow("UploadDescription") = "Import Type " & objRow("ImportType").ToString() & " is not allowed"
                    End If

                Next
                ' A single failed or rejected row is enough to give the whole file the warning
                ' status.
                If Error_Count > 0 Then
                    objInspectionImport.dbFileStatus = FileStatus.ImportWarning
                Else
                    objInspectionImport.dbFileStatus = FileStatus.ImportSuccess
                End If
                objInspectionImport.dbInsp_Success_Count = Success_Count
                objInspectionImport.dbInsp_Error_Count = Error_Count
                objInspectionImport.dbRe_Insp_Count = Re_Insp_Count
                ' The second save updates the header created before the loop, because dbId now
                ' holds its id.
                objInspectionImport.dbId = objInspectionImport.SaveOrUpdateInspectionImport(objInspectionImport, liveObjectData)

                'Write Excel Data
                WriteXLDate(xlsFilePath, dt)
                'If import success
                If Error_Count > 0 Then
                    ' The message depends only on Error_Count. The sheet with the UploadStatus and
                    ' UploadDescription columns was just written back to xlsFilePath for download.
                    msgUpload = GetDBString("msg_ImportSuccessWithError", "Import process completed with errors. Please download the excel file to view the errors.")
                Else
                    msgUpload = GetDBString("msg_ImportSuccess", "Importados com sucesso")
                End If
            End Using
            ' True means the file was processed; per-row failures are reported through the counts
            ' and the sheet, not through this result.
            Return True
        Catch wex As WebFaultException
            ' Web faults from the helpers are passed through without overwriting msgUpload.
            Throw wex
        Catch exp As Exception
            ' Any other failure sets the generic failure text and logs the exception before
            ' rethrowing. A header already saved may remain in the Processing status.
            msgUpload = GetDBString("msg_ImportFail", "Import failed")
            Logger.ErrorLog(exp)
            Throw exp
        End Try
    End Function


End Class
