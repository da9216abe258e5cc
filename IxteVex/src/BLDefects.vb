Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex


''' <summary>
''' Serializable defect record that also carries its own data operations: it reads a project's
''' defects through DLDefects and projects them into this type, and it turns instances back into
''' PI_Defect entities for insert and update.
''' </summary>
<DataContract()> _
Public Class BLDefects
    Inherits BaseBusiness

    ''' <summary>
    ''' The constructor only calls the base constructor; all defaults come from the field
    ''' initializers below.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub
    'private members

    Private _dbID As Int64
    ''' <summary>
    ''' Apart from _dbID, which is 0 by default, fields start at their type's MaxValue or an empty
    ''' string, so a property that was never assigned reads as MaxValue rather than 0 or Nothing;
    ''' code that checks whether a value was set must compare against MaxValue.
    ''' </summary>
    Private _dbEntryDateTime As Date = Date.MaxValue
    Private _dbServiceTypeId_DormeVelMastServiceType As Nullable(Of Int32) = Int32.MaxValue
    Private _dbDescription As String = String.Empty
    Private _dbProjectObjectID_DormeVelProjectObjects As Integer = Int32.MaxValue
    Private _dbProjectID_DormeVelProjectBasics As Integer = Int32.MaxValue
    Private _dbStatus As Integer = Int32.MaxValue
    Private _dbCreatorUserID As Int32 = Int32.MaxValue
    ''' <summary>
    ''' The nullable fields also begin with a value, not Nothing, so HasValue is True even before
    ''' anything is assigned.
    ''' </summary>
    Private _dbCreationDate As Nullable(Of Date) = Date.MaxValue
    Private _dbModifiedUserID As Nullable(Of Int32) = Int32.MaxValue
    Private _dbModifiedDate As Nullable(Of Date) = Date.MaxValue

    'public properties

    <DataMember()> _
    Public Property dbID() As Int64
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int64)
            _dbID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbEntryDateTime() As Date
        Get
            Return _dbEntryDateTime
        End Get
        Set(ByVal value As Date)
            _dbEntryDateTime = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbServiceTypeId_DormeVelMastServiceType() As Nullable(Of Int32)
        Get
            Return _dbServiceTypeId_DormeVelMastServiceType
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbServiceTypeId_DormeVelMastServiceType = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbDescription() As String
        Get
            Return _dbDescription
        End Get
        Set(ByVal value As String)
            _dbDescription = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectObjectID_DormeVelProjectObjects() As Integer
        Get
            Return _dbProjectObjectID_DormeVelProjectObjects
        End Get
        Set(ByVal value As Integer)
            _dbProjectObjectID_DormeVelProjectObjects = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbProjectID_DormeVelProjectBasics() As Integer
        Get
            Return _dbProjectID_DormeVelProjectBasics
        End Get
        Set(ByVal value As Integer)
            _dbProjectID_DormeVelProjectBasics = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbStatus() As Integer
        Get
            Return _dbStatus
        End Get
        Set(ByVal value As Integer)
            _dbStatus = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserID() As Int32
        Get
            Return _dbCreatorUserID
        End Get
        Set(ByVal value As Int32)
            _dbCreatorUserID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of Date)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbCreationDate = value
        End Set
    End Property

    <DataMember()> _
Public Property dbModifiedUserID() As Nullable(Of Int32)
        Get
            Return _dbModifiedUserID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifiedUserID = value
        End Set
    End Property

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of Date)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            _dbModifiedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns every defect whose project id and project object id both equal the arguments. The
    ''' Where and the projection compose on the IQueryable, and ToList is where the query runs. For
    ''' example, with ProjectId 5 and ProjectObjectId 12, a defect with project 5 and object 7 is
    ''' left out.
    ''' </summary>
    Public Function GetDefectsPagingData(ByVal ProjectId As Integer, ByVal ProjectObjectId As Integer) As List(Of BLDefects)
        Dim dl As New DLDefects

        Return GetData(dl.GetAllDefects.Where(Function(a) a.ProjectID_DormeVelProjectBasics = ProjectId AndAlso a.ProjectObjectID_DormeVelProjectObjects = ProjectObjectId)).ToList

    End Function

    Private Shared Function GetData(ByVal pQuery As IQueryable(Of PI_Defect)) As IQueryable(Of BLDefects)
        ' Only eight properties are set here, so dbCreationDate, dbModifiedUserID and
        ' dbModifiedDate keep their MaxValue initial values in every returned item.
        Return pQuery.Select(Function(a) New BLDefects() With {.dbID = a.ID,
                                               .dbServiceTypeId_DormeVelMastServiceType = a.ServiceTypeId_DormeVelMastServiceType,
                                               .dbProjectID_DormeVelProjectBasics = a.ProjectID_DormeVelProjectBasics,
                                               .dbProjectObjectID_DormeVelProjectObjects = a.ProjectObjectID_DormeVelProjectObjects,
                                               .dbStatus = a.Status,
                                               .dbEntryDateTime = a.EntryDateTime,
                                               .dbDescription = a.Description,
                                               .dbCreatorUserID = a.CreatorUserID
                                              })
    End Function

    ''' <summary>
    ''' Builds a fresh PI_Defect and passes it with the given object to MapToLinqEntity, then
    ''' returns whatever DLDefects.InsertDefectsEntry yields for that entity.
    ''' </summary>
    Public Function InsertDefectsEntry(ByVal entityDefects As BLDefects) As Int64

        Dim DefectsEntity As New PI_Defect


        MapToLinqEntity(entityDefects, DefectsEntity)

        Return DLDefects.InsertDefectsEntry(DefectsEntity)

    End Function

    ''' <summary>
    ''' Follows the insert path: a new PI_Defect, not one loaded from data, goes through
    ''' MapToLinqEntity and then to DLDefects.UpdateDefectsEntry, whose result is returned.
    ''' </summary>
    Public Function UpdateDefectsEntry(ByVal entityDefects As BLDefects) As Int64

        Dim DefectsEntity As New PI_Defect

        MapToLinqEntity(entityDefects, DefectsEntity)
        Return DLDefects.UpdateDefectsEntry(DefectsEntity)

    End Function

    ''' <summary>
    ''' Takes only the defect id and returns DLDefects.DeleteDefect's result unchanged; no instance
    ''' data is used.
    ''' </summary>
    Public Function DeleteDefects(ByVal pDefectId As Long) As Long

        Return DLDefects.DeleteDefect(pDefectId)

    End Function

End Class
