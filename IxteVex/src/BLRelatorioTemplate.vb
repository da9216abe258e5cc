Imports BralaVex
Imports PI.Utilities
Imports CH.Utils
Imports System.ServiceModel.Web
Imports System.Linq.Dynamic.Core
Imports SHLOK.Utilities

''' <summary>
''' Holds one document template row as a data contract object and converts DormeVelRelatorioTemplate
''' rows from DLRelatorioTemplate into instances, passing saves and deletes back to that data layer.
''' Template types are one-letter codes: "R", "N", "I" and "C". Most shared read methods project
''' rows through GetData. GetData returns an IQueryable, so paging, counting and dynamic filters are
''' added before the query runs. Insert and update copy the object onto a new
''' DormeVelRelatorioTemplate. When the template is marked default, they first pass the ids of
''' competing default templates with the same type, product and checklist scope to
''' UpdateRelatorioTemplateDefault. Default lookup tries a checklist-specific template first, then a
''' product-wide one whose checklist column is null.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class BLRelatorioTemplate
    Inherits BaseBusiness
    ''' <summary>
    ''' Id, type id, service type id, user ids and dates start at their type's MaxValue rather than
    ''' zero or Nothing, so an unassigned instance does not read as id 0 or an empty date.
    ''' </summary>
    Dim _dbRelatorioTemplateId As Integer = Integer.MaxValue
    Dim _dbRelatorioTemplate As String
    Dim _dbObservation As String
    Dim _dbRelatorioTypeId As Integer? = Integer.MaxValue
    Dim _dbDescription As String
    Dim _dbRelatorioType As String
    Dim _dbServiceTypeId As Integer? = Integer.MaxValue
    Dim _dbServiceType As String
    ''' <summary>
    ''' The product id and the checklist id start as Nothing. UpdateIsDefaultNotification treats a
    ''' checklist id that is Nothing or not above zero as the product-wide, no-checklist scope.
    ''' </summary>
    Dim _dbPIServiceTypeId As Nullable(Of Integer) = Nothing
    Dim _dbID_DormeVelMastserviceType As Nullable(Of Integer) = Nothing
    Dim _dbProductCode As String = String.Empty
    Dim _dbProductCodeDescription As String = String.Empty
    Dim _dbCreatorUserId As Integer? = Integer.MaxValue
    Dim _dbCreationDate As Date? = Date.MaxValue
    Dim _dbModifierUserId As Integer? = Integer.MaxValue
    Dim _dbModifiedDate As System.Nullable(Of Date) = Date.MaxValue
    Dim _Version As String
    Dim _dbIsDefault As Boolean = False
    ''' <summary>
    ''' Defaults to "R". Insert converts this string to the Char type code stored on the entity.
    ''' </summary>
    Dim _dbTemplateType As String = "R"
    ''' <summary>
    ''' Starts False, and the setter below keeps it from ever becoming Nothing.
    ''' </summary>
    Dim _dbAttachReport As Nullable(Of Boolean) = False
    Dim _dbOutputType As String = Nothing
    ''' <summary>
    ''' These three labels are resolved through BaseBusiness.GetDBString each time an instance is
    ''' built. The dbRelatorioType setter uses them to turn a type code into display text.
    ''' </summary>
    Dim strNotify As String = BaseBusiness.GetDBString("lbl_Notify", "Letter")
    Dim strReport As String = BaseBusiness.GetDBString("lbl_Report", "Report")
    Dim strInvoice As String = BaseBusiness.GetDBString("lbl_Invoice", "Invoice")

    <System.Runtime.Serialization.DataMemberAttribute()> _
     Public Property dbRelatorioTemplateId() As Integer
        Get
            Return _dbRelatorioTemplateId
        End Get
        Set(ByVal value As Integer)
            _dbRelatorioTemplateId = value
        End Set
    End Property


    <System.Runtime.Serialization.DataMemberAttribute()> _
     Public Property dbRelatorioTemplate() As String
        Get
            Return _dbRelatorioTemplate
        End Get
        Set(ByVal value As String)
            _dbRelatorioTemplate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbObservation() As String
        Get
            Return _dbObservation
        End Get
        Set(ByVal value As String)
            _dbObservation = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbRelatorioTypeId() As Integer?
        Get
            Return _dbRelatorioTypeId
        End Get
        Set(ByVal value As Integer?)
            _dbRelatorioTypeId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbServiceTypeId() As Integer?
        Get
            Return _dbServiceTypeId
        End Get
        Set(ByVal value As Integer?)
            _dbServiceTypeId = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores a display label, not the code it is given, so reading this property back
    ''' never returns "R" or "I". Projections assign TemplateType here and get the label, while
    ''' dbTemplateType keeps the raw code.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbRelatorioType() As String
        Get
            Return _dbRelatorioType
        End Get
        Set(ByVal value As String)


            ' For example, assigning "I" stores the lbl_Invoice text (fallback "Invoice"). Every
            ' value other than "R" or "I", including "N", "C" and Nothing, falls through to the
            ' letter label.
            If (value = "R") Then
                _dbRelatorioType = strReport
            ElseIf (value = "I") Then
                _dbRelatorioType = strInvoice
            Else
                _dbRelatorioType = strNotify
            End If

        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbCreatorUserId() As Integer?
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Integer?)
            _dbCreatorUserId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbCreationDate() As Date?
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Date?)
            _dbCreationDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbModifierUserId() As Integer?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Integer?)
            _dbModifierUserId = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbModifiedDate() As System.Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property Version() As String
        Get
            Return _Version
        End Get
        Set(ByVal value As String)
            _Version = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbPIServiceTypeId() As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbPIServiceTypeId = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbID_DormeVelMastserviceType() As Nullable(Of Integer)
        Get
            Return _dbID_DormeVelMastserviceType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbID_DormeVelMastserviceType = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbProductCode() As String
        Get
            Return _dbProductCode
        End Get
        Set(ByVal value As String)
            _dbProductCode = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
 Public Property dbProductCodeDescription() As String
        Get
            Return _dbProductCodeDescription
        End Get
        Set(ByVal value As String)
            _dbProductCodeDescription = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
  Public Property dbIsDefault() As Boolean
        Get
            Return _dbIsDefault
        End Get
        Set(ByVal value As Boolean)
            _dbIsDefault = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbTemplateType() As String
        Get
            Return _dbTemplateType
        End Get
        Set(ByVal value As String)
            _dbTemplateType = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable to match the entity column. After any assignment the value is True or False, never
    ''' Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbAttachReport() As Nullable(Of Boolean)
        Get
            Return _dbAttachReport
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ' A null AttachReport coming from the database becomes False here, so callers can test
            ' the value without checking HasValue.
            If value Is Nothing Then
                _dbAttachReport = False
            Else
                _dbAttachReport = value
            End If

        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbOutputType() As String
        Get
            Return _dbOutputType
        End Get
        Set(ByVal value As String)
            _dbOutputType = value
        End Set
    End Property


#Region "Client"

    ''' <summary>
    ''' Only filled from DefaultBookMarkValue by the projections. It starts as an empty string when
    ''' a projection does not set it.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()> _
