Imports System.Linq
Imports System.Linq.Dynamic.Core
Imports System.Collections.Generic
Imports BralaVex
Imports PI.TranslationLayer
Imports PI.Logging
Imports BralaVex.PI_TblMastObservation
Imports System.Data.Linq
Imports System.Runtime.Serialization
Imports System.ServiceModel.Web

''' <summary>
''' Business-layer object for observation master rows. All of its methods are Shared and either
''' forward to DLObservation or query BrareVio directly, copying PI_TblMastObservation fields into
''' and out of this type.
''' </summary>
<DataContract()> _
Public Class BLObservation
    Inherits BaseBusiness
#Region "Entity"
    Private _dbObservationId As Int64

    <DataMember()> _
    Public Property dbObservationConfiqId() As Nullable(Of Int64)
        Get
            Return _dbObservationConfiqId
        End Get
        Set(ByVal value As Nullable(Of Int64))
            _dbObservationConfiqId = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbObservationId() As Int32
        Get
            Return _dbObservationId
        End Get
        Set(ByVal value As Int32)
            _dbObservationId = value
        End Set
    End Property

    Private _dbIDProduct As Nullable(Of Int32)

    <DataMember()>
    Public Property dbIDProduct() As Nullable(Of Int32)
        Get
            Return _dbIDProduct
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbIDProduct = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for dbObservationConfiqId, declared below its property. None of the mapping
    ''' methods here set it, so it stays Nothing unless a caller assigns it.
    ''' </summary>
    Private _dbObservationConfiqId As Nullable(Of Int64) = Nothing

    ''' <summary>
    ''' None of the mapping methods here set this field, so it is Nothing unless a caller assigns
    ''' it.
    ''' </summary>
    Private _dbCheckListExeObserIdExist As Nullable(Of Int32) = Nothing

    <DataMember()> _
    Public Property dbCheckListExeObserIdExist() As Nullable(Of Int32)
        Get
            Return _dbCheckListExeObserIdExist
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCheckListExeObserIdExist = value
        End Set
    End Property

    ''' <summary>
    ''' Only GetReadOnlyData fills this, using ProductCode from the related service type.
    ''' </summary>
    Private _dbProudDesc As String
    <DataMember()> _
    Public Property dbProudDesc() As String
        Get
            Return _dbProudDesc
        End Get
        Set(ByVal value As String)
            _dbProudDesc = value
        End Set
    End Property

    Private _dbDescription As String

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    Private _dbActive As Boolean

    <DataMember()> _
    Public Property dbActive() As Boolean
        Get
            Return _dbActive
        End Get
        Set(ByVal value As Boolean)
            _dbActive = value
        End Set
    End Property

    ''' <summary>
    ''' The Char default is the null character. GetReadOnlyData does not map ColumnType, so paged
    ''' results keep that default.
    ''' </summary>
    Private _dbColumnType As Char

    <DataMember()> _
    Public Property dbColumnType() As Char
        Get
            Return _dbColumnType
        End Get
        Set(ByVal value As Char)
            _dbColumnType = value
        End Set
    End Property

    ''' <summary>
    ''' The audit fields start at MaxValue rather than Nothing. GetReadOnlyData does not map them,
    ''' so paged results carry these maxima.
    ''' </summary>
    Private _dbCreatorUserId As Nullable(Of Int32) = Int32.MaxValue

    <DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Int32)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCreatorUserId = value
        End Set
    End Property

    Private _dbCreationDate As Nullable(Of DateTime) = DateTime.MaxValue

    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property

    Private _dbModifierUserId As Nullable(Of Int32) = Int32.MaxValue

    <DataMember()> _
    Public Property dbModifierUserId() As Nullable(Of Int32)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifierUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Nullable(Of DateTime) = DateTime.MaxValue

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
#End Region

