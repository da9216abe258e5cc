' Maps two SQL Server tables to LINQ to SQL entity classes: one row per inspection history entry
' and one per entity linked to an establishment. Each column is held in a private field that the
' ColumnAttribute names as Storage. Every property setter compares the new value with the stored
' one, and only when they differ does it raise PropertyChanging, write the field, then raise
' PropertyChanged with the property name. A tracking DataContext therefore sees a change only when
' one actually happens, while values the database loads or generates go straight into the fields
' without events. The second class also links to PI_EntityType through an EntityRef, and its
' setters keep that reference, the ID_PI_EntityType key and the other side's
' PI_ObjectAssociatedEntities collection in step.
Option Strict Off
Option Explicit On

''' <summary>
''' A flat column-per-property entity with no associations, so every setter follows the same
''' compare, notify, assign, notify pattern and none of them can throw.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ObjectInspectionHistory")>  _
Public Class PI_ObjectInspectionHistory
	Implements System.ComponentModel.INotifyPropertyChanging
    Implements System.ComponentModel.INotifyPropertyChanged


#Region "Private Fields"
	''' <summary>
	''' Filled from the identity column: a new, unsaved object holds 0 here until an insert is
	''' submitted and AutoSync copies the generated value back through Storage.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' A non-nullable Long, so a new object that never sets it is saved with 0, not NULL.
	''' </summary>
	Private _ID_PI_Establishment As Long
	
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Private _Action As String
	
	Private _Product As String
	
	Private _InspectionType As String
	
	''' <summary>
	''' Each Nullable(Of Date) field maps to a SQL DateTime column, whose range begins far later
	''' than Date.MinValue, so a value like Date.MinValue is accepted here and only rejected when
	''' changes are submitted.
	''' </summary>
	Private _ScheduleDate As System.Nullable(Of Date)
	
	Private _InspectionDate As System.Nullable(Of Date)
	
	Private _InspectionStatus As String
	
	Private _InspectionReference As String
	
	Private _InspectionResult As String
	
	Private _Inspector As String
	
	Private _ReportDate As System.Nullable(Of Date)
	
	Private _CertificateNumber As String
	
	Private _CertificateDate As System.Nullable(Of Date)
	
	Private _NextAction As String
	
	Private _PeriodNextInspection As String
	
	Private _NumberOfPeriods As System.Nullable(Of Integer)
	
	Private _ValidityDate As System.Nullable(Of Date)
	
	Private _ToRemindDays As System.Nullable(Of Integer)
	
	Private _ToRemindDate As System.Nullable(Of Date)
	
	Private _NumberOfReminders As System.Nullable(Of Integer)
	
	Private _DateLastReminder As System.Nullable(Of Date)
	
	''' <summary>
	''' Three states: Nothing, True and False. The setter treats Nothing and False as unequal, so
	''' changing one to the other raises both events.
	''' </summary>
	Private _Active As System.Nullable(Of Boolean)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