Public Property dbDefaultBookMarkValue() As String = String.Empty
#End Region

    ''' <summary>
    ''' Loads every template and projects each one. Version is the first related VersionId with no
    ''' ordering, unlike GetRelatorioTemplate, which takes the latest. TemplateType feeds both
    ''' dbRelatorioType (label) and dbTemplateType (code).
    ''' </summary>
    Public Shared Function GetAllRelatorioTemplates() As List(Of BLRelatorioTemplate)

        Return (From a In DLRelatorioTemplate.GetAllRelatorioTemplates
        Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                             .dbRelatorioTemplate = a.RelatorioTemplate, _
                                             .dbRelatorioTypeId = a.RelatorioTypeId, _
                                             .dbServiceTypeId = a.ServiceTypeId, _
                                             .dbDescription = a.Description, _
                                             .dbObservation = a.Observation, _
                                             .Version = (From b In a.DormeVelRelatorioTemplateVersions Select b.VersionId).FirstOrDefault(), _
                                             .dbRelatorioType = a.TemplateType, _
                                             .dbServiceType = a.DormeVelMastserviceType.ServiceType, _
                                             .dbPIServiceTypeId = a.PIServiceTypeId, _
                                             .dbProductCode = a.PI_TblMasterServiceType.ProductCode, _
                                             .dbIsDefault = a.IsDefault, _
                                             .dbAttachReport = a.AttachReport, _
                                             .dbOutputType = a.OutputType, _
                                             .dbTemplateType = a.TemplateType, _
                                             .dbDefaultBookMarkValue = a.DefaultBookMarkValue}).ToList()


    End Function

    ''' <summary>
    ''' Returns "R" templates for the product that belong to the given checklist, plus the product's
    ''' templates with no checklist. For example, product 5 and checklist 3 yield templates for 5/3
    ''' together with product 5's templates whose checklist is null. dbOutputType is left at
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetRelatorioTemplates(ByVal pProductID As Integer, ByVal pCheckListID As Integer) As List(Of BLRelatorioTemplate)

        ' Both halves of the Or require the same product, so a template for another product never
        ' matches even if its checklist id equals pCheckListID.
        Return (From a In DLRelatorioTemplate.GetAllRelatorioTemplates
           Where ((a.PIServiceTypeId = pProductID AndAlso a.ID_DormeVelMastserviceType = pCheckListID) Or (a.PIServiceTypeId = pProductID AndAlso a.ID_DormeVelMastserviceType Is Nothing)) AndAlso CType(a.TemplateType, String) = "R"
          Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                               .dbRelatorioTemplate = a.RelatorioTemplate, _
                                               .dbRelatorioTypeId = a.RelatorioTypeId, _
                                               .dbServiceTypeId = a.ServiceTypeId, _
                                               .dbDescription = a.Description, _
                                               .dbObservation = a.Observation, _
                                               .Version = (From b In a.DormeVelRelatorioTemplateVersions Select b.VersionId).FirstOrDefault(), _
                                               .dbRelatorioType = a.TemplateType, _
                                               .dbServiceType = a.DormeVelMastserviceType.ServiceType, _
                                               .dbPIServiceTypeId = a.PIServiceTypeId, _
                                               .dbProductCode = a.PI_TblMasterServiceType.ProductCode, _
                                               .dbIsDefault = a.IsDefault, _
                                               .dbAttachReport = a.AttachReport, _
                                               .dbTemplateType = a.TemplateType, _
                                               .dbDefaultBookMarkValue = a.DefaultBookMarkValue}).ToList()

    End Function

    ''' <summary>
    ''' Reads the custom-template source and fills only id, description, template and bookmark
    ''' value; every other property keeps its field default. No return type is declared, so callers
    ''' receive the list typed as Object.
    ''' </summary>
    Public Shared Function GetAllRelatorioTemplatesIfCustom()
        Return (From a In DLRelatorioTemplate.GetAllRelatorioCustomTemplate
          Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                               .dbDescription = a.Description, _
                                               .dbRelatorioTemplate = a.RelatorioTemplate, _
                                               .dbDefaultBookMarkValue = a.DefaultBookMarkValue}).ToList()

    End Function

    ''' <summary>
    ''' Builds a new entity from the object, settles competing defaults, then inserts. The value
    ''' returned is whatever DLRelatorioTemplate.InsertRelatorioTemplate reports.
    ''' </summary>
    Public Shared Function InsertRelatorioTemplate(ByVal entity As BLRelatorioTemplate, ByVal entityServiceType As List(Of BLServiceTypes)) As Long
        Try
            Dim _RelatorioTemplate As New DormeVelRelatorioTemplate

            ' MapToLinqEntity comes from BaseBusiness and copies the object's values onto the
            ' entity. The type code and AttachReport are set again right after it, so those two
            ' values always come from this object's properties.
            MapToLinqEntity(entity, _RelatorioTemplate)

            ' CType from String to Char keeps only the first character, so "R" and "Report" both
            ' store "R".
            _RelatorioTemplate.TemplateType = CType(entity.dbTemplateType, Char)
            _RelatorioTemplate.AttachReport = entity.dbAttachReport

            ' The type chosen here decides which default group is checked. "N" always checks "N".
            ' "R" checks "R" only when the entity is marked default. "I", non-default "R" and all
            ' others check the "C" group. UpdateIsDefaultNotification does nothing unless
            ' entity.dbIsDefault is True.
            If _RelatorioTemplate.TemplateType = "N" Then
                UpdateIsDefaultNotification(entity, "N")
            ElseIf _RelatorioTemplate.TemplateType = "R" AndAlso _RelatorioTemplate.IsDefault = True Then
                UpdateIsDefaultNotification(entity, "R")
            Else
                UpdateIsDefaultNotification(entity, "C")
            End If

            ' The competing defaults are handled before this insert, so the new row can be the
            ' only default in its scope.
            Return DLRelatorioTemplate.InsertRelatorioTemplate(_RelatorioTemplate)


        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like GetAllRelatorioTemplates, but for one id. It also fills checklist id, audit user ids
    ''' and dates, which the other projections omit. Version is taken from the version row with the
    ''' highest RelatorioTemplateVersionId, so it is the latest one.
    ''' </summary>
    Public Shared Function GetRelatorioTemplate(ByVal pRelatorioTemplateId As Long) As List(Of BLRelatorioTemplate)
        Return (From a In DLRelatorioTemplate.GetRelatorioTemplate(pRelatorioTemplateId)
        Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                             .dbRelatorioTemplate = a.RelatorioTemplate, _
                                             .dbRelatorioTypeId = a.RelatorioTypeId, _
                                             .dbServiceTypeId = a.ServiceTypeId, _
                                             .dbDescription = a.Description, _
                                             .dbObservation = a.Observation, _
                                             .Version = (From c In a.DormeVelRelatorioTemplateVersions Order By c.RelatorioTemplateVersionId Descending Select b = c.VersionId).FirstOrDefault(), _
                                             .dbRelatorioType = a.TemplateType, _
                                             .dbServiceType = a.DormeVelMastserviceType.ServiceType, _
                                             .dbPIServiceTypeId = a.PIServiceTypeId, _
                                             .dbProductCode = a.PI_TblMasterServiceType.ProductCode, _
                                             .dbIsDefault = a.IsDefault, _
                                             .dbTemplateType = a.TemplateType, _
                                             .dbAttachReport = a.AttachReport, _
                                             .dbOutputType = a.OutputType, _
                                             .dbID_DormeVelMastserviceType = a.ID_DormeVelMastserviceType, _
                                             .dbCreationDate = a.CreationDate, _
                                             .dbCreatorUserId = a.CreatorUserId, _
                                             .dbModifiedDate = a.ModifiedDate, _
                                             .dbModifierUserId = a.ModifierUserId, _
                                             .dbDefaultBookMarkValue = a.DefaultBookMarkValue}).ToList()
    End Function

    ''' <summary>
    ''' Passes False to the data layer, whereas UpdateIsDefaultFromProduct passes True for the same
    ''' call. Rows then go through the shared GetData projection.
    ''' </summary>
    Public Shared Function GetRelatorioTemplateByPIServiceTypeId(ByVal intPIServiceTypeId As Integer) As List(Of BLRelatorioTemplate)
        Return GetData(DLRelatorioTemplate.GetRelatorioTemplateByPIServiceTypeId(intPIServiceTypeId, False)).ToList
    End Function

    ''' <summary>
    ''' Same projection as GetRelatorioTemplate without the checklist and audit fields. Rows come
    ''' from a separate data-layer query.
    ''' </summary>
    Public Shared Function GetRelatorioTemplateWithoutResumo(ByVal pRelatorioTemplateId As Long) As List(Of BLRelatorioTemplate)
        Return (From a In DLRelatorioTemplate.GetRelatorioTemplateWithoutResumo(pRelatorioTemplateId)
        Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                             .dbRelatorioTemplate = a.RelatorioTemplate, _
                                             .dbRelatorioTypeId = a.RelatorioTypeId, _
                                             .dbServiceTypeId = a.ServiceTypeId, _
                                             .dbDescription = a.Description, _
                                             .dbObservation = a.Observation, _
                                             .Version = (From c In a.DormeVelRelatorioTemplateVersions Order By c.RelatorioTemplateVersionId Descending Select b = c.VersionId).FirstOrDefault(), _
                                             .dbRelatorioType = a.TemplateType, _
                                             .dbServiceType = a.DormeVelMastserviceType.ServiceType, _
                                             .dbPIServiceTypeId = a.PIServiceTypeId, _
                                             .dbProductCode = a.PI_TblMasterServiceType.ProductCode, _
                                             .dbIsDefault = a.IsDefault, _
                                             .dbTemplateType = a.TemplateType, _
                                             .dbAttachReport = a.AttachReport, _
                                             .dbOutputType = a.OutputType, _
                                             .dbDefaultBookMarkValue = a.DefaultBookMarkValue}).ToList()
    End Function

    ''' <summary>
    ''' Passes the data layer's string result through unchanged.
    ''' </summary>
    Public Shared Function DeleteRelatorioTemplate(ByVal pRelatorioTemplateId As Long) As String
        Return DLRelatorioTemplate.DeleteRelatorioTemplate(pRelatorioTemplateId)
    End Function

    ''' <summary>
    ''' Returns True when the delete goes through. Otherwise it throws a WebFaultException carrying
    ''' the localized dependent-records message, so it never returns False.
    ''' </summary>
    Public Shared Function DeleteRelatorioTemplateByID(ByVal pRelatorioTemplateId As Long) As Boolean

        If DLRelatorioTemplate.DeleteRelatorioTemplateWithDependency(pRelatorioTemplateId) = False Then
            Dim ex As WebFaultException = ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_DependencyRecords", "Existem registos dependentes, eliminação impossível."), "SaveOrUpdateUserGroup")
            Throw ex
        End If

        Return True

    End Function

    ''' <summary>
    ''' Follows the same steps as InsertRelatorioTemplate but keeps the existing id, so the default
    ''' check can exclude this template. The string returned comes from
    ''' DLRelatorioTemplate.UpdateRelatorioTemplate.
    ''' </summary>
    Public Shared Function UpdateRelatorioTemplate(ByVal entityRelatorioTemplate As BLRelatorioTemplate, ByVal entityServiceType As List(Of BLServiceTypes)) As String
        Try
            Dim _RelatorioTemplate As New DormeVelRelatorioTemplate

            MapToLinqEntity(entityRelatorioTemplate, _RelatorioTemplate)

            ' The id is set after mapping so the data layer updates the existing row; otherwise
            ' the entity would carry whatever MapToLinqEntity left.
            _RelatorioTemplate.RelatorioTemplateId = entityRelatorioTemplate.dbRelatorioTemplateId
            _RelatorioTemplate.AttachReport = entityRelatorioTemplate.dbAttachReport

            entityServiceType = (From a In entityServiceType Where a.dbisChecked = True Select a).ToList()

            ' Unlike insert, the type code here is whatever MapToLinqEntity copied, with no
            ' explicit Char conversion. The grouping rules are the same as in insert.
            If _RelatorioTemplate.TemplateType = "N" Then
                UpdateIsDefaultNotification(entityRelatorioTemplate, "N")
            ElseIf _RelatorioTemplate.TemplateType = "R" AndAlso _RelatorioTemplate.IsDefault = True Then
                UpdateIsDefaultNotification(entityRelatorioTemplate, "R")
            Else
                UpdateIsDefaultNotification(entityRelatorioTemplate, "C")
            End If

            Return DLRelatorioTemplate.UpdateRelatorioTemplate(_RelatorioTemplate)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Minimal projection for the project's templates: id, template and description only.
    ''' </summary>
    Public Shared Function GetAllProjectRelatorioTemplates(ByVal ProjectId As Integer) As List(Of BLRelatorioTemplate)
        Return (From a In DLRelatorioTemplate.GetAllProjectRelatorioTemplates(ProjectId)
        Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
                                             .dbRelatorioTemplate = a.RelatorioTemplate, _
                                             .dbDescription = a.Description}).ToList()

    End Function
    ''' <summary>
    ''' Projects the project/object's service types. Distinct is applied to new BLServiceTypes
    ''' objects, so duplicates collapse only as far as that type's equality allows.
    ''' </summary>
    Public Shared Function GetProjectServices(ByVal ProjectId As Integer, ByVal ProjectobjectId As Integer) As List(Of BLServiceTypes)
        Return (From a In DLRelatorioTemplate.GetProjectServicesForRelatorio(ProjectId, ProjectobjectId)
        Select New BLServiceTypes With {.dbServiceType = a.ServiceType, .dbServiceTypeId = a.ServiceTypeId, .dbPIServiceTypeId = a.PIServiceTypeId} Distinct).ToList()

    End Function

    ''' <summary>
    ''' Pages templates of one type, optionally limited to a technician's products and to a Dynamic
    ''' LINQ filter. recordCount is returned ByRef as the total before paging.
    ''' </summary>
    Public Shared Function GetRelatorioFilterData(ByVal technicianId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal type As String) As List(Of BLRelatorioTemplate)
        ' Here pageIndex is a page number and becomes a row offset. For example, page 2 with
        ' pageSize 10 skips 20 rows and returns rows 21 to 30.
        pageIndex = pageIndex * pageSize
        Dim pQuery = DLRelatorioTemplate.GetAllRelatorioTemplatesByType(type)
        ' With a positive technicianId, the query keeps templates whose product is among that
        ' employee's products, plus templates with no product at all. Zero or a negative id
        ' applies no restriction.
        If (technicianId > 0) Then
            pQuery = pQuery.Where(Function(a) (BLEmployeeServices.GetEmployeeProducts(technicianId).Contains(a.PIServiceTypeId) OrElse a.PIServiceTypeId Is Nothing))
        End If

        ' Without a filter, counting and paging run on the entity query, and only the page is
        ' projected.
        If filterContition = String.Empty Then
            recordCount = pQuery.Count()

            Return GetData(pQuery.Skip(pageIndex).Take(pageSize)).ToList
        Else
            ' filterContition is a System.Linq.Dynamic.Core expression string evaluated against
            ' BLRelatorioTemplate properties, such as dbDescription. It is applied once for the
            ' count and again for the page, so the query runs twice.
            recordCount = GetData(pQuery).Where(filterContition).Count

            Return GetData(pQuery).Where(filterContition).Skip(pageIndex).Take(pageSize).ToList
        End If
    End Function

    ''' <summary>
    ''' Like GetRelatorioFilterData, but pageIndex is used directly as the number of rows to skip,
    ''' and the filter is plain text rather than an expression.
    ''' </summary>
    Public Shared Function GetRelatorioAllFilterData(ByVal technicianId As Long, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal type As String) As List(Of BLRelatorioTemplate)
        ' Rows come from the by-TemplateType query rather than the by-type query used above.
        Dim pQuery = DLRelatorioTemplate.GetAllRelatorioTemplatesByTemplateType(type)

        Dim mList As List(Of BLRelatorioTemplate)
        ' This restriction has no null-product case, so templates without a product are dropped
        ' when a technician is given.
        If (technicianId > 0) Then
            pQuery = pQuery.Where(Function(a) BLEmployeeServices.GetEmployeeProducts(technicianId).Contains(a.PIServiceTypeId))
        End If

        ' An empty filter pages in the database. A non-empty one loads every matching row into
        ' memory first.
        If filterContition = String.Empty Then
            recordCount = pQuery.Count()

            mList = GetData(pQuery.Skip(pageIndex).Take(pageSize)).ToList
        Else
            ' The whole projected result is materialized here so the text search can run in
            ' memory.
            mList = GetData(pQuery).ToList()
            ' Case-insensitive substring match on description, template, observation, product code
            ' plus description, service type or type code. For example, "inv" matches a
            ' description "Invoice A". Observation, product code description and service type are
            ' checked for Nothing first.
            mList = (From a In mList Where a.dbDescription.ToLower.Contains(filterContition.ToLower) OrElse a.dbRelatorioTemplate.ToLower.Contains(filterContition.ToLower) OrElse (a.dbObservation IsNot Nothing AndAlso a.dbObservation.ToLower.Contains(filterContition.ToLower)) OrElse (a.dbProductCodeDescription IsNot Nothing AndAlso a.dbProductCodeDescription.ToLower.Contains(filterContition.ToLower)) OrElse (a.dbServiceType IsNot Nothing AndAlso a.dbServiceType.ToLower.Contains(filterContition.ToLower)) OrElse a.dbTemplateType.ToLower.Contains(filterContition.ToLower) Select a).ToList()
            ' The count is taken before Skip/Take, so it reflects every row that matches the text.
            recordCount = mList.Count
            mList = mList.Skip(pageIndex).Take(pageSize).ToList()
        End If
        Return mList
    End Function

    Public Shared Function GetRelatorioData(ByVal ProductID As Long, ByVal type As String) As List(Of BLRelatorioTemplate)
        Return GetData(DLRelatorioTemplate.GetAllRelatorio(ProductID, type)).ToList
    End Function

    Public Shared Function GetRelatorioTemplateData(ByVal clientID As Long) As List(Of BLRelatorioTemplate)
        Return GetData(DLRelatorioTemplate.GetAllRelatorioTemplate(clientID)).ToList
    End Function

    ''' <summary>
    ''' The shared projection behind most list methods. Returning IQueryable lets callers add Where,
    ''' Skip, Take and Count before anything executes.
    ''' </summary>
    Friend Shared Function GetData(ByVal pQuery As IQueryable(Of DormeVelRelatorioTemplate)) As IQueryable(Of BLRelatorioTemplate)
        ' Only this projection fills dbProductCodeDescription, joining code and description with
        ' "-" (code "P01" and description "Boiler" give "P01-Boiler"). It does not set
        ' dbProductCode. Version is the first related version with no ordering.
        Return From a In pQuery
            Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId, _
         .dbRelatorioTemplate = a.RelatorioTemplate, _
         .dbRelatorioTypeId = a.RelatorioTypeId, _
         .dbServiceTypeId = a.ServiceTypeId, _
         .dbDescription = a.Description, _
         .dbObservation = a.Observation, _
         .Version = (From b In a.DormeVelRelatorioTemplateVersions Select b.VersionId).FirstOrDefault(), _
         .dbRelatorioType = a.TemplateType, _
          .dbServiceType = a.DormeVelMastserviceType.ServiceType, _
          .dbPIServiceTypeId = a.PIServiceTypeId, _
          .dbProductCodeDescription = a.PI_TblMasterServiceType.ProductCode & "-" & a.PI_TblMasterServiceType.Description, _
          .dbIsDefault = a.IsDefault, _
          .dbAttachReport = a.AttachReport, _
          .dbOutputType = a.OutputType, _
          .dbTemplateType = a.TemplateType, _
          .dbDefaultBookMarkValue = a.DefaultBookMarkValue}
    End Function


    ''' <summary>
    ''' Gives the same code-to-label mapping as the dbRelatorioType setter without needing an
    ''' instance. Any code other than "R" or "I" returns the letter label.
    ''' </summary>
    Public Shared Function GetRelatorioType(ByVal templateType As String) As String

        Dim strNotify As String = BaseBusiness.GetDBString("lbl_Notify", "Letter")
        Dim strReport As String = BaseBusiness.GetDBString("lbl_Report", "Report")
        Dim strInvoice As String = BaseBusiness.GetDBString("lbl_Invoice", "Invoice")
        If (templateType = "R") Then
            Return strReport
        ElseIf (templateType = "I") Then
            Return strInvoice
        Else
            Return strNotify
        End If



    End Function


    ''' <summary>
    ''' Makes TemplateID the product's default "R" template. A zero PIServiceTypeID skips the step
    ''' over the product's existing "R" templates.
    ''' </summary>
    Public Function UpdateIsDefaultFromProduct(ByVal PIServiceTypeID As Int64, ByVal TemplateID As Integer) As Boolean

        Dim EntityList As New List(Of BLRelatorioTemplate)
        Dim updated As Boolean = False

        ' For a nonzero product, every "R" template of the product is passed to
        ' UpdateRelatorioTemplateDefault, whether or not it is currently default. This can include
        ' TemplateID itself.
        If (PIServiceTypeID <> 0) Then

            ' The True argument makes this a different data-layer query from
            ' GetRelatorioTemplateByPIServiceTypeId above, which passes False.
            EntityList = (From a In DLRelatorioTemplate.GetRelatorioTemplateByPIServiceTypeId(PIServiceTypeID, True)
          Where CType(a.TemplateType, String) = "R"
         Select New BLRelatorioTemplate With {.dbRelatorioTemplateId = a.RelatorioTemplateId}).ToList()

            For Each entity In EntityList
                DLRelatorioTemplate.UpdateRelatorioTemplateDefault(entity.dbRelatorioTemplateId)
                updated = True
            Next
        End If

        ' This runs after the loop, so TemplateID is marked last even if the loop passed it to
        ' UpdateRelatorioTemplateDefault as well. It also runs when PIServiceTypeID is zero.
        DLRelatorioTemplate.UpdateRelatorioTemplateAsDefaultforProduct(TemplateID)

        ' Reports whether the loop touched any template, not whether TemplateID was marked.
        Return updated
    End Function


    ''' <summary>
    ''' When the entity is marked default, collects the ids of other default templates of the given
    ''' type with the same product and checklist scope, and passes each to
    ''' UpdateRelatorioTemplateDefault. Otherwise it returns False and changes nothing.
    ''' </summary>
    Private Shared Function UpdateIsDefaultNotification(ByVal entity As BLRelatorioTemplate, ByVal templateType As String) As Boolean
        Dim templateIds As New List(Of Integer)
        Dim updated As Boolean = False
        Using dataContext As New BrareVio()
        ' A non-default entity has no competing defaults to look for, so nothing is queried.
        If entity.dbIsDefault = True Then
            ' A checklist id of Nothing makes this comparison Nothing, which If treats as False,
            ' so a null checklist takes the product-wide branch below. For example, product 7 with
            ' checklist 4 only looks at other defaults for 7/4, leaving 7's no-checklist defaults
            ' alone.
            If (entity.dbID_DormeVelMastserviceType > 0) Then
                templateIds = (From a In dataContext.DormeVelRelatorioTemplates
                                   Where a.RelatorioTemplateId <> entity.dbRelatorioTemplateId AndAlso a.TemplateType = templateType AndAlso a.IsDefault = True AndAlso a.PIServiceTypeId = entity.dbPIServiceTypeId AndAlso a.ID_DormeVelMastserviceType = entity.dbID_DormeVelMastserviceType
                                   Select a.RelatorioTemplateId).ToList()
            Else
                templateIds = (From a In dataContext.DormeVelRelatorioTemplates
                                   Where a.RelatorioTemplateId <> entity.dbRelatorioTemplateId AndAlso a.TemplateType = templateType AndAlso a.IsDefault = True AndAlso a.PIServiceTypeId = entity.dbPIServiceTypeId AndAlso a.ID_DormeVelMastserviceType Is Nothing
                                   Select a.RelatorioTemplateId).ToList()
            End If

            ' The ids were read through this method's own BrareVio context, but each one is passed
            ' to the data layer separately.
            For Each id In templateIds
                DLRelatorioTemplate.UpdateRelatorioTemplateDefault(id)
                updated = True

            Next
        End If
        End Using

        ' True only when at least one other template was found.
        Return updated

    End Function

    ''' <summary>
    ''' Returns the data layer's integer result unchanged.
    ''' </summary>
    Public Shared Function CheckIsCustomTemplate(ByVal templateId As Integer) As Integer

        Return DLRelatorioTemplate.CheckIsCustomTemplate(templateId)

    End Function

    ''' <summary>
    ''' Returns True when no other default "C" template exists in the same product and checklist
    ''' scope, and False as soon as one does. RelaterioId is excluded, so a template being edited
    ''' does not count against itself.
    ''' </summary>
    Public Shared Function DefaultCertficatePresentIntheTable(ByVal RelaterioId As Long, ByVal PIServiceTypeId As Integer, ByVal checklistId As Integer) As Boolean
        Dim result As Boolean
        Dim recordcount As Int32 = 0
        Using dataContext As New BrareVio()
        ' Same scope rule as UpdateIsDefaultNotification: a positive checklistId looks at that
        ' checklist, and zero or less looks only at rows with a null checklist.
        If checklistId > 0 Then
            recordcount = (From a In dataContext.DormeVelRelatorioTemplates
                                        Where a.RelatorioTemplateId <> RelaterioId AndAlso a.TemplateType = "C" AndAlso a.IsDefault = True AndAlso a.PIServiceTypeId = PIServiceTypeId AndAlso a.ID_DormeVelMastserviceType = checklistId
                                        Select a.RelatorioTemplateId).Count()

        Else
            recordcount = (From a In dataContext.DormeVelRelatorioTemplates
                                 Where a.RelatorioTemplateId <> RelaterioId AndAlso a.TemplateType = "C" AndAlso a.IsDefault = True AndAlso a.PIServiceTypeId = PIServiceTypeId AndAlso a.ID_DormeVelMastserviceType Is Nothing
                                 Select a.RelatorioTemplateId).Count()
        End If
        End Using

        If recordcount = 0 Then
            result = True
        Else
            result = False
        End If

        Return result


    End Function


#Region "WEB"

    ''' <summary>
    ''' Lookup list of "R" templates for a product, with default templates first through Order By
    ''' IsDefault Descending.
    ''' </summary>
    Function GetReportTemplates(ByVal productId As Integer, ByVal checklistID As Integer) As List(Of LookupData)
        Dim q As IOrderedQueryable(Of Data.DormeVelRelatorioTemplate)
        ' With a checklist, only that checklist's templates are returned, and the product-wide
        ' ones are not added as in GetRelatorioTemplates.
        If checklistID > 0 Then
            q = (From RT In DLRelatorioTemplate.GetAllRelatorioTemplates Where RT.PIServiceTypeId = productId And RT.ID_DormeVelMastserviceType = checklistID And CType(RT.TemplateType, String) = "R" Order By RT.IsDefault Descending)
            Return (From RT In q Select New LookupData With {.ID = CType(RT.RelatorioTemplateId, Long), .Description = RT.Description}).ToList()
        Else
            ' Without a checklist, every "R" template of the product is listed, whatever its
            ' checklist.
            q = (From RT In DLRelatorioTemplate.GetAllRelatorioTemplates Where RT.PIServiceTypeId = productId And CType(RT.TemplateType, String) = "R" Order By RT.IsDefault Descending)
            Return (From RT In q Select New LookupData With {.ID = CType(RT.RelatorioTemplateId, Long), .Description = RT.Description}).ToList()
        End If

    End Function

    ''' <summary>
    ''' Passes the data layer's dependency check through unchanged.
    ''' </summary>
    Public Function CheckReportTemplateDependencyRecords(ByVal templateId As Integer) As Boolean
        Return DLRelatorioTemplate.CheckReportTemplateDependencyRecords(templateId)
    End Function

    ''' <summary>
    ''' Finds the default template id of the given type for a product and checklist, falling back to
    ''' the product's no-checklist default, and throws if neither exists. For example, product 5,
    ''' checklist 3, type "N" tries the default "N" for 5/3 first, then the default "N" for product
    ''' 5 with a null checklist.
    ''' </summary>
    Public Function GetRelatorioTemplateId(ByVal productID As Integer, ByVal checklistID As Integer, ByVal reportTemplate_Type As String) As Integer
        Try

            Dim relatorio_TemplateId As Integer
            Dim errMsg As String = String.Empty
            Using dataContext = New BrareVio()
                'This returns the default template set for the checklist.
                relatorio_TemplateId = (From RT In dataContext.DormeVelRelatorioTemplates Where RT.PIServiceTypeId = productID AndAlso RT.ID_DormeVelMastserviceType = checklistID AndAlso CType(RT.TemplateType, String) = reportTemplate_Type AndAlso RT.IsDefault = True Select RT.RelatorioTemplateId).FirstOrDefault

                'This returns the default template set without a checklist.
                If relatorio_TemplateId = 0 Then
                    relatorio_TemplateId = (From RT In dataContext.DormeVelRelatorioTemplates Where RT.PIServiceTypeId = productID AndAlso RT.ID_DormeVelMastserviceType Is Nothing AndAlso CType(RT.TemplateType, String) = reportTemplate_Type AndAlso RT.IsDefault = True Select RT.RelatorioTemplateId).FirstOrDefault

                End If

                ' FirstOrDefault gives 0 when nothing matched, so this test catches the case where
                ' both lookups found nothing.
                If relatorio_TemplateId <= 0 Then

                    ' Only "R", "N" and "I" have a label. Any other type leaves errMsg empty, so
                    ' the message ends with no type name.
                    Select Case reportTemplate_Type
                        Case "R"
                            errMsg = BaseBusiness.GetDBString("lbl_Report", "Report")
                        Case "N"
                            errMsg = BaseBusiness.GetDBString("lbl_Notify", "Letter")
                        Case "I"
                            errMsg = BaseBusiness.GetDBString("lbl_Invoice", "Invoice")
                    End Select

                    Logger.TraceLog("Word template not configured for the type : " & errMsg, "GetRelatorioTemplateId")
                    ' Logged first, then raised as a WebFaultException so the service caller sees
                    ' the localized message.
                    Throw ExceptionContainer.PIException(BaseBusiness.GetDBString("msg_WordTemplateConfigurationMissing", "Word template not configured for the type : ") & errMsg, "GetRelatorioTemplateId")
                End If

                Return relatorio_TemplateId
            End Using


        Catch exx As WebFaultException(Of ExceptionContainer)
            Throw exx
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
