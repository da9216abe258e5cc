' Converts the service-type rows returned by DLPIServiceTypes into serializable BLPIServiceTypes
' objects, and sends edited objects back to that data layer. Each read method builds the objects
' itself, adding a "code-description" string and a VAT-inclusive price. Most of the read methods
' also replace the stored group code with a department description, looked up in the department
' table. Insert and update first run the default-product handling when ConfirmDefault is set, and
' only then map and save. Paging accepts a dynamic LINQ filter string, which is written against
' this class's property names.
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex
Imports System.Data.Linq.SqlClient
Imports WELMERIA.Utilities

''' <summary>
''' WCF serializes only the members marked DataMember, so the private fields and the DisplayField
''' enum are not sent over the wire.
''' </summary>
<DataContract()> _
Public Class BLPIServiceTypes
    Inherits BaseBusiness

#Region "Variables"
    ''' <summary>
    ''' Stored as Long but read and written through an Integer property, so every assignment goes
    ''' through Integer range.
    ''' </summary>
    Private _dbPIServiceTypeId As Long
    Private _dbProductCode As String
    Private _dbDescription As String
    Private _dbPIServiceGroup As String
    ''' <summary>
    ''' Not a database column: queries fill it as ProductCode &amp; "-" &amp; Description, for
    ''' example "P01" and "Annual" give "P01-Annual".
    ''' </summary>
    Private _dbCodeDescription As String
    Private _dbUnitPrice As Nullable(Of Decimal)
    Private _dbVat As Nullable(Of Decimal)
    ''' <summary>
    ''' Not stored; every query computes it from price and VAT percentage, and it becomes Nothing
    ''' when either of those is Nothing, because VB nullable arithmetic propagates Nothing.
    ''' </summary>
    Private _dbUnitPriceWithVat As Nullable(Of Decimal)
    ''' <summary>
    ''' Holds the ResultType column as text, through ToString, in every query that fills it.
    ''' </summary>
    Private _dbResultType As String
    Private _dbDefault As Boolean = False
    ''' <summary>
    ''' Not loaded by any query here, so it is False on every object this class reads. Insert and
    ''' update read it to decide whether to run the default-product handling first.
    ''' </summary>
    Private _ConfirmDefault As Boolean = False
    Private _dbGenerateCertificate As String
    Private _dbContractRefNo As String
    Private _dbAssetNumberRequired As Boolean
    Private _dbDisplayField As String
    Private _dbIsCompanyLevelInvoice As Nullable(Of Boolean)
    Private _dbIsInvoicePriceRequired As Nullable(Of Boolean)
    Private _dbCreatedUserId As Nullable(Of Integer)
    Private _dbCreatedDate As Nullable(Of DateTime)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)
    Private _dbIsProductChecklistGroup As Nullable(Of Boolean)
    Private _dbRelatorioTemplateId_DormeVelRelatorioTemplate As Nullable(Of Integer)
#End Region

#Region "Public Methods"
    <DataMember()> _
    Public Property dbPIServiceTypeId() As Integer
        Get
            Return _dbPIServiceTypeId
        End Get
        Set(value As Integer)
            _dbPIServiceTypeId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProductCode() As String
        Get
            Return _dbProductCode
        End Get
        Set(value As String)
            _dbProductCode = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' GetAllPIServiceTypes and GetReadOnlyData put the department description here, while
    ''' GetPIServiceType and FilterPIServiceType keep the raw group code. Callers must know which
    ''' method filled the object.
    ''' </summary>
    <DataMember()> _
    Public Property dbPIServiceGroup() As String
        Get
            Return _dbPIServiceGroup
        End Get
        Set(value As String)
            _dbPIServiceGroup = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCodeDescription() As String
        Get
            Return _dbCodeDescription
        End Get
        Set(value As String)
            _dbCodeDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUnitPrice() As Nullable(Of Decimal)
        Get
            Return _dbUnitPrice
        End Get
        Set(value As Nullable(Of Decimal))
            _dbUnitPrice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbVat() As Nullable(Of Decimal)
        Get
            Return _dbVat
        End Get
        Set(value As Nullable(Of Decimal))
            _dbVat = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbUnitPriceWithVat() As Nullable(Of Decimal)
        Get
            Return _dbUnitPriceWithVat
        End Get
        Set(value As Nullable(Of Decimal))
            _dbUnitPriceWithVat = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbResultType() As String
        Get
            Return _dbResultType
        End Get
        Set(value As String)
            _dbResultType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDefault() As Boolean
        Get
            Return _dbDefault
        End Get
        Set(value As Boolean)
            _dbDefault = value
        End Set
    End Property

    <DataMember()> _
    Public Property ConfirmDefault() As Boolean
        Get
            Return _ConfirmDefault
        End Get
        Set(value As Boolean)
            _ConfirmDefault = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbGenerateCertificate() As String
        Get
            Return _dbGenerateCertificate
        End Get
        Set(value As String)
            _dbGenerateCertificate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbContractRefNo() As String
        Get
            Return _dbContractRefNo
        End Get
        Set(value As String)
            _dbContractRefNo = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbAssetNumberRequired() As Boolean
        Get
            Return _dbAssetNumberRequired
        End Get
        Set(value As Boolean)
            _dbAssetNumberRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDisplayField() As String
        Get
            Return _dbDisplayField
        End Get
        Set(value As String)
            _dbDisplayField = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsCompanyLevelInvoice() As Nullable(Of Boolean)
        Get
            Return _dbIsCompanyLevelInvoice
        End Get
        Set(value As Nullable(Of Boolean))
            _dbIsCompanyLevelInvoice = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsInvoicePriceRequired() As Nullable(Of Boolean)
        Get
            Return _dbIsInvoicePriceRequired
        End Get
        Set(value As Nullable(Of Boolean))
            _dbIsInvoicePriceRequired = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbIsProductChecklistGroup() As Nullable(Of Boolean)
        Get
            Return _dbIsProductChecklistGroup
        End Get
        Set(value As Nullable(Of Boolean))
            _dbIsProductChecklistGroup = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbRelatorioTemplateId_DormeVelRelatorioTemplate() As Nullable(Of Integer)
        Get
            Return _dbRelatorioTemplateId_DormeVelRelatorioTemplate
        End Get
        Set(value As Nullable(Of Integer))
            _dbRelatorioTemplateId_DormeVelRelatorioTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' No member has the value 0, so a DisplayField left at its default matches no named member.
    ''' </summary>
    Enum DisplayField
        IC = 1
        PN = 2
        CUI = 3
    End Enum

    ''' <summary>
    ''' Omitting enterpriseId passes 0 to the data layer. Results are sorted by ProductCode, which
    ''' is what GetDefaultProduct relies on when it picks the first default.
    ''' </summary>
    Public Shared Function GetAllPIServiceTypes(Optional ByVal enterpriseId As Integer = 0) As List(Of BLPIServiceTypes)
        Return (From a In DLPIServiceTypes.GetAllPIServiceTypes(enterpriseId)
                Order By a.ProductCode
                Select New BLPIServiceTypes With {
                        .dbPIServiceTypeId = a.PIServiceTypeId,
                        .dbProductCode = a.ProductCode,
                        .dbDescription = a.Description,
                        .dbCodeDescription = String.Concat(a.ProductCode, "-", a.Description),
                        .dbUnitPrice = a.UnitPrice,
                        .dbVat = a.Vat,
                        .dbUnitPriceWithVat = (a.UnitPrice * a.Vat) / 100 + a.UnitPrice,
                        .dbResultType = a.ResultType.ToString,
                        .dbPIServiceGroup = GetDescription(a.PIServiceGroup),
                        .dbDefault = a.Default.GetValueOrDefault,
                        .dbGenerateCertificate = a.GenerateCertificate,
                        .dbContractRefNo = a.ContractRefNo,
                        .dbAssetNumberRequired = a.AssetNumberRequired.GetValueOrDefault
                    }).ToList
    End Function


    ''' <summary>
    ''' Trims and upper-cases the group code before the exact lookup, so " ab " is looked up as
    ''' "AB". The result is Nothing when no department has that static code.
    ''' </summary>
    Private Shared Function GetDescription(ByVal strGroup As String) As String
        Dim strDescription As String
        strDescription = String.Empty
        strDescription = GetDeptDescriptionByStaticCode(strGroup.ToString.Trim.ToUpper)
        Return strDescription
    End Function

    ''' <summary>
    ''' Returns whatever the data layer's insert returns. The default handling runs before the new
    ''' row is saved.
    ''' </summary>
    Public Shared Function InsertPIServiceTypes(ByVal entity As BLPIServiceTypes) As Long
        Dim objLinq As New PI_TblMasterServiceType()

        ' For a new entity dbPIServiceTypeId is normally 0, which makes UpdateProductDefault count
        ' every existing default rather than excluding one row.
        If entity.ConfirmDefault Then
            UpdateProductDefault(entity.ConfirmDefault, entity.dbPIServiceTypeId)
        End If

        MapToLinqEntity(entity, objLinq)
        Return DLPIServiceTypes.InsertPIServiceTypes(objLinq)
    End Function

    ''' <summary>
    ''' Same sequence as InsertPIServiceTypes: the default handling runs first, and then the mapped
    ''' row is passed to the data layer's update.
    ''' </summary>
    Public Shared Function UpdatePIServiceTypes(ByVal entity As BLPIServiceTypes) As Long
        Dim objLinq As New PI_TblMasterServiceType()

        If entity.ConfirmDefault Then
            UpdateProductDefault(entity.ConfirmDefault, entity.dbPIServiceTypeId)
        End If

        MapToLinqEntity(entity, objLinq)
        Return DLPIServiceTypes.UpdatePIServiceType(objLinq)
    End Function

    ''' <summary>
    ''' This is the only read here that fills DisplayField, IsCompanyLevelInvoice and
    ''' IsInvoicePriceRequired, so edit screens need this method rather than the list methods.
    ''' </summary>
    Public Shared Function GetPIServiceType(ByVal piservicetypeid As Long) As List(Of BLPIServiceTypes)
        Return (From a In DLPIServiceTypes.GetPIServiceType(piservicetypeid)
                Select New BLPIServiceTypes With {
                        .dbPIServiceTypeId = a.PIServiceTypeId,
                        .dbProductCode = a.ProductCode,
                        .dbDescription = a.Description,
                        .dbCodeDescription = String.Concat(a.ProductCode, "-", a.Description),
                        .dbUnitPrice = a.UnitPrice,
                        .dbVat = a.Vat,
                        .dbUnitPriceWithVat = (a.UnitPrice * a.Vat) / 100 + a.UnitPrice,
                        .dbResultType = a.ResultType.ToString,
                        .dbPIServiceGroup = a.PIServiceGroup,
                        .dbDefault = a.Default.GetValueOrDefault,
                        .dbGenerateCertificate = a.GenerateCertificate,
                        .dbContractRefNo = a.ContractRefNo,
                        .dbDisplayField = a.DisplayField,
                        .dbAssetNumberRequired = a.AssetNumberRequired.GetValueOrDefault,
                        .dbIsCompanyLevelInvoice = a.IsCompanyLevelInvoice,
                        .dbIsInvoicePriceRequired = a.IsInvoicePriceRequired,
                        .dbIsProductChecklistGroup = a.IsProductChecklistGroup.GetValueOrDefault(False),
                        .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate
                    }).ToList
    End Function

    ''' <summary>
    ''' Loads every service type, maps and materializes them all, and then filters in memory; the
    ''' result is Nothing when no id matches. The Int64 argument is compared against the Integer
    ''' property by widening.
    ''' </summary>
    Public Function GetPIServiceTypeByID(ByVal piservicetypeid As Int64) As BLPIServiceTypes
        Return (GetReadOnlyData(DLPIServiceTypes.GetAllPIServiceTypes()).ToList.Where(Function(a) a.dbPIServiceTypeId = piservicetypeid).Select(Function(a) a).FirstOrDefault)
    End Function

    Public Shared Function DeletePIServiceTypes(ByVal piservicetypeid As Long) As String
        Return DLPIServiceTypes.DeletePIServiceTypes(piservicetypeid)
    End Function

    ''' <summary>
    ''' Fills only id, code, description and raw group code. Every other property keeps its default
    ''' value, such as Nothing or False.
    ''' </summary>
    Public Shared Function FilterPIServiceType(ByVal description As String) As List(Of BLPIServiceTypes)
        Return (From a In DLPIServiceTypes.FilterPIServiceType(description)
                Select New BLPIServiceTypes With {
                        .dbPIServiceTypeId = a.PIServiceTypeId,
                        .dbProductCode = a.ProductCode,
                        .dbDescription = a.Description,
                        .dbPIServiceGroup = a.PIServiceGroup
                   }).ToList
    End Function

    ''' <summary>
    ''' Pure pass-through to the data layer. pCode is ByRef, so any value the data layer assigns to
    ''' it reaches the caller.
    ''' </summary>
    Public Shared Function CheckDuplicationForPIServiceType(ByVal description As String, ByVal piservicetypeid As Integer, ByRef pCode As String) As Integer
        Return DLPIServiceTypes.CheckDuplicationForPIServiceType(description, piservicetypeid, pCode)
    End Function

    ''' <summary>
    ''' Returns a deferred query, so nothing runs until the caller enumerates it or applies ToList
    ''' or Count. Callers can therefore chain Where, Skip and Take on the mapped objects.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqPIServiceType As IQueryable(Of PI_TblMasterServiceType)) As IQueryable(Of BLPIServiceTypes)
        Return (From a In iqPIServiceType Select New BLPIServiceTypes With {
                        .dbPIServiceTypeId = a.PIServiceTypeId,
                        .dbProductCode = a.ProductCode,
                        .dbDescription = a.Description,
                        .dbUnitPrice = a.UnitPrice,
                        .dbVat = a.Vat,
                        .dbUnitPriceWithVat = (a.UnitPrice * a.Vat) / 100 + a.UnitPrice,
                        .dbResultType = a.ResultType.ToString,
                        .dbPIServiceGroup = GetDescription(a.PIServiceGroup),
                        .dbDefault = a.Default.GetValueOrDefault,
                        .dbGenerateCertificate = a.GenerateCertificate,
                        .dbContractRefNo = a.ContractRefNo,
                        .dbAssetNumberRequired = a.AssetNumberRequired.GetValueOrDefault,
                        .dbIsProductChecklistGroup = a.IsProductChecklistGroup.GetValueOrDefault(False),
                        .dbRelatorioTemplateId_DormeVelRelatorioTemplate = a.RelatorioTemplateId_DormeVelRelatorioTemplate
                    })
    End Function

    ''' <summary>
    ''' pageIndex is zero-based: pageIndex 2 with pageSize 10 gives startRowIndex 20, so rows 21 to
    ''' 30 are returned. No ordering is applied here, so page contents follow the order the source
    ''' query yields.
    ''' </summary>
    Public Shared Function GetPagingPIServiceType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As List(Of BLPIServiceTypes)
        ' This count is overwritten in both branches below; the value the caller finally sees
        ' comes from the branch that ran.
        recordCount = DLPIServiceTypes.GetAllPIServiceTypes.Count
        Dim returnList As List(Of BLPIServiceTypes)
        Dim startRowIndex As Integer = pageIndex * pageSize
        If filterCondition = String.Empty Then
            ' With no filter, Skip and Take run on the raw entities before mapping, so only one
            ' page is converted.
            returnList = GetReadOnlyData(DLPIServiceTypes.GetAllPIServiceTypes.Skip(startRowIndex).Take(pageSize)).ToList
            recordCount = DLPIServiceTypes.GetAllPIServiceTypes.Count
        Else
            ' The dynamic LINQ filter runs after mapping, so the filter string must use this
            ' class's property names, for example dbProductCode == "P01". Here dbPIServiceGroup
            ' holds the department description, not the code.
            returnList = GetReadOnlyData(DLPIServiceTypes.GetAllPIServiceTypes).Where(filterCondition).Skip(startRowIndex).Take(pageSize).ToList
            ' The count repeats the same filter without paging, so it gives the total number of
            ' matching rows, for the pager.
            recordCount = GetReadOnlyData(DLPIServiceTypes.GetAllPIServiceTypes).Where(filterCondition).Count
        End If

        Return returnList
    End Function

    ''' <summary>
    ''' Maps every department row to a BLPIDepartment with id, static code and description, with no
    ''' ordering or filtering applied.
    ''' </summary>
    Public Shared Function GetAllPIDepartment() As List(Of BLPIDepartment)
        Return (From a In DLPIServiceTypes.GetAllPIDepartment
                Select New BLPIDepartment With {
                        .dbID = a.ID,
                        .dbStaticCode = a.Static_Code,
                        .dbDescription = a.Description
                    }).ToList
    End Function

    ''' <summary>
    ''' Exact, case-sensitive comparison against Static_Code, unless the database collation decides
    ''' otherwise. The result is Nothing when there is no match, and the first match when there are
    ''' several.
    ''' </summary>
    Public Shared Function GetDeptDescriptionByStaticCode(ByVal GroupId As String) As String
        Dim sResult As String
        sResult = (From a In DLPIServiceTypes.GetAllPIDepartment Where a.Static_Code = GroupId Select a.Description).FirstOrDefault
        Return sResult
    End Function

    ''' <summary>
    ''' The reverse of GetDeptDescriptionByStaticCode: an exact match on Description, returning
    ''' Nothing when none is found.
    ''' </summary>
    Public Shared Function GetDeptStaticCodeByDescription(ByVal Description As String) As String
        Dim sResult As String
        sResult = (From a In DLPIServiceTypes.GetAllPIDepartment Where a.Description = Description Select a.Static_Code).FirstOrDefault
        Return sResult
    End Function

    ''' <summary>
    ''' Unlike GetDeptStaticCodeByDescription, this returns every department with that description,
    ''' and an empty list when there is none.
    ''' </summary>
    Public Shared Function GetDepartmentByDesc(ByVal Description As String) As List(Of BLPIDepartment)
        Dim BLDept As New List(Of BLPIDepartment)
        Dim iqDept As IQueryable(Of PI_Department) = (From a In DLPIServiceTypes.GetAllPIDepartment Where a.Description = Description)
        BLDept = (From a In iqDept Select New BLPIDepartment With {
                        .dbID = a.ID,
                        .dbStaticCode = a.Static_Code,
                        .dbDescription = a.Description
                    }).ToList
        Return BLDept
    End Function

    ''' <summary>
    ''' One ID and Description pair per service type, unfiltered and unsorted, suitable for binding
    ''' to drop-downs.
    ''' </summary>
    Public Function GetProductsLookupData() As List(Of LookupData)
        Dim iqProductsList = From PR In DLPIServiceTypes.GetAllPIServiceTypes
                              Select New LookupData With {
                                .ID = PR.PIServiceTypeId,
                                .Description = PR.Description
                            }
        Return iqProductsList.ToList
    End Function

    ''' <summary>
    ''' Both callers pass ConfirmDefault, which is True whenever they call, so the IsUpdate check
    ''' always passes from this file. The data layer is called only if some other product is already
    ''' marked default.
    ''' </summary>
    Private Shared Sub UpdateProductDefault(ByVal IsUpdate As Boolean, ByVal Id As Long)
        Dim DLPIServiceTyp = New DLPIServiceTypes
        Dim productList As New List(Of BLPIServiceTypes)
        If IsUpdate = True Then
            ' Id 0 means the entity has no row yet, so every existing default counts as a
            ' competing default.
            If Id = 0 Then
                productList = (GetAllPIServiceTypes()).Where(Function(a) a.dbDefault = True).ToList
            Else
                ' For an existing row, the row itself is excluded, so re-saving the current
                ' default with nothing else marked triggers no update.
                productList = (GetAllPIServiceTypes()).Where(Function(a) a.dbDefault = True And a.dbPIServiceTypeId <> Id).ToList
            End If

            If productList IsNot Nothing AndAlso productList.Count > 0 Then
                DLPIServiceTyp.UpdateProductDefault(Id)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Because GetAllPIServiceTypes sorts by ProductCode, the default with the lowest code wins if
    ''' several are marked. The result is Nothing when none are marked.
    ''' </summary>
    Public Function GetDefaultProduct() As BLPIServiceTypes
        Return GetAllPIServiceTypes().Where(Function(a) a.dbDefault = True).FirstOrDefault
    End Function

    ''' <summary>
    ''' Finds the product linked to the checklist through DormeVelMastserviceTypes on
    ''' PIServiceTypeId. The caller can tell three outcomes apart: the result type, an empty string
    ''' for no link, or Nothing after an error.
    ''' </summary>
    Public Function GetInspectionResultType(ByVal checklistId As Integer) As String
        Try
            Dim ctx As New BrareVio
            Dim piProduct As BLPIServiceTypes
            ' Only dbResultType is filled, because only that property is read from the projection.
            piProduct = (From P In ctx.PI_TblMasterServiceTypes
                         Join CL In ctx.DormeVelMastserviceTypes
                         On P.PIServiceTypeId Equals CL.PIServiceTypeId
                         Where CL.ServiceTypeId = checklistId
                         Select New BLPIServiceTypes With {
                             .dbResultType = P.ResultType.ToString()
                         }).FirstOrDefault()

            If piProduct IsNot Nothing Then
                Return piProduct.dbResultType
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            ' The exception message is logged and the exception is not rethrown, so callers only
            ' see the Nothing returned below.
            Logger.ErrorLog("Error in Business BLPIServiceTypes Class in GetInspectionResultType() " & ex.Message, "")
            Return Nothing
        End Try
    End Function


#End Region

End Class
