' Business-layer wrapper that turns PI_EquipmentsHistory entities from DLEquipmentHistory into
' serializable BLEquipmentHistory objects and copies them back for saving. Reads build LINQ
' projections over the data layer's IQueryable sources, and the public methods materialise them
' into lists. Saving copies each property onto a fresh entity, hands it to the data layer, then
' reads the ID back from that same entity. The type is both the data contract returned to callers
' and the object whose methods perform the queries.
Option Explicit On
Option Strict On

Imports System
Imports System.Linq
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities

<DataContract()> _
Public Class BLEquipmentHistory
    Inherits BaseBusiness

#Region "Variable and Reference Declarations"
    Private _dbID As Int32
    Private _dbSerialNoId As Int32
    Private _dbValidFrom As DateTime
    Private _dbValidTo As DateTime
    Private _dbCreatorUserId As Int32
    Private _dbCreationDate As DateTime
    ''' <summary>
    ''' Nullable to match the entity's ModifierUserId; Nothing passes through unchanged in both
    ''' directions.
    ''' </summary>
    Private _dbModifierUserId As Int32?
    ''' <summary>
    ''' Nullable like the modifier id; Nothing passes straight through on reads and saves.
    ''' </summary>
    Private _dbModifiedDate As DateTime?
    ''' <summary>
    ''' Only GetAllEquipmentHistoryById fills this, by looking up the creator's name; every other
    ''' read leaves it Nothing.
    ''' </summary>
    Private _dbUserName As String
    ''' <summary>
    ''' Replaced with a new instance at the start of GetEquipmentHistory and
    ''' SaveORUpdateEquipmentHistory.
    ''' </summary>
    Private objDLEquipmentHistory As DLEquipmentHistory

#End Region

#Region " Properties "

    <DataMember()> _
    Public Property dbID() As Int32
        Get
            Return _dbID
        End Get
        Set(ByVal value As Int32)
            _dbID = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbSerialNoId() As Int32
        Get
            Return _dbSerialNoId
        End Get
        Set(ByVal value As Int32)
            _dbSerialNoId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbValidFrom() As DateTime
        Get
            Return _dbValidFrom
        End Get
        Set(ByVal value As DateTime)
            _dbValidFrom = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbValidTo() As DateTime
        Get
            Return _dbValidTo
        End Get
        Set(ByVal value As DateTime)
            _dbValidTo = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreatorUserId() As Int32
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Int32)
            _dbCreatorUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbCreationDate() As DateTime
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As DateTime)
            _dbCreationDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifierUserId() As Int32?
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Int32?)
            _dbModifierUserId = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbModifiedDate() As DateTime?
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As DateTime?)
            _dbModifiedDate = value
        End Set
    End Property
    <DataMember()> _
    Public Property dbUserName() As String
        Get
            Return _dbUserName
        End Get
        Set(ByVal value As String)
            _dbUserName = value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "GetAllSerialDetails"
    ''' <summary>
    ''' This function is used to get Serialno,validity details.
    ''' It just populates Serialno,validity details by calling the GetData function of this class
    ''' </summary>
    ''' <returns>List(Of BLEquipmentHistory)</returns>
    ''' <remarks></remarks>
    Public Function GetEquipmentHistory() As List(Of BLEquipmentHistory)
        objDLEquipmentHistory = New DLEquipmentHistory
        ' GetData only builds the projection; ToList is what runs the query and loads every row.
        Return GetData(DLEquipmentHistory.GetData()).ToList
    End Function

#End Region

#Region "SaveORUpdateEquipmentHistory"
    ''' <summary>
    ''' This function used to update/save equipment history details
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveORUpdateEquipmentHistory(ByVal data As BLEquipmentHistory) As Int32
        objDLEquipmentHistory = New DLEquipmentHistory
        Dim objPI_EquipmentsHistory As New PI_EquipmentsHistory
        Dim identityId As Int32
        ' Reads the backing field directly, which holds the same value that dbID returns.
        objPI_EquipmentsHistory.ID = data._dbID
        objPI_EquipmentsHistory.SerialNoId = data.dbSerialNoId
        objPI_EquipmentsHistory.ValidFrom = data.dbValidFrom
        objPI_EquipmentsHistory.ValidTo = data.dbValidTo
        objPI_EquipmentsHistory.CreatorUserId = data.dbCreatorUserId
        objPI_EquipmentsHistory.CreationDate = data.dbCreationDate
        objPI_EquipmentsHistory.ModifierUserId = data.dbModifierUserId
        objPI_EquipmentsHistory.ModifiedDate = data.dbModifiedDate
        Try
            DLEquipmentHistory.SaveORUpdateEquipHistory(objPI_EquipmentsHistory)
            ' The ID is read only after the save call, so any value the data layer writes onto the
            ' entity during saving (such as a newly generated key) is what gets returned. CInt
            ' narrows it to Int32.
            identityId = CInt(objPI_EquipmentsHistory.ID)

        Catch ex As Exception
            ' The error is logged and then propagated, so the caller never receives an identityId
            ' when saving fails.
            Logger.ErrorLog(ex)
            Throw ex
        End Try

        Return identityId
    End Function

#End Region

#Region "GetData"
    ''' <summary>
    ''' This function is used to get equipment history master data
    ''' </summary>
    ''' <param name="pQuery"></param>
    ''' <returns>IQueryable(Of BLEquipmentHistory)</returns>
    ''' <remarks></remarks>
    Private Function GetData(ByVal pQuery As IQueryable(Of PI_EquipmentsHistory)) As IQueryable(Of BLEquipmentHistory)

        ' The query is deferred, so the CInt and CDate conversions run only when the caller
        ' enumerates it. The provider behind pQuery applies them then.
        Dim query = From data In pQuery
                    Select New BLEquipmentHistory With {
                                .dbID = CInt(data.ID),
                                .dbSerialNoId = data.SerialNoId,
                                .dbValidFrom = data.ValidFrom,
                                .dbValidTo = data.ValidTo,
                                .dbCreatorUserId = CInt(data.CreatorUserId),
                                .dbCreationDate = CDate(data.CreationDate),
                                .dbModifierUserId = data.ModifierUserId,
                                .dbModifiedDate = data.ModifiedDate
                                }
        ' The query is returned unexecuted, so callers can compose further operators before it
        ' runs.
        Return query

    End Function

#End Region

#Region "GetEquipmentData"

    ''' <summary>
    ''' Every row is loaded and paged in memory. pageIndex is used as a row offset, not a page
    ''' number: pageIndex 20 with pageSize 10 returns rows 21 to 30.
    ''' </summary>
    Public Function GetEquipmentData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal Description As String, ByVal Sorting As String) As List(Of BLEquipmentHistory)

        Dim deliveryList = GetDataHistory(DLEquipmentHistory.GetEquipmentHistoryData).ToList
        ' The total is taken before paging, so recordCount is the full row count, not the size of
        ' the returned page.
        recordCount = deliveryList.Count
        Dim selectedItems = deliveryList.Skip(pageIndex).Take(pageSize)
        Return selectedItems.ToList()
    End Function

#End Region

#Region "GetDataHistory"

    ''' <summary>
    ''' Only the modified date and modifier id are filled in. The other properties keep their
    ''' defaults: 0, DateTime.MinValue or Nothing.
    ''' </summary>
    Private Function GetDataHistory(ByVal iqCountry As IQueryable(Of PI_EquipmentsHistory)) As IQueryable(Of BLEquipmentHistory)
        Return From data In iqCountry
                           Select New BLEquipmentHistory With {
                               .dbModifiedDate = data.ModifiedDate,
                               .dbModifierUserId = data.ModifierUserId
                           }
    End Function

#End Region

#Region "GetAllEquipmentHistoryById"
    ''' <summary>
    ''' The declared return type is Object, but the value is a List(Of BLEquipmentHistory), so
    ''' callers must cast it. GetName is called for each row to fill dbUserName from CreatorUserId.
    ''' </summary>
    Public Shared Function GetAllEquipmentHistoryById(ByVal id As Int32?) As Object
        Return (From a In DLEquipmentHistory.GetAllEquipmentHistoryById(id)
                Select New BLEquipmentHistory With {.dbID = CInt(a.ID),
                              .dbSerialNoId = a.SerialNoId,
                              .dbValidFrom = a.ValidFrom,
                              .dbValidTo = a.ValidTo,
                              .dbCreatorUserId = CInt(a.CreatorUserId),
                              .dbCreationDate = CDate(a.CreationDate),
                              .dbModifierUserId = a.ModifierUserId,
                              .dbModifiedDate = a.ModifiedDate,
                              .dbUserName = DLEquipmentHistory.GetName(CInt(a.CreatorUserId))
                              }).ToList

    End Function
#End Region

#Region "DeleteEquipment"

    ''' <summary>
    ''' The id is passed through and the data layer's string is returned unchanged.
    ''' </summary>
    Public Function DeleteEquipment(ByVal EquipmentId As Int64) As String
        Return DLEquipmentHistory.DeleteEquipment(EquipmentId)
    End Function

#End Region

#End Region
End Class
