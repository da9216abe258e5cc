' Holds one application setup record as a serializable business object and moves it between that
' shape and the DormeVelMastSetup data entity. setupInsert builds an entity from a BLSetup, sets
' the three notification flags by hand after the general mapping, and passes it with an id to
' DLSetup.setupInsert. GetSetupData reads every row through DLSetup.GetData and copies each column
' into a new BLSetup, while GetQuery hands back the same source without running it. Most backing
' fields start at a type's MaxValue, but GetSetupData replaces those starting values.
Imports System.Runtime.Serialization
Imports BralaVex
<DataContract()> _
Public Class BLSetup
    Inherits BaseBusiness

    ''' <summary>
    ''' Notification flag paired with NotifiyVersionUpdate on the entity; like the two flags below
    ''' it, setupInsert writes it explicitly and GetSetupData reads it back.
    ''' </summary>
    <DataMember()> _
    Public Property dbNotifiyVersionUpdate() As Boolean?
		Get
			Return _dbNotifiyVersionUpdate
		End Get
		Set(ByVal value As Boolean?)
			_dbNotifiyVersionUpdate = value
		End Set
	End Property
	Private _dbNotifiyVersionUpdate As Decimal?

	<DataMember()> _
	Public Property dbNotifiyChecklistChanges() As Boolean?
		Get
			Return _dbNotifiyChecklistChanges
		End Get
		Set(ByVal value As Boolean?)
			_dbNotifiyChecklistChanges = value
		End Set
	End Property
	Private _dbNotifiyChecklistChanges As Decimal?

	<DataMember()> _
	Public Property dbNotifiyScheduleInfo() As Boolean?
		Get
			Return _dbNotifiyScheduleInfo
		End Get
		Set(ByVal value As Boolean?)
			_dbNotifiyScheduleInfo = value
		End Set
	End Property
	Private _dbNotifiyScheduleInfo As Decimal?

    <DataMember()> _
    Public Property dbSetupID() As Int32
        Get
            Return _dbSetupID
        End Get
        Set(ByVal value As Int32)
            _dbSetupID = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at Int32.MaxValue, not 0, so a BLSetup built with New keeps Int32.MaxValue here until
    ''' a caller or GetSetupData assigns it.
    ''' </summary>
    Private _dbSetupID As Integer = Int32.MaxValue

    <DataMember()> _
    Public Property dbBaixa() As Nullable(Of Decimal)
        Get
            Return _dbBaixa
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbBaixa = value
        End Set
    End Property
    ''' <summary>
    ''' Baixa, Medio and Elevado each default to Decimal.MaxValue rather than Nothing; GetSetupData
    ''' overwrites all three with whatever the entity holds.
    ''' </summary>
    Private _dbBaixa As Decimal? = Decimal.MaxValue

    <DataMember()> _
    Public Property dbMedio() As Nullable(Of Decimal)
        Get
            Return _dbMedio
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbMedio = value
        End Set
    End Property
    Private _dbMedio As Decimal? = Decimal.MaxValue

    <DataMember()> _
    Public Property dbElevado() As Nullable(Of Decimal)
        Get
            Return _dbElevado
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _dbElevado = value
        End Set
    End Property
    Private _dbElevado As Decimal? = Decimal.MaxValue

    <DataMember()> _
    Public Property dbNoofDays() As Nullable(Of Int32)
        Get
            Return _dbNoofDays
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbNoofDays = value
        End Set
    End Property
    ''' <summary>
    ''' Same MaxValue start as the id; the creator, modifier and client id fields below follow this
    ''' pattern too.
    ''' </summary>
    Private _dbNoofDays As Integer? = Int32.MaxValue

    <DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Int32)
        Get
            Return _dbCreatorUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbCreatorUserId = value
        End Set
    End Property
    Private _dbCreatorUserId As Integer? = Int32.MaxValue

    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of DateTime)
        Get
            Return _dbCreationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbCreationDate = value
        End Set
    End Property
    ''' <summary>
    ''' Creation and modified dates start at DateTime.MaxValue, unlike the four time fields further
    ''' down, which start as Nothing.
    ''' </summary>
    Private _dbCreationDate As DateTime? = DateTime.MaxValue

    <DataMember()> _
    Public Property dbModifierUserId() As Nullable(Of Int32)
        Get
            Return _dbModifierUserId
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbModifierUserId = value
        End Set
    End Property
    Private _dbModifierUserId As Integer? = Int32.MaxValue

    <DataMember()> _
    Public Property dbModifiedDate() As Nullable(Of DateTime)
        Get
            Return _dbModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbModifiedDate = value
        End Set
    End Property
    Private _dbModifiedDate As DateTime? = DateTime.MaxValue

    <DataMember()> _
    Public Property dbStarttime() As Nullable(Of DateTime)
        Get
            Return _dbStarttime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbStarttime = value
        End Set
    End Property
    ''' <summary>
    ''' No initializer, so HasValue is False until set and a caller must check it before reading
    ''' Value.
    ''' </summary>
    Private _dbStarttime As DateTime?

    <DataMember()> _
    Public Property dbEndtime() As Nullable(Of DateTime)
        Get
            Return _dbEndtime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbEndtime = value
        End Set
    End Property
    Private _dbEndtime As DateTime?

    <DataMember()> _
    Public Property dbLunchStartTime() As Nullable(Of DateTime)
        Get
            Return _dbLunchStartTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbLunchStartTime = value
        End Set
    End Property
    Private _dbLunchStartTime As DateTime?


    <DataMember()> _
   Public Property dbLunchEndTime() As Nullable(Of DateTime)
        Get
            Return _dbLunchEndTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dbLunchEndTime = value
        End Set
    End Property
    Private _dbLunchEndTime As DateTime?

    <DataMember()> _
    Public Property dbReportTollerance() As Nullable(Of Int32)
        Get
            Return _dbReportTollerance
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbReportTollerance = value
        End Set
    End Property
    ''' <summary>
    ''' Tolerance starts at 0 rather than a MaxValue value, and the two flags after it start at
    ''' False rather than Nothing.
    ''' </summary>
    Private _dbReportTollerance As Integer? = 0

    <DataMember()> _
 Public Property dbIsFormulaColumn() As Nullable(Of Boolean)
        Get
            Return _dbIsFormulaColumn
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsFormulaColumn = value
        End Set
    End Property
    Private _dbIsFormulaColumn As Boolean? = False

    <DataMember()> _
    Public Property dbIsSpecificationManagement() As Nullable(Of Boolean)
        Get
            Return _dbIsSpecificationManagement
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            _dbIsSpecificationManagement = value
        End Set
    End Property
	Private _dbIsSpecificationManagement As Boolean? = False

	<DataMember()> _
    Public Property dbClientID_DormeVelClientBasic() As Nullable(Of Int32)
        Get
            Return _dbClientID_DormeVelClientBasic
        End Get
        Set(ByVal value As Nullable(Of Int32))
            _dbClientID_DormeVelClientBasic = value
        End Set
    End Property
    Private _dbClientID_DormeVelClientBasic As Integer? = Int32.MaxValue

    ''' <summary>
    ''' Returns the Long produced by DLSetup.setupInsert; setupId is passed through unchanged and is
    ''' not used by this method itself.
    ''' </summary>
    Public Shared Function setupInsert(entity As BLSetup, setupId As Integer) As Long

        Dim src As New DormeVelMastSetup
        ' MapToLinqEntity fills src from entity first; the three assignments after it run later,
        ' so their values are what src holds when it reaches DLSetup.
        MapToLinqEntity(entity, src)

        src.NotifiyChecklistChanges = entity.dbNotifiyChecklistChanges
        src.NotifiyScheduleinfo = entity.dbNotifiyScheduleInfo
        src.NotifiyVersionUpdate = entity.dbNotifiyVersionUpdate

        Return DLSetup.setupInsert(src, setupId)

    End Function

    ''' <summary>
    ''' Builds one BLSetup per row of DLSetup.GetData and assigns all twenty properties, so none of
    ''' the MaxValue or False defaults survive into the result; an empty source gives an empty list.
    ''' </summary>
    Public Shared Function GetSetupData() As List(Of BLSetup)
        ' GetQuery returns GetData as an IQueryable, so Select only composes the query and ToList
        ' runs it once, loading every row into memory with no filter applied.
        Return DLSetup.GetData.
               Select(Function(entity) New BLSetup With {
               .dbSetupID = entity.SetupID,
               .dbBaixa = entity.Baixa,
               .dbElevado = entity.Elevado,
               .dbMedio = entity.Medio,
               .dbNoofDays = entity.NoofDays,
               .dbCreatorUserId = entity.CreatorUserId,
               .dbCreationDate = entity.CreationDate,
               .dbModifierUserId = entity.ModifierUserId,
               .dbModifiedDate = entity.ModifiedDate,
               .dbStarttime = entity.Starttime,
               .dbEndtime = entity.Endtime,
               .dbLunchStartTime = entity.LunchStartTime,
               .dbLunchEndTime = entity.LunchEndTime,
               .dbReportTollerance = entity.ReportTollerance,
               .dbIsSpecificationManagement = entity.IsSpecificationManagement,
               .dbIsFormulaColumn = entity.IsFormulaColumn,
               .dbNotifiyChecklistChanges = entity.NotifiyChecklistChanges,
               .dbNotifiyScheduleInfo = entity.NotifiyScheduleinfo,
               .dbNotifiyVersionUpdate = entity.NotifiyVersionUpdate,
                .dbClientID_DormeVelClientBasic = entity.ClientID_DormeVelClientBasic
               }).ToList()
    End Function

    ''' <summary>
    ''' Returns the data-layer query itself, not BLSetup objects, so callers can add Where or other
    ''' operators before it runs; nothing executes until the caller enumerates it.
    ''' </summary>
    Public Shared Function GetQuery() As IQueryable(Of DormeVelMastSetup)
        Return DLSetup.GetData
    End Function
End Class