#Region "ObservationStatus(s)"

    ''' <summary>
    ''' Maps every row that DLObservation.GetObservation returns for the product into a full
    ''' BLObservation, including the audit fields and product id but not dbProudDesc. Active is
    ''' converted with CBool into the plain Boolean property.
    ''' </summary>
    Public Shared Function GetObservations(ProductID As Integer) As List(Of BLObservation)
        Return DLObservation.GetObservation(ProductID).Select(Function(a) New BLObservation() With {.dbObservationId = a.ObserId,
                                        .dbDescription = a.Description,
                                        .dbActive = CBool(a.Active),
                                        .dbColumnType = a.ColumnType,
                                        .dbCreatorUserId = a.CreatorUserID,
                                        .dbCreationDate = a.CreationDate,
                                        .dbModifierUserId = a.ModifierUserID,
                                        .dbIDProduct = a.Id_Product,
                                        .dbModifiedDate = a.ModifiedDate}).ToList()

    End Function


    ''' <summary>
    ''' Copies each field, including ObserId, into a new PI_TblMastObservation and returns whatever
    ''' number DLObservation.InsertObservation gives back. No duplicate check runs here, so a caller
    ''' that needs one calls CheckDuplicationForObservation first.
    ''' </summary>
    Public Shared Function InsertObservation(ByVal entity As BLObservation) As Int64
        Dim dbEntity As New PI_TblMastObservation()
        dbEntity.ObserId = entity.dbObservationId
        dbEntity.Active = entity.dbActive
        dbEntity.Description = entity.dbDescription
        dbEntity.ColumnType = entity.dbColumnType
        dbEntity.CreationDate = entity.dbCreationDate
        dbEntity.CreatorUserID = entity.dbCreatorUserId
        dbEntity.ModifiedDate = entity.dbModifiedDate
        dbEntity.ModifierUserID = entity.dbModifierUserId
        dbEntity.Id_Product = entity.dbIDProduct
        Return DLObservation.InsertObservation(dbEntity)
    End Function

    ''' <summary>
    ''' Builds a fresh PI_TblMastObservation from every field instead of loading the stored row.
    ''' Fields left unset on the incoming object, such as audit values still at MaxValue, are sent
    ''' to the data layer as they are.
    ''' </summary>
    Public Shared Function UpdateObservation(ByVal entity As BLObservation) As Int64
        Dim ObservationStatusEntity As New PI_TblMastObservation()
        ObservationStatusEntity.ObserId = entity.dbObservationId
        ObservationStatusEntity.Active = entity.dbActive

        ObservationStatusEntity.Description = entity.dbDescription
        ObservationStatusEntity.ColumnType = entity.dbColumnType
        ObservationStatusEntity.CreationDate = entity.dbCreationDate
        ObservationStatusEntity.CreatorUserID = entity.dbCreatorUserId
        ObservationStatusEntity.ModifiedDate = entity.dbModifiedDate
        ObservationStatusEntity.ModifierUserID = entity.dbModifierUserId
        ObservationStatusEntity.Id_Product = entity.dbIDProduct
        Return DLObservation.UpdateObservation(ObservationStatusEntity)
    End Function
    ''' <summary>
    ''' Uses the same full mapping as GetObservations, but the rows come from
    ''' DLObservation.GetObservationStatus for the given id.
    ''' </summary>
    Public Shared Function GetObservation(ByVal ObservationStatusId As Int64) As List(Of BLObservation)
        Return DLObservation.GetObservationStatus(ObservationStatusId).Select(Function(a) New BLObservation() With {.dbObservationId = a.ObserId,
                                        .dbDescription = a.Description,
                                        .dbActive = CBool(a.Active),
                                        .dbColumnType = a.ColumnType,
                                        .dbCreatorUserId = a.CreatorUserID,
                                        .dbCreationDate = a.CreationDate,
                                        .dbModifierUserId = a.ModifierUserID,
                                        .dbIDProduct = a.Id_Product,
                                        .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    ''' <summary>
    ''' Returns True when at least one checklist observation row refers to this observation through
    ''' IDObservationColumns, and False when none does.
    ''' </summary>
    Public Shared Function IDExistInCheckListConfiquration(p_ObserId As Int64) As Boolean

        Dim context As BrareVio = New BrareVio()

        ' Queries BrareVio directly rather than going through DLObservation. Count covers all
        ' matching rows, although only zero versus non-zero decides the result.
        Dim countIDObservationColumnsExist = context.PI_CheckListObservations.Where(Function(a) a.IDObservationColumns = p_ObserId).Count()

        If countIDObservationColumnsExist > 0 Then

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Passes the id through and returns the data layer's string result unchanged.
    ''' </summary>
    Public Shared Function DeleteObservation(ByVal ObservationStatusId As Int64) As String
        Return DLObservation.DeleteObservationStatus(ObservationStatusId)
    End Function
    ''' <summary>
    ''' Applies the same full mapping as GetObservations to the rows
    ''' DLObservation.FilterObservationStatus returns for the description.
    ''' </summary>
    Public Shared Function FilterObservation(ByVal description As String) As List(Of BLObservation)
        Return DLObservation.FilterObservationStatus(description).Select(Function(a) New BLObservation() With {.dbObservationId = a.ObserId,
                                        .dbDescription = a.Description,
                                        .dbActive = CBool(a.Active),
                                        .dbColumnType = a.ColumnType,
                                        .dbCreatorUserId = a.CreatorUserID,
                                        .dbCreationDate = a.CreationDate,
                                        .dbModifierUserId = a.ModifierUserID,
                                        .dbIDProduct = a.Id_Product,
                                        .dbModifiedDate = a.ModifiedDate}).ToList()
    End Function

    ''' <summary>
    ''' Returns the data layer's Int32 result unchanged; the observation id is taken here as Int32.
    ''' </summary>
    Public Shared Function CheckDuplicationForObservation(ByVal description As String, ByVal ObservationStatusId As Int32) As Int32
        Return DLObservation.CheckDuplicationForObservationStatus(description, ObservationStatusId)
    End Function

    ''' <summary>
    ''' Returns one page of observations and sets recordCount through ByRef. pageIndex is zero-based
    ''' and multiplied by pageSize, so pageIndex 2 with pageSize 10 skips 20 rows and returns rows
    ''' 21 to 30. Every query here calls GetObservation with 0.
    ''' </summary>
    Public Shared Function GetPagingObservation(ByVal pageIndex As Integer,
                              ByVal pageSize As Integer,
                              ByRef recordCount As Integer, filterCondition As String) As List(Of BLObservation)
        ' Both branches below assign recordCount again, so the total the caller receives is the
        ' one set inside the branch taken.
        recordCount = DLObservation.GetObservation(0).Count
        Dim iSkip = pageIndex * pageSize
        If filterCondition = String.Empty Then
            ' Skip and Take run on the data-layer query before projection, and recordCount is the
            ' full unfiltered total.
            Dim data As List(Of BLObservation) = GetReadOnlyData(DLObservation.GetObservation(0).Skip(iSkip).Take(pageSize)).ToList()
            recordCount = DLObservation.GetObservation(0).Count
            Return data
        Else

            ' filterCondition is a System.Linq.Dynamic.Core string predicate parsed against
            ' BLObservation, so it must use this type's property names, for example
            ' dbDescription.Contains("x"). The filter runs before Skip and Take, and the next line
            ' counts the filtered rows with the same condition.
            Dim data As List(Of BLObservation) = GetReadOnlyData(DLObservation.GetObservation(0)).Where(filterCondition).Skip(iSkip).Take(pageSize).ToList()
            recordCount = GetReadOnlyData(DLObservation.GetObservation(0)).Where(filterCondition).Count

            Return data

        End If
    End Function

    ''' <summary>
    ''' Projects only id, description, product id, product code and active flag; every other
    ''' property keeps its field default. dbProudDesc is set to an empty string when the observation
    ''' has no related PI_TblMasterServiceType.
    ''' </summary>
    Private Shared Function GetReadOnlyData(ByVal iqObservation As IQueryable(Of PI_TblMastObservation)) As IQueryable(Of BLObservation)
        Return From a In iqObservation
                Select New BLObservation With {.dbObservationId = a.ObserId,
                                        .dbDescription = a.Description,
                                        .dbIDProduct = a.Id_Product,
                                        .dbProudDesc = CStr(IIf(a.PI_TblMasterServiceType IsNot Nothing, a.PI_TblMasterServiceType.ProductCode, "")),
                                        .dbActive = a.Active
                              }

    End Function
#End Region

End Class
