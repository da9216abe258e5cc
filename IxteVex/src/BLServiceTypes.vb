' Holds one service type record as a data-contract business object and builds a list of them from
' the data layer. Each private field backs a public property, and all but one property carry
' DataMember so their values travel when the object is serialized. GetAllServiceTypes reads every
' row returned by DLServiceType.GetAllServiceTypes. It copies a subset of each row's columns into
' a new instance through the property setters and returns the results as a List. Members the query
' does not copy keep the defaults set on their fields, so those defaults are what callers see for
' them.
Imports BralaVex
Imports System.Runtime.Serialization

Imports PI.ORM
Imports PI.Connector

<DataContract()>
Partial Public Class BLServiceTypes
    Inherits BaseBusiness

#Region "Private Members"
    ''' <summary>
    ''' Stored as Long, although dbServiceTypeId exposes it as Integer.
    ''' </summary>
    Private _dbServiceTypeId As Long
    Private _dbServiceType As String
    ''' <summary>
    ''' Starts at Decimal.MinValue instead of zero, so an instance whose dbCarga was never assigned
    ''' reports that extreme value, not 0. Field initializers like this run only on New. A
    ''' data-contract deserializer creates instances without calling a constructor, so members
    ''' missing from the payload get the plain type default instead.
    ''' </summary>
    Private _dbCarga As Decimal = Decimal.MinValue
    ''' <summary>
    ''' Char rather than String; GetAllServiceTypes fills it by applying CType to the source
    ''' ServiceLevel value.
    ''' </summary>
    Private _dbServiceLevel As Char
    Private _dbExcelMacroPath As String
    ''' <summary>
    ''' Defaults to Integer.MaxValue rather than Nothing, so HasValue is already True on a new
    ''' instance before any source value is copied in.
    ''' </summary>
    Private _dbPIServiceTypeId As Nullable(Of Integer) = Integer.MaxValue
    Private _dbisChecked As Boolean = False
    ''' <summary>
    ''' This field and the other Nullable(Of Boolean) fields initialized to False report HasValue
    ''' True on a new instance. Those without an initializer, such as _dbActive and _dbShowScore,
    ''' start as Nothing, so code that tests HasValue must allow for both.
    ''' </summary>
    Private _dbIsParametersRequired As Nullable(Of Boolean) = False
    Private _dbIsPublic As Boolean = False
    Private _dbIsCompanyHistory As Nullable(Of Boolean) = False
    Private _dbDescription As String
    Private _dbIsAdminAccess As Boolean = False
    Private _dbIsChecklistMapping As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it is Nothing until the dbActive setter runs; after that, the setter
    ''' keeps it from ever holding Nothing again.
    ''' </summary>
    Private _dbActive As Nullable(Of Boolean)
    Private _dbIs_SystemResponse As Boolean = False
    ''' <summary>
    ''' These nullable counters have no initializer, and GetAllServiceTypes does not set them, so
    ''' they are Nothing on every instance it returns.
    ''' </summary>
    Private _dbNoCriticalQuestionsNotApproved As Nullable(Of Integer)
    Private _dbNonCriticalNCCount As Nullable(Of Integer)
    Private _dbCriticalCombinationForResult As Nullable(Of Boolean)
    ''' <summary>
    ''' These string fields start as String.Empty, whereas _dbServiceType, _dbDescription and the
    ''' other strings without an initializer start as Nothing.
    ''' </summary>
    Private _dbResultType As String = String.Empty
    Private _dbCriticalCombinationLevel As String = String.Empty
    Private _dbcloneInspection As Nullable(Of Boolean)
    Private _assetNumberRequired As Boolean = False
    Private _dbscoreCalculation As Nullable(Of Boolean)
    Private _dbWeightage As Nullable(Of Decimal)
    Private _dbScoreCalculationType As String
    Private _dbMaximumScore As Nullable(Of Decimal)
    Private _dbShowResult As Nullable(Of Boolean)
    Private _dbShowScore As Nullable(Of Boolean)
    Private _dbDistributorSignature As Nullable(Of Boolean)
    ''' <summary>
    ''' GetAllServiceTypes leaves these four created and modified fields unset, so they stay Nothing
    ''' on its results.
    ''' </summary>
    Private _dbCreatedUserId As Nullable(Of Integer)
    Private _dbCreatedDate As Nullable(Of DateTime)
    Private _dbModifiedUserId As Nullable(Of Integer)
    Private _dbModifiedDate As Nullable(Of DateTime)
    Private _dbIsTemplate As Nullable(Of Boolean) = False
    Private _dbParentId As Nullable(Of Integer) = Nothing
    Private _dbParentDescription As String
    Private _IsUpdateTemplateAvailable As Boolean
    Private _dbIsEnableValidityDate As Nullable(Of Boolean)
    ''' <summary>
    ''' Starts as Nothing, while the two name strings beside it start empty; GetAllServiceTypes sets
    ''' none of the three.
    ''' </summary>
    Private _dbBPMDefinitionId As Nullable(Of Long) = Nothing
    Private _dbBPMName As String = String.Empty
    Private _dbProductName As String = String.Empty
    ''' <summary>
    ''' These three start as False. GetAllServiceTypes copies IsAllowExecution and
    ''' IsShowAlternateExe over the default but leaves dbIsAllowClone at False.
    ''' </summary>
    Private _dbIsAllowExecution As Nullable(Of Boolean) = False
    Private _dbIsAllowClone As Nullable(Of Boolean) = False
    Private _dbIsShowAlternateExe As Nullable(Of Boolean) = False

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' DataMember on a property, with DataContract on the class, is what places that value in the
    ''' serialized contract; a property without it is skipped.
    ''' </summary>
    <DataMember()>
    Public Property dbCriticalCombinationForResult() As Nullable(Of Boolean)
        Get
            Return _dbCriticalCombinationForResult
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbCriticalCombinationForResult = value
        End Set
    End Property

    <DataMember()>
    Public Property dbNoCriticalQuestionsNotApproved() As Nullable(Of Integer)
        Get
            Return _dbNoCriticalQuestionsNotApproved
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbNoCriticalQuestionsNotApproved = value
        End Set
    End Property

    <DataMember()>
    Public Property dbNonCriticalNCCount() As Nullable(Of Integer)
        Get
            Return _dbNonCriticalNCCount
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbNonCriticalNCCount = value
        End Set
    End Property

    ''' <summary>
    ''' Narrows the Long field to Integer on read. Because the setter accepts only Integer, a value
    ''' written here round-trips unchanged; for example, setting 42 stores 42L and reads back 42.
    ''' </summary>
    <DataMember()>
    Public Property dbServiceTypeId() As Integer
        Get
            Return _dbServiceTypeId
        End Get
        Set(ByVal value As Integer)
            _dbServiceTypeId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbServiceType() As String
        Get
            Return _dbServiceType
        End Get
        Set(ByVal value As String)
            _dbServiceType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Decimal.MinValue until assigned; GetAllServiceTypes always assigns it from the
    ''' source Carga.
    ''' </summary>
    <DataMember()>
    Public Property dbCarga() As Decimal
        Get
            Return _dbCarga
        End Get
        Set(ByVal value As Decimal)
            _dbCarga = value
        End Set
    End Property

    <DataMember()>
    Public Property dbServiceLevel() As Char
        Get
            Return _dbServiceLevel
        End Get
        Set(ByVal value As Char)
            _dbServiceLevel = value
        End Set
    End Property

    <DataMember()>
    Public Property dbExcelMacroPath() As String
        Get
            Return _dbExcelMacroPath
        End Get
        Set(ByVal value As String)
            _dbExcelMacroPath = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Reads Integer.MaxValue on an instance built with New and never assigned; GetAllServiceTypes
    ''' overwrites it with the source PIServiceTypeId.
    ''' </summary>
    <DataMember()>
    Public Property dbPIServiceTypeId() As Nullable(Of Integer)
        Get
            Return _dbPIServiceTypeId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbPIServiceTypeId = value
        End Set
    End Property

    ''' <summary>
    ''' The only property without DataMember, so its value is not part of the data contract: a
    ''' deserialized instance has dbIsPublic False whatever the sender held.
    ''' </summary>
    Public Property dbIsPublic As Boolean
        Get
            Return _dbIsPublic
        End Get
        Set(ByVal value As Boolean)
            _dbIsPublic = value
        End Set
    End Property

    <DataMember()>
    Public Property dbisChecked As Boolean
        Get
            Return _dbisChecked
        End Get
        Set(ByVal value As Boolean)
            _dbisChecked = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsCompanyHistory As Nullable(Of Boolean)
        Get
            Return _dbIsCompanyHistory
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsCompanyHistory = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsParametersRequired() As Nullable(Of Boolean)
        Get
            Return _dbIsParametersRequired
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsParametersRequired = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsAdminAccess() As Boolean
        Get
            Return _dbIsAdminAccess
        End Get
        Set(ByVal value As Boolean)
            _dbIsAdminAccess = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsChecklistMapping() As Boolean
        Get
            Return _dbIsChecklistMapping
        End Get
        Set(ByVal value As Boolean)
            _dbIsChecklistMapping = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other nullable properties, this setter normalizes its input. Assigning Nothing
    ''' stores False, so the getter returns Nothing only on an instance whose setter never ran.
    ''' </summary>
    <DataMember()>
    Public Property dbActive() As Nullable(Of Boolean)
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ' A missing value is treated as inactive, so dbActive = Nothing cannot be used to
            ' record an unknown state. True or False is stored unchanged.
            If Not value.HasValue Then
                _dbActive = False
            Else
                _dbActive = value
            End If

        End Set
    End Property

    <DataMember()>
    Public Property dbIs_SystemResponse As Boolean
        Get
            Return _dbIs_SystemResponse
        End Get
        Set(ByVal value As Boolean)
            _dbIs_SystemResponse = value
        End Set
    End Property

    <DataMember()>
    Public Property dbResultType() As String
        Get
            Return _dbResultType
        End Get
        Set(ByVal value As String)
            _dbResultType = value
        End Set
    End Property

    <DataMember()>
    Public Property dbCriticalCombinationLevel() As String
        Get
            Return _dbCriticalCombinationLevel
        End Get
        Set(ByVal value As String)
            _dbCriticalCombinationLevel = value
        End Set
    End Property

    <DataMember()>
    Public Property AssetNumberRequired() As Boolean
        Get
            Return _assetNumberRequired
        End Get
        Set(ByVal value As Boolean)
            _assetNumberRequired = value
        End Set
    End Property

    <DataMember()>
    Public Property dbcloneInspection() As Nullable(Of Boolean)
        Get
            Return _dbcloneInspection
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbcloneInspection = value
        End Set
    End Property

    <DataMember()>
    Public Property dbscoreCalculation() As Nullable(Of Boolean)
        Get
            Return _dbscoreCalculation
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbscoreCalculation = value
        End Set
    End Property

    <DataMember()>
    Public Property dbWeightage() As Nullable(Of Decimal)
        Get
            Return _dbWeightage
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbWeightage = value
        End Set
    End Property

    <DataMember()>
    Public Property dbScoreCalculationType() As String
        Get
            Return _dbScoreCalculationType
        End Get
        Set(ByVal value As String)
            _dbScoreCalculationType = value
        End Set
    End Property

    <DataMember()>
    Public Property dbMaximumScore() As Nullable(Of Decimal)
        Get
            Return _dbMaximumScore
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbMaximumScore = value
        End Set
    End Property

    <DataMember()>
    Public Property dbShowScore() As Nullable(Of Boolean)
        Get
            Return _dbShowScore
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbShowScore = value
        End Set
    End Property

    <DataMember()>
    Public Property dbDistributorSignature() As Nullable(Of Boolean)
        Get
            Return _dbDistributorSignature
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbDistributorSignature = value
        End Set
    End Property

    <DataMember()>
    Public Property dbShowResult() As Nullable(Of Boolean)
        Get
            Return _dbShowResult
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbShowResult = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCreatedUserId() As Nullable(Of Integer)
        Get
            Return _dbCreatedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbCreatedUserId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCreatedDate() As Nullable(Of DateTime)
        Get
            Return _dbCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreatedDate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbModifiedUserId() As Nullable(Of Integer)
        Get
            Return _dbModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbModifiedUserId = value
        End Set
    End Property
    <DataMember()>
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    ''' <summary>
    ''' GetAllServiceTypes assigns this with GetValueOrDefault(False), so rows with no template flag
    ''' come back as False, never as Nothing.
    ''' </summary>
    <DataMember()>
    Public Property dbIsTemplate As Nullable(Of Boolean)
        Get
            Return _dbIsTemplate
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsTemplate = value
        End Set
    End Property

    <DataMember()>
    Public Property dbParentId As Nullable(Of Integer)
        Get
            Return _dbParentId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _dbParentId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbParentDescription As String
        Get
            Return _dbParentDescription
        End Get
        Set(ByVal value As String)
            _dbParentDescription = value
        End Set
    End Property

    <DataMember()>
    Public Property IsUpdateTemplateAvailable As Boolean
        Get
            Return _IsUpdateTemplateAvailable
        End Get
        Set(ByVal value As Boolean)
            _IsUpdateTemplateAvailable = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsEnableValidityDate As Nullable(Of Boolean)
        Get
            Return _dbIsEnableValidityDate
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsEnableValidityDate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbBPMDefinitionId() As Nullable(Of Long)
        Get
            Return _dbBPMDefinitionId
        End Get
        Set(ByVal value As Nullable(Of Long))
            _dbBPMDefinitionId = value
        End Set
    End Property

    <DataMember()>
    Public Property dbBPMName() As String
        Get
            Return _dbBPMName
        End Get
        Set(ByVal value As String)
            _dbBPMName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbProductName() As String
        Get
            Return _dbProductName
        End Get
        Set(ByVal value As String)
            _dbProductName = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsAllowExecution() As Nullable(Of Boolean)
        Get
            Return _dbIsAllowExecution
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsAllowExecution = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsAllowClone() As Nullable(Of Boolean)
        Get
            Return _dbIsAllowClone
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsAllowClone = value
        End Set
    End Property

    <DataMember()>
    Public Property dbIsShowAlternateExe() As Nullable(Of Boolean)
        Get
            Return _dbIsShowAlternateExe
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsShowAlternateExe = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Makes one call to DLServiceType.GetAllServiceTypes and maps each row it yields to a new
    ''' BLServiceTypes, keeping the source order. An empty source gives an empty list rather than
    ''' Nothing. ToList runs the query before returning, so the data-layer sequence is enumerated
    ''' once here and not again by callers.
    ''' </summary>
    Public Shared Function GetAllServiceTypes() As List(Of BLServiceTypes)
        ' The object initializer assigns through the property setters in the listed order. As a
        ' result, dbActive's Nothing-to-False rule applies and dbServiceTypeId passes through the
        ' Integer setter. Every instance gets dbisChecked False. Unlisted members such as
        ' dbDescription, dbIsPublic, dbIsChecklistMapping, dbResultType, AssetNumberRequired,
        ' dbDistributorSignature, dbParentDescription, dbIsEnableValidityDate and dbProductName
        ' keep their field defaults; for example, dbProductName is String.Empty and dbDescription
        ' is Nothing on every returned object.
        Return (From a In DLServiceType.GetAllServiceTypes()
                Select New BLServiceTypes() With {.dbServiceTypeId = a.ServiceTypeId, .dbServiceType = a.ServiceType, .dbCarga = a.Carga, .dbServiceLevel = CType(a.ServiceLevel, Char), .dbExcelMacroPath = a.ExcelMacroPath, .dbPIServiceTypeId = a.PIServiceTypeId, .dbIsCompanyHistory = a.IsCompanyHistory,
                .dbIsParametersRequired = a.IsParametersRequired, .dbisChecked = False, .dbCriticalCombinationForResult = a.CriticalCombinationForResult, .dbIsAdminAccess = a.IsAdminAccess,
                .dbActive = a.Active, .dbIs_SystemResponse = a.Is_SystemResponse, .dbcloneInspection = a.CloneInspection,
                .dbscoreCalculation = a.ScoreCalculation, .dbWeightage = a.Weightage, .dbScoreCalculationType = a.ScoreCalculationType,
                .dbMaximumScore = a.MaximumScore, .dbShowScore = a.ShowScore, .dbShowResult = a.ShowResult, .dbCriticalCombinationLevel = CStr(a.CriticalCombinationLevel),
                .dbIsTemplate = a.IsTemplate.GetValueOrDefault(False), .dbParentId = a.ParentId,
                .dbIsAllowExecution = a.IsAllowExecution, .dbIsShowAlternateExe = a.IsShowAlternateExe}).ToList()
    End Function

#End Region

End Class