#End Region
	
	''' <summary>
	''' No setup is needed: fields start at their type defaults, 0 for the two Long keys and Nothing
	''' for everything else.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' IsDbGenerated with AutoSync.OnInsert means the database supplies the value, and after an
	''' insert it is written into _ID through Storage, bypassing this setter, so no change events
	''' accompany it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' The comparison guards the events: assigning 42 over 42 changes nothing and notifies
			' no one.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Establishment", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_Establishment() As Long
		Get
			Return Me._ID_PI_Establishment
		End Get
		Set
			If ((Me._ID_PI_Establishment = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_Establishment = value
				Me.SendPropertyChanged("ID_PI_Establishment")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing against any number as
			' unequal: Nothing over Nothing raises no events, while 0 over Nothing raises both.
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Length limits in DbType are not checked in this class. A value longer than the column, for
	''' example 51 characters for VarChar(50), is only rejected by the database when changes are
	''' submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Action", DbType:="VarChar(50)")>  _
	Public Property Action() As String
		Get
			Return Me._Action
		End Get
		Set
			' String.Equals is ordinal and case-sensitive and accepts Nothing on either side, so
			' "abc" over "ABC" counts as a change, and so does an empty string over Nothing.
			If (String.Equals(Me._Action, value) = false) Then
				' PropertyChanging has to be raised before the field is written, so that a
				' DataContext tracking this object can still record the original value for its
				' update.
				Me.SendPropertyChanging
				Me._Action = value
				' The name passed must match the property name exactly, because binding code and
				' other listeners match on this string.
				Me.SendPropertyChanged("Action")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Product", DbType:="VarChar(100)")>  _
	Public Property Product() As String
		Get
			Return Me._Product
		End Get
		Set
			If (String.Equals(Me._Product, value) = false) Then
				Me.SendPropertyChanging
				Me._Product = value
				Me.SendPropertyChanged("Product")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar stores Unicode text, unlike the VarChar columns in this class, where characters
	''' outside the database code page may not survive a round trip.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionType", DbType:="NVarChar(100)")>  _
	Public Property InspectionType() As String
		Get
			Return Me._InspectionType
		End Get
		Set
			If (String.Equals(Me._InspectionType, value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionType = value
				Me.SendPropertyChanged("InspectionType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDate", DbType:="DateTime")>  _
	Public Property ScheduleDate() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleDate
		End Get
		Set
			If (Me._ScheduleDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleDate = value
				Me.SendPropertyChanged("ScheduleDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDate", DbType:="DateTime")>  _
	Public Property InspectionDate() As System.Nullable(Of Date)
		Get
			Return Me._InspectionDate
		End Get
		Set
			If (Me._InspectionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionDate = value
				Me.SendPropertyChanged("InspectionDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionStatus", DbType:="NVarChar(150)")>  _
	Public Property InspectionStatus() As String
		Get
			Return Me._InspectionStatus
		End Get
		Set
			If (String.Equals(Me._InspectionStatus, value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionStatus = value
				Me.SendPropertyChanged("InspectionStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionReference", DbType:="VarChar(30)")>  _
	Public Property InspectionReference() As String
		Get
			Return Me._InspectionReference
		End Get
		Set
			If (String.Equals(Me._InspectionReference, value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionReference = value
				Me.SendPropertyChanged("InspectionReference")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionResult", DbType:="NVarChar(200)")>  _
	Public Property InspectionResult() As String
		Get
			Return Me._InspectionResult
		End Get
		Set
			If (String.Equals(Me._InspectionResult, value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionResult = value
				Me.SendPropertyChanged("InspectionResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Inspector", DbType:="VarChar(50)")>  _
	Public Property Inspector() As String
		Get
			Return Me._Inspector
		End Get
		Set
			If (String.Equals(Me._Inspector, value) = false) Then
				Me.SendPropertyChanging
				Me._Inspector = value
				Me.SendPropertyChanged("Inspector")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportDate", DbType:="DateTime")>  _
	Public Property ReportDate() As System.Nullable(Of Date)
		Get
			Return Me._ReportDate
		End Get
		Set
			If (Me._ReportDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReportDate = value
				Me.SendPropertyChanged("ReportDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateNumber", DbType:="VarChar(30)")>  _
	Public Property CertificateNumber() As String
		Get
			Return Me._CertificateNumber
		End Get
		Set
			If (String.Equals(Me._CertificateNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._CertificateNumber = value
				Me.SendPropertyChanged("CertificateNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateDate", DbType:="DateTime")>  _
	Public Property CertificateDate() As System.Nullable(Of Date)
		Get
			Return Me._CertificateDate
		End Get
		Set
			If (Me._CertificateDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CertificateDate = value
				Me.SendPropertyChanged("CertificateDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NextAction", DbType:="VarChar(20)")>  _
	Public Property NextAction() As String
		Get
			Return Me._NextAction
		End Get
		Set
			If (String.Equals(Me._NextAction, value) = false) Then
				Me.SendPropertyChanging
				Me._NextAction = value
				Me.SendPropertyChanged("NextAction")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No value is derived in this class: PeriodNextInspection, NumberOfPeriods, ValidityDate,
	''' ToRemindDays and ToRemindDate are each stored exactly as set, and changing one never updates
	''' another.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriodNextInspection", DbType:="VarChar(10)")>  _
	Public Property PeriodNextInspection() As String
		Get
			Return Me._PeriodNextInspection
		End Get
		Set
			If (String.Equals(Me._PeriodNextInspection, value) = false) Then
				Me.SendPropertyChanging
				Me._PeriodNextInspection = value
				Me.SendPropertyChanged("PeriodNextInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumberOfPeriods", DbType:="Int")>  _
	Public Property NumberOfPeriods() As System.Nullable(Of Integer)
		Get
			Return Me._NumberOfPeriods
		End Get
		Set
			If (Me._NumberOfPeriods.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NumberOfPeriods = value
				Me.SendPropertyChanged("NumberOfPeriods")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValidityDate", DbType:="DateTime")>  _
	Public Property ValidityDate() As System.Nullable(Of Date)
		Get
			Return Me._ValidityDate
		End Get
		Set
			If (Me._ValidityDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ValidityDate = value
				Me.SendPropertyChanged("ValidityDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ToRemindDays", DbType:="Int")>  _
	Public Property ToRemindDays() As System.Nullable(Of Integer)
		Get
			Return Me._ToRemindDays
		End Get
		Set
			If (Me._ToRemindDays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ToRemindDays = value
				Me.SendPropertyChanged("ToRemindDays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ToRemindDate", DbType:="DateTime")>  _
	Public Property ToRemindDate() As System.Nullable(Of Date)
		Get
			Return Me._ToRemindDate
		End Get
		Set
			If (Me._ToRemindDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ToRemindDate = value
				Me.SendPropertyChanged("ToRemindDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A plain stored count; setting it does not touch DateLastReminder, and nothing here
	''' increments it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumberOfReminders", DbType:="Int")>  _
	Public Property NumberOfReminders() As System.Nullable(Of Integer)
		Get
			Return Me._NumberOfReminders
		End Get
		Set
			If (Me._NumberOfReminders.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NumberOfReminders = value
				Me.SendPropertyChanged("NumberOfReminders")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateLastReminder", DbType:="DateTime")>  _
	Public Property DateLastReminder() As System.Nullable(Of Date)
		Get
			Return Me._DateLastReminder
		End Get
		Set
			If (Me._DateLastReminder.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DateLastReminder = value
				Me.SendPropertyChanged("DateLastReminder")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>  _
	Public Property Active() As System.Nullable(Of Boolean)
		Get
			Return Me._Active
		End Get
		Set
			If (Me._Active.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nothing in this class fills the audit columns CreatedUserId and CreatedDate; they hold
	''' whatever a caller assigns.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property
	
    ''' <summary>
    ''' Declared with Implements so that the DataContext and binding code can subscribe through the
    ''' two interfaces rather than through this class.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name serves every PropertyChanging raise in
    ''' this class, so no object is allocated per set, but listeners cannot tell from it which
    ''' property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' PropertyChangingEvent is the delegate field VB generates behind the event. It is Nothing
	''' while no handler is attached, and then nothing is raised.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging() 
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing notification, a new args object carries the property name each time, so
	''' handlers can react to each property separately.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String) 
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

''' <summary>
''' Adds one association to the flat column pattern: ID_PI_EntityType is both a plain column and the
''' key of the PI_EntityType reference, so setting either one must keep the other consistent.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ObjectAssociatedEntities")>  _
Public Class PI_ObjectAssociatedEntity
	Implements System.ComponentModel.INotifyPropertyChanging
    Implements System.ComponentModel.INotifyPropertyChanged

#Region "Private Fields"
	Private _ID As Long
	
	Private _ID_PI_Establishment As Long
	
	''' <summary>
	''' A plain nullable key with no association in this class, so unlike ID_PI_EntityType it can be
	''' changed at any time without throwing.
	''' </summary>
	Private _ID_PI_Entity As System.Nullable(Of Long)
	
	Private _ID_PI_EntityType As System.Nullable(Of Long)
	
	Private _ID_PI_TblMasterServiceType As System.Nullable(Of Integer)
	
	Private _Product As String
	
	Private _StartDate As System.Nullable(Of Date)
	
	Private _Active As System.Nullable(Of Boolean)
	
	Private _Comment As String
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Private _ID_Establishment_InvoiceAddress As System.Nullable(Of Long)
	
	''' <summary>
	''' Char(2) is fixed length: SQL Server pads a shorter value with spaces, so "A" is read back as
	''' "A " and then compares unequal to "A" in the setter.
	''' </summary>
	Private _EntityType As String
	
	''' <summary>
	''' Holds the referenced PI_EntityType row. Its HasLoadedOrAssignedValue flag decides whether
	''' the raw ID_PI_EntityType key may still be changed.
	''' </summary>
	Private _PI_EntityType As System.Data.Linq.EntityRef(Of PI_EntityType)
	
#End Region
	
	Public Sub New()
		MyBase.New
		' EntityRef is a structure, and this gives an empty reference with
		' HasLoadedOrAssignedValue False, so a new object may set ID_PI_EntityType freely until
		' PI_EntityType is assigned or, for an attached object, loaded.
		Me._PI_EntityType = New System.Data.Linq.EntityRef(Of PI_EntityType)()
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Establishment", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_Establishment() As Long
		Get
			Return Me._ID_PI_Establishment
		End Get
		Set
			If ((Me._ID_PI_Establishment = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID_PI_Establishment = value
				Me.SendPropertyChanged("ID_PI_Establishment")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
	Public Property ID_PI_Entity() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Entity
		End Get
		Set
			If (Me._ID_PI_Entity.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_Entity = value
				Me.SendPropertyChanged("ID_PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EntityType", DbType:="BigInt")>  _
	Public Property ID_PI_EntityType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EntityType
		End Get
		Set
			' Equality is checked first, so reassigning the current key never throws, even when
			' the reference is loaded.
			If (Me._ID_PI_EntityType.Equals(value) = false) Then
				' Once the reference has been loaded or assigned, the raw key is locked, since
				' changing it would leave the held object pointing at a different row. The check
				' runs before SendPropertyChanging, so a rejected set leaves the field unchanged
				' and raises no events; assign PI_EntityType instead.
				If Me._PI_EntityType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EntityType = value
				Me.SendPropertyChanged("ID_PI_EntityType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TblMasterServiceType", DbType:="Int")>  _
	Public Property ID_PI_TblMasterServiceType() As System.Nullable(Of Integer)
		Get
			Return Me._ID_PI_TblMasterServiceType
		End Get
		Set
			If (Me._ID_PI_TblMasterServiceType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_TblMasterServiceType = value
				Me.SendPropertyChanged("ID_PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Product", DbType:="VarChar(100)")>  _
	Public Property Product() As String
		Get
			Return Me._Product
		End Get
		Set
			If (String.Equals(Me._Product, value) = false) Then
				Me.SendPropertyChanging
				Me._Product = value
				Me.SendPropertyChanged("Product")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
	Public Property StartDate() As System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			If (Me._StartDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartDate = value
				Me.SendPropertyChanged("StartDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Active", DbType:="Bit")>  _
	Public Property Active() As System.Nullable(Of Boolean)
		Get
			Return Me._Active
		End Get
		Set
			If (Me._Active.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Comment", DbType:="NVarChar(200)")>  _
	Public Property Comment() As String
		Get
			Return Me._Comment
		End Get
		Set
			If (String.Equals(Me._Comment, value) = false) Then
				Me.SendPropertyChanging
				Me._Comment = value
				Me.SendPropertyChanged("Comment")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Like the created columns, the modified audit columns are never filled by this class; they
	''' hold whatever is assigned.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Establishment_InvoiceAddress", DbType:="BigInt")>  _
	Public Property ID_Establishment_InvoiceAddress() As System.Nullable(Of Long)
		Get
			Return Me._ID_Establishment_InvoiceAddress
		End Get
		Set
			If (Me._ID_Establishment_InvoiceAddress.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_Establishment_InvoiceAddress = value
				Me.SendPropertyChanged("ID_Establishment_InvoiceAddress")
			End If
		End Set
	End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityType", DbType:="Char(2)")>
    Public Property EntityType() As String
        Get
            Return Me._EntityType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EntityType, value) = False) Then
                Me.SendPropertyChanging()
                Me._EntityType = value
                Me.SendPropertyChanged("EntityType")
            End If
        End Set
    End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EntityType_PI_ObjectAssociatedEntity", Storage:="_PI_EntityType", ThisKey:="ID_PI_EntityType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EntityType() As PI_EntityType
		Get
			' For an attached object, reading Entity may trigger a deferred load. After that,
			' HasLoadedOrAssignedValue is True and ID_PI_EntityType can no longer be set directly.
			Return Me._PI_EntityType.Entity
		End Get
		Set
			Dim previousValue As PI_EntityType = Me._PI_EntityType.Entity
			' The second condition lets the first assignment through even when it equals the
			' current Entity. For example, setting Nothing on a fresh object marks the reference
			' as assigned and overwrites _ID_PI_EntityType to match.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EntityType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					' Entity is cleared before Remove. If Remove calls back into this setter to
					' detach the object, that call finds Nothing already stored on an assigned
					' reference and stops at the equality test instead of looping.
					Me._PI_EntityType.Entity = Nothing
					previousValue.PI_ObjectAssociatedEntities.Remove(Me)
				End If
				Me._PI_EntityType.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					' Add keeps the other side's collection in step. The key is then copied from
					' value.ID into the field directly, because the ID_PI_EntityType setter would
					' throw now that the reference is assigned. For example, assigning a
					' PI_EntityType whose ID is 7 leaves ID_PI_EntityType at 7, and assigning
					' Nothing clears it to Nothing.
					value.PI_ObjectAssociatedEntities.Add(Me)
					Me._ID_PI_EntityType = value.ID
				Else
					Me._ID_PI_EntityType = Nothing
				End If
				' Only PI_EntityType is announced; no PropertyChanged is raised for
				' ID_PI_EntityType, even though its value may have changed along with it.
				Me.SendPropertyChanged("PI_EntityType")
			End If
		End Set
	End Property
	
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' This class keeps its own shared empty-name args object, used the same way as in the history
	''' class.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Raised before every field write in this class, including the key change made inside the
	''' PI_EntityType setter.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging() 
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Called after each field write with the public property name, never with a field name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String) 
        If ((Not (Me.PropertyChangedEvent) Is Nothing) = True) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
