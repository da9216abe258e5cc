' Maps one row of the access-level table to an object that LINQ to SQL can query, track and save.
' The row has an identity key, a required description, a long run of nullable bit flags, and two
' nullable foreign keys with matching object references. Every column setter follows the same
' path: compare, raise PropertyChanging, store, then raise PropertyChanged, which is how a
' DataContext learns that the row is dirty. The two foreign-key setters refuse direct edits once
' their reference has been loaded or assigned. The reference setters move this object between
' parent collections and copy the parent's key. Child collections call private attach and detach
' methods, so each child's back reference follows the collection it sits in.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

''' <summary>
''' This maps one row of dbo.DormeVelAccessLevel. Change notification lets LINQ to SQL track edits to
''' this row without keeping a separate copy of it.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelAccessLevel")>  _
Public Class DormeVelAccessLevel
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name serves every PropertyChanging event from
	''' every object of this class, so no allocation happens per change. The changing event
	''' therefore never says which property is about to change. A listener that needs the name must
	''' use PropertyChanged, which does carry it.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Holds the identity primary key. It stays at the Integer default of 0 on a new object until
	''' an insert is submitted and the generated value is read back.
	''' </summary>
	Private _AccessLevelId As Integer
	
	''' <summary>
	''' Starts as Nothing on a new object, even though the mapped column is NOT NULL. A value must
	''' be assigned before the row is inserted.
	''' </summary>
	Private _Description As String
	
	''' <summary>
	''' This is the first of the permission flags. Each flag field is a Nullable(Of Boolean) over a
	''' nullable bit column, so it has three states: True, False and Nothing, where Nothing stands
	''' for database NULL. A new object starts with every flag at Nothing. Any code that reads a
	''' flag has to decide for itself whether Nothing counts as granted or denied.
	''' </summary>
	Private _NewEmpBasicDetails As System.Nullable(Of Boolean)
	
	Private _MaintainEmpBasicDetails As System.Nullable(Of Boolean)
	
	Private _ViewEmpBasicDetails As System.Nullable(Of Boolean)
	
	Private _NewEmpOtherDetails As System.Nullable(Of Boolean)
	
	Private _MaintainEmpOtherDetails As System.Nullable(Of Boolean)
	
	Private _ViewEmpOtherDetails As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Unlike the New, Maintain and View triples around it, this flag and the next one form a pair
	''' with no New or View counterpart.
	''' </summary>
	Private _MaintainGeneratPwd As System.Nullable(Of Boolean)
	
	Private _MaintainChangePwd As System.Nullable(Of Boolean)
	
	Private _NewAccessLevel As System.Nullable(Of Boolean)
	
	Private _MaintainAccessLevel As System.Nullable(Of Boolean)
	
	Private _ViewAccessLevel As System.Nullable(Of Boolean)
	
	Private _NewInternalTables As System.Nullable(Of Boolean)
	
	Private _MaintainInternalTables As System.Nullable(Of Boolean)
	
	Private _ViewInternalTables As System.Nullable(Of Boolean)
	
	Private _MaintainSetup As System.Nullable(Of Boolean)
	
	Private _ViewSetup As System.Nullable(Of Boolean)
	
	Private _NewCenDeAgenda As System.Nullable(Of Boolean)
	
	Private _MaintainCenDeAgenda As System.Nullable(Of Boolean)
	
	Private _ViewCenDeAgenda As System.Nullable(Of Boolean)
	
	Private _NewClientBasicDetails As System.Nullable(Of Boolean)
	
	Private _MaintainClientBasicDetails As System.Nullable(Of Boolean)
	
	Private _ViewClientBasicDetails As System.Nullable(Of Boolean)
	
	Private _NewClientAddress As System.Nullable(Of Boolean)
	
	Private _MaintainClientAddress As System.Nullable(Of Boolean)
	
	Private _ViewClientAddress As System.Nullable(Of Boolean)
	
	Private _NewClientFollowups As System.Nullable(Of Boolean)
	
	Private _MaintainClientFollowups As System.Nullable(Of Boolean)
	
	Private _ViewClientFollowups As System.Nullable(Of Boolean)
	
	''' <summary>
	''' This flag stands alone, with no New or Maintain partner, so it breaks the triple pattern of
	''' the client flags before it.
	''' </summary>
	Private _ViewClientProjects As System.Nullable(Of Boolean)
	
	Private _NewSrvConfig As System.Nullable(Of Boolean)
	
	Private _MaintainSrvConfig As System.Nullable(Of Boolean)
	
	Private _ViewSrvConfig As System.Nullable(Of Boolean)
	
	Private _NewIMInbox As System.Nullable(Of Boolean)
	
	Private _MaintainIMInbox As System.Nullable(Of Boolean)
	
	Private _ViewIMInbox As System.Nullable(Of Boolean)
	
	Private _NewIMSendMsgs As System.Nullable(Of Boolean)
	
	Private _MaintainIMSendMsgs As System.Nullable(Of Boolean)
	
	Private _ViewIMSendMsgs As System.Nullable(Of Boolean)
	
	Private _NewIMSentMsgs As System.Nullable(Of Boolean)
	
	Private _MaintainIMSentMsgs As System.Nullable(Of Boolean)
	
	Private _ViewImSentMsgs As System.Nullable(Of Boolean)
	
	Private _NewPDSBasicDetails As System.Nullable(Of Boolean)
	
	Private _MaintainPDSBasicDetails As System.Nullable(Of Boolean)
	
	Private _ViewPDSBasicDetails As System.Nullable(Of Boolean)
	
	Private _NewPDSAttachments As System.Nullable(Of Boolean)
	
	Private _MaintainPDSAttachments As System.Nullable(Of Boolean)
	
	Private _ViewPDSAttachments As System.Nullable(Of Boolean)
	
	Private _NewProjGeneralDetails As System.Nullable(Of Boolean)
	
	Private _MaintainProjGeneralDetails As System.Nullable(Of Boolean)
	
	Private _ViewProjGeneralDetails As System.Nullable(Of Boolean)
	
	Private _NewProjObjects As System.Nullable(Of Boolean)
	
	Private _MaintainProjObjects As System.Nullable(Of Boolean)
	
	Private _ViewProjObjects As System.Nullable(Of Boolean)
	
	Private _NewProjDocuments As System.Nullable(Of Boolean)
	
	Private _MaintainProjDocuments As System.Nullable(Of Boolean)
	
	Private _ViewProjDocuments As System.Nullable(Of Boolean)
	
	Private _NewProjRelBasicDetails As System.Nullable(Of Boolean)
	
	Private _MaintainProjRelBasicDetails As System.Nullable(Of Boolean)
	
	Private _ViewProjRelBasicDetails As System.Nullable(Of Boolean)
	
	Private _NewProjRelSubReports As System.Nullable(Of Boolean)
	
	Private _MaintainProjRelSubReports As System.Nullable(Of Boolean)
	
	Private _ViewProjRelSubReports As System.Nullable(Of Boolean)
	
	Private _NewProjFollowups As System.Nullable(Of Boolean)
	
	Private _MaintainProjFollowups As System.Nullable(Of Boolean)
	
	Private _ViewProjFollowups As System.Nullable(Of Boolean)
	
	Private _NewProjServices As System.Nullable(Of Boolean)
	
	Private _MaintainProjServices As System.Nullable(Of Boolean)
	
	Private _ViewProjServices As System.Nullable(Of Boolean)
	
	Private _NewProjSummary As System.Nullable(Of Boolean)
	
	Private _MaintainProjSummary As System.Nullable(Of Boolean)
	
	Private _ViewProjSummary As System.Nullable(Of Boolean)
	
	Private _NewRelRTBasicDetails As System.Nullable(Of Boolean)
	
	Private _MaintainRelRTBasicDetails As System.Nullable(Of Boolean)
	
	''' <summary>
	''' The field, the Storage string and the property below all use this exact spelling. Renaming
	''' one of them without the others breaks the mapping.
	''' </summary>
	Private _ViewRelRTBasciDetails As System.Nullable(Of Boolean)
	
	Private _NewRelRTVersions As System.Nullable(Of Boolean)
	
	Private _MaintainRelRTVersions As System.Nullable(Of Boolean)
	
	Private _ViewRelRTVersions As System.Nullable(Of Boolean)
	
	Private _NewRelRelMapping As System.Nullable(Of Boolean)
	
	Private _MaintainRelRelMapping As System.Nullable(Of Boolean)
	
	Private _ViewRelRelMapping As System.Nullable(Of Boolean)
	
	Private _NewRelRelApproval As System.Nullable(Of Boolean)
	
	Private _MaintainRelRelApproval As System.Nullable(Of Boolean)
	
	Private _ViewRelRelApproval As System.Nullable(Of Boolean)
	
	Private _NewProjMessage As System.Nullable(Of Boolean)
	
	Private _MaintainProjMessage As System.Nullable(Of Boolean)
	
	''' <summary>
	''' This field, its property and the event name all begin with a lower-case v. VB matches member
	''' names regardless of case, but the Storage string and the PropertyChanged name are compared
	''' as exact text.
	''' </summary>
	Private _viewProjMessage As System.Nullable(Of Boolean)
	
	Private _NewProjServiceStatus As System.Nullable(Of Boolean)
	
	Private _MaintainProjServiceStatus As System.Nullable(Of Boolean)
	
	Private _ViewProjServiceStatus As System.Nullable(Of Boolean)
	
	Private _NewProjHistory As System.Nullable(Of Boolean)
	
	Private _MaintainProjHistory As System.Nullable(Of Boolean)
	
	Private _ViewProjHistory As System.Nullable(Of Boolean)
	
	''' <summary>
	''' This is the last flag and, like ViewClientProjects, it is a lone View flag with no partners.
	''' </summary>
	Private _ViewAllTechnico As System.Nullable(Of Boolean)
	
	''' <summary>
	''' This is the raw foreign key to a client row. Nothing means no client and maps to a NULL
	''' column. The DormeVelClientBasic setter keeps it equal to the referenced client's key.
	''' </summary>
	Private _ClientID As System.Nullable(Of Integer)
	
	''' <summary>
	''' This is a BigInt foreign key, so it is a Long, unlike the Integer ClientID. The
	''' BUSINESSVERTICAL setter keeps it equal to the referenced row's ID.
	''' </summary>
	Private _ID_BusinessVerticals As System.Nullable(Of Long)
	
	''' <summary>
	''' This child collection is created once in the constructor and never replaced. The property
	''' setter fills it in place instead, so the callbacks wired at construction stay attached for
	''' the object's whole life.
	''' </summary>
	Private _WELMERIA_UI_AccessLevels As EntitySet(Of WELMERIA_UI_AccessLevel)
	
	Private _PI_ExternalUsers As EntitySet(Of PI_ExternalUser)
	
	Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
	
	Private _PI_EmployeeAccessLevels As EntitySet(Of PI_EmployeeAccessLevel)
	
	''' <summary>
	''' A default EntityRef holds no entity and reports HasLoadedOrAssignedValue as False. That
	''' state is what lets the ClientID setter accept a direct key edit.
	''' </summary>
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	Private _BUSINESSVERTICAL As EntityRef(Of BUSINESSVERTICAL)
	
	''' <summary>
	''' Each set is built with attach and detach callbacks. Adding a row to a set, or removing one,
	''' therefore also updates that row's own DormeVelAccessLevel reference.
	''' </summary>
	Public Sub New()
		' Runs the base Object constructor before any field is set. No other setup depends on it.
		MyBase.New
		' Each attach and detach method is bound to its own collection. Pairing a set with another
		' set's callbacks would point children of the wrong type at this level.
		Me._WELMERIA_UI_AccessLevels = New EntitySet(Of WELMERIA_UI_AccessLevel)(AddressOf Me.attach_WELMERIA_UI_AccessLevels, AddressOf Me.detach_WELMERIA_UI_AccessLevels)
		Me._PI_ExternalUsers = New EntitySet(Of PI_ExternalUser)(AddressOf Me.attach_PI_ExternalUsers, AddressOf Me.detach_PI_ExternalUsers)
		Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
		Me._PI_EmployeeAccessLevels = New EntitySet(Of PI_EmployeeAccessLevel)(AddressOf Me.attach_PI_EmployeeAccessLevels, AddressOf Me.detach_PI_EmployeeAccessLevels)
		' Neither reference is loaded here. Until something reads or assigns them, both
		' foreign-key properties can still be changed directly.
		Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
		Me._BUSINESSVERTICAL = New EntityRef(Of BUSINESSVERTICAL)
	End Sub
	
	''' <summary>
	''' IsDbGenerated and AutoSync.OnInsert make LINQ to SQL leave this column out of the INSERT and
	''' write the new identity back afterwards. That write goes straight into _AccessLevelId through
	''' Storage, so the setter and its events are bypassed at that point.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccessLevelId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property AccessLevelId() As Integer
		Get
			Return Me._AccessLevelId
		End Get
		Set
			' Written as "(old = new) = false", which is the same as a not-equal test. An
			' assignment of the current value, for example 5 over 5, raises no events, so the row
			' is not marked as modified.
			If ((Me._AccessLevelId = value)  _
						= false) Then
				' The changing event must come before the field write. A change tracker listening
				' to PropertyChanging can then still see the original value. If the order were
				' swapped, the snapshot would already contain the new value and the edit could go
				' unsaved.
				Me.SendPropertyChanging
				Me._AccessLevelId = value
				' Unlike the changing event, this one carries the property name. UI bindings and
				' other listeners use that name to refresh only the affected member.
				Me.SendPropertyChanged("AccessLevelId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull is False here, which tells LINQ to SQL that this member is required. The
	''' 50-character limit exists only in the DbType; the setter does not enforce it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, and two Nothing values
			' compare equal, so no event fires. The comparison is ordinal and case sensitive, so
			' changing only the letter case of the text still counts as a change.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No Name is given in the attribute, so the column name comes from the member name. Renaming
	''' this property, or any other flag property, changes which column it reads and writes.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewEmpBasicDetails", DbType:="Bit")>  _
	Public Property NewEmpBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewEmpBasicDetails
		End Get
		Set
			' Nullable.Equals treats Nothing as equal only to Nothing. Trace: the flag holds False
			' and Nothing is assigned. One side has a value and the other does not, so they are
			' unequal, the events fire, and the column is later written as NULL.
			If (Me._NewEmpBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewEmpBasicDetails = value
				' This string must match the property name exactly. Listeners compare it as text,
				' and a stale name after a rename would leave bound controls showing old values.
				Me.SendPropertyChanged("NewEmpBasicDetails")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The class ties no flag to any other. For example, Maintain can be True while View for the
	''' same area is False, and that combination is stored as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainEmpBasicDetails", DbType:="Bit")>  _
	Public Property MaintainEmpBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainEmpBasicDetails
		End Get
		Set
			If (Me._MaintainEmpBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainEmpBasicDetails = value
				Me.SendPropertyChanged("MaintainEmpBasicDetails")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The View flag completes the New, Maintain and View triple for employee basic details. The
	''' same three-part layout repeats for most areas below.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewEmpBasicDetails", DbType:="Bit")>  _
	Public Property ViewEmpBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewEmpBasicDetails
		End Get
		Set
			If (Me._ViewEmpBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewEmpBasicDetails = value
				Me.SendPropertyChanged("ViewEmpBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewEmpOtherDetails", DbType:="Bit")>  _
	Public Property NewEmpOtherDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewEmpOtherDetails
		End Get
		Set
			If (Me._NewEmpOtherDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewEmpOtherDetails = value
				Me.SendPropertyChanged("NewEmpOtherDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainEmpOtherDetails", DbType:="Bit")>  _
	Public Property MaintainEmpOtherDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainEmpOtherDetails
		End Get
		Set
			If (Me._MaintainEmpOtherDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainEmpOtherDetails = value
				Me.SendPropertyChanged("MaintainEmpOtherDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewEmpOtherDetails", DbType:="Bit")>  _
	Public Property ViewEmpOtherDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewEmpOtherDetails
		End Get
		Set
			If (Me._ViewEmpOtherDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewEmpOtherDetails = value
				Me.SendPropertyChanged("ViewEmpOtherDetails")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This flag and MaintainChangePwd come only in a Maintain form. They are independent bit
	''' columns with the same setter pattern as the triples.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainGeneratPwd", DbType:="Bit")>  _
	Public Property MaintainGeneratPwd() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainGeneratPwd
		End Get
		Set
			If (Me._MaintainGeneratPwd.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainGeneratPwd = value
				Me.SendPropertyChanged("MaintainGeneratPwd")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainChangePwd", DbType:="Bit")>  _
	Public Property MaintainChangePwd() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainChangePwd
		End Get
		Set
			If (Me._MaintainChangePwd.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainChangePwd = value
				Me.SendPropertyChanged("MaintainChangePwd")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The flags that govern access levels live on the access-level row itself. This class only
	''' stores them; it does not consult them before any edit.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewAccessLevel", DbType:="Bit")>  _
	Public Property NewAccessLevel() As System.Nullable(Of Boolean)
		Get
			Return Me._NewAccessLevel
		End Get
		Set
			If (Me._NewAccessLevel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewAccessLevel = value
				Me.SendPropertyChanged("NewAccessLevel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainAccessLevel", DbType:="Bit")>  _
	Public Property MaintainAccessLevel() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainAccessLevel
		End Get
		Set
			If (Me._MaintainAccessLevel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainAccessLevel = value
				Me.SendPropertyChanged("MaintainAccessLevel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewAccessLevel", DbType:="Bit")>  _
	Public Property ViewAccessLevel() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewAccessLevel
		End Get
		Set
			If (Me._ViewAccessLevel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewAccessLevel = value
				Me.SendPropertyChanged("ViewAccessLevel")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Like every flag setter, this one only records a change. Nothing reaches the database until
	''' the owning DataContext submits its changes.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewInternalTables", DbType:="Bit")>  _
	Public Property NewInternalTables() As System.Nullable(Of Boolean)
		Get
			Return Me._NewInternalTables
		End Get
		Set
			If (Me._NewInternalTables.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewInternalTables = value
				Me.SendPropertyChanged("NewInternalTables")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainInternalTables", DbType:="Bit")>  _
	Public Property MaintainInternalTables() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainInternalTables
		End Get
		Set
			If (Me._MaintainInternalTables.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainInternalTables = value
				Me.SendPropertyChanged("MaintainInternalTables")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewInternalTables", DbType:="Bit")>  _
	Public Property ViewInternalTables() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewInternalTables
		End Get
		Set
			If (Me._ViewInternalTables.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewInternalTables = value
				Me.SendPropertyChanged("ViewInternalTables")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setup area has only Maintain and View flags, with no New flag, so it is a pair rather
	''' than a triple.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainSetup", DbType:="Bit")>  _
	Public Property MaintainSetup() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainSetup
		End Get
		Set
			If (Me._MaintainSetup.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainSetup = value
				Me.SendPropertyChanged("MaintainSetup")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewSetup", DbType:="Bit")>  _
	Public Property ViewSetup() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewSetup
		End Get
		Set
			If (Me._ViewSetup.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewSetup = value
				Me.SendPropertyChanged("ViewSetup")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The property name doubles as the column name, so the mixed-case segment in it must stay
	''' exactly as the table spells it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewCenDeAgenda", DbType:="Bit")>  _
	Public Property NewCenDeAgenda() As System.Nullable(Of Boolean)
		Get
			Return Me._NewCenDeAgenda
		End Get
		Set
			If (Me._NewCenDeAgenda.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewCenDeAgenda = value
				Me.SendPropertyChanged("NewCenDeAgenda")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainCenDeAgenda", DbType:="Bit")>  _
	Public Property MaintainCenDeAgenda() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainCenDeAgenda
		End Get
		Set
			If (Me._MaintainCenDeAgenda.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainCenDeAgenda = value
				Me.SendPropertyChanged("MaintainCenDeAgenda")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewCenDeAgenda", DbType:="Bit")>  _
	Public Property ViewCenDeAgenda() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewCenDeAgenda
		End Get
		Set
			If (Me._ViewCenDeAgenda.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewCenDeAgenda = value
				Me.SendPropertyChanged("ViewCenDeAgenda")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This opens the client-related flags: basic details, address and follow-ups, each with New,
	''' Maintain and View.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewClientBasicDetails", DbType:="Bit")>  _
	Public Property NewClientBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewClientBasicDetails
		End Get
		Set
			If (Me._NewClientBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewClientBasicDetails = value
				Me.SendPropertyChanged("NewClientBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainClientBasicDetails", DbType:="Bit")>  _
	Public Property MaintainClientBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainClientBasicDetails
		End Get
		Set
			If (Me._MaintainClientBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainClientBasicDetails = value
				Me.SendPropertyChanged("MaintainClientBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewClientBasicDetails", DbType:="Bit")>  _
	Public Property ViewClientBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewClientBasicDetails
		End Get
		Set
			If (Me._ViewClientBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewClientBasicDetails = value
				Me.SendPropertyChanged("ViewClientBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewClientAddress", DbType:="Bit")>  _
	Public Property NewClientAddress() As System.Nullable(Of Boolean)
		Get
			Return Me._NewClientAddress
		End Get
		Set
			If (Me._NewClientAddress.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewClientAddress = value
				Me.SendPropertyChanged("NewClientAddress")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainClientAddress", DbType:="Bit")>  _
	Public Property MaintainClientAddress() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainClientAddress
		End Get
		Set
			If (Me._MaintainClientAddress.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainClientAddress = value
				Me.SendPropertyChanged("MaintainClientAddress")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewClientAddress", DbType:="Bit")>  _
	Public Property ViewClientAddress() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewClientAddress
		End Get
		Set
			If (Me._ViewClientAddress.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewClientAddress = value
				Me.SendPropertyChanged("ViewClientAddress")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewClientFollowups", DbType:="Bit")>  _
	Public Property NewClientFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._NewClientFollowups
		End Get
		Set
			If (Me._NewClientFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewClientFollowups = value
				Me.SendPropertyChanged("NewClientFollowups")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainClientFollowups", DbType:="Bit")>  _
	Public Property MaintainClientFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainClientFollowups
		End Get
		Set
			If (Me._MaintainClientFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainClientFollowups = value
				Me.SendPropertyChanged("MaintainClientFollowups")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewClientFollowups", DbType:="Bit")>  _
	Public Property ViewClientFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewClientFollowups
		End Get
		Set
			If (Me._ViewClientFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewClientFollowups = value
				Me.SendPropertyChanged("ViewClientFollowups")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is a single flag for client projects, with no New or Maintain partner.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewClientProjects", DbType:="Bit")>  _
	Public Property ViewClientProjects() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewClientProjects
		End Get
		Set
			If (Me._ViewClientProjects.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewClientProjects = value
				Me.SendPropertyChanged("ViewClientProjects")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This begins a triple for the server configuration area. It uses the same three-state
	''' semantics as the other flags.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewSrvConfig", DbType:="Bit")>  _
	Public Property NewSrvConfig() As System.Nullable(Of Boolean)
		Get
			Return Me._NewSrvConfig
		End Get
		Set
			If (Me._NewSrvConfig.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewSrvConfig = value
				Me.SendPropertyChanged("NewSrvConfig")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainSrvConfig", DbType:="Bit")>  _
	Public Property MaintainSrvConfig() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainSrvConfig
		End Get
		Set
			If (Me._MaintainSrvConfig.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainSrvConfig = value
				Me.SendPropertyChanged("MaintainSrvConfig")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewSrvConfig", DbType:="Bit")>  _
	Public Property ViewSrvConfig() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewSrvConfig
		End Get
		Set
			If (Me._ViewSrvConfig.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewSrvConfig = value
				Me.SendPropertyChanged("ViewSrvConfig")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This begins the three IM triples: inbox, send and sent, in that order, nine flags in all.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewIMInbox", DbType:="Bit")>  _
	Public Property NewIMInbox() As System.Nullable(Of Boolean)
		Get
			Return Me._NewIMInbox
		End Get
		Set
			If (Me._NewIMInbox.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewIMInbox = value
				Me.SendPropertyChanged("NewIMInbox")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainIMInbox", DbType:="Bit")>  _
	Public Property MaintainIMInbox() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainIMInbox
		End Get
		Set
			If (Me._MaintainIMInbox.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainIMInbox = value
				Me.SendPropertyChanged("MaintainIMInbox")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewIMInbox", DbType:="Bit")>  _
	Public Property ViewIMInbox() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewIMInbox
		End Get
		Set
			If (Me._ViewIMInbox.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewIMInbox = value
				Me.SendPropertyChanged("ViewIMInbox")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewIMSendMsgs", DbType:="Bit")>  _
	Public Property NewIMSendMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._NewIMSendMsgs
		End Get
		Set
			If (Me._NewIMSendMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewIMSendMsgs = value
				Me.SendPropertyChanged("NewIMSendMsgs")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainIMSendMsgs", DbType:="Bit")>  _
	Public Property MaintainIMSendMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainIMSendMsgs
		End Get
		Set
			If (Me._MaintainIMSendMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainIMSendMsgs = value
				Me.SendPropertyChanged("MaintainIMSendMsgs")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewIMSendMsgs", DbType:="Bit")>  _
	Public Property ViewIMSendMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewIMSendMsgs
		End Get
		Set
			If (Me._ViewIMSendMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewIMSendMsgs = value
				Me.SendPropertyChanged("ViewIMSendMsgs")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewIMSentMsgs", DbType:="Bit")>  _
	Public Property NewIMSentMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._NewIMSentMsgs
		End Get
		Set
			If (Me._NewIMSentMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewIMSentMsgs = value
				Me.SendPropertyChanged("NewIMSentMsgs")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainIMSentMsgs", DbType:="Bit")>  _
	Public Property MaintainIMSentMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainIMSentMsgs
		End Get
		Set
			If (Me._MaintainIMSentMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainIMSentMsgs = value
				Me.SendPropertyChanged("MaintainIMSentMsgs")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This property's second letter pair is lower-case, unlike NewIMSentMsgs and
	''' MaintainIMSentMsgs. Because the column name comes from the member name, this spelling is
	''' also the column name.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewImSentMsgs", DbType:="Bit")>  _
	Public Property ViewImSentMsgs() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewImSentMsgs
		End Get
		Set
			If (Me._ViewImSentMsgs.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewImSentMsgs = value
				' The event name uses the same mixed casing as the property. A listener checking
				' for "ViewIMSentMsgs" would not match it by ordinal comparison.
				Me.SendPropertyChanged("ViewImSentMsgs")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This begins the PDS flags: a triple for basic details, then a triple for attachments.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewPDSBasicDetails", DbType:="Bit")>  _
	Public Property NewPDSBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewPDSBasicDetails
		End Get
		Set
			If (Me._NewPDSBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewPDSBasicDetails = value
				Me.SendPropertyChanged("NewPDSBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainPDSBasicDetails", DbType:="Bit")>  _
	Public Property MaintainPDSBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainPDSBasicDetails
		End Get
		Set
			If (Me._MaintainPDSBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainPDSBasicDetails = value
				Me.SendPropertyChanged("MaintainPDSBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewPDSBasicDetails", DbType:="Bit")>  _
	Public Property ViewPDSBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewPDSBasicDetails
		End Get
		Set
			If (Me._ViewPDSBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewPDSBasicDetails = value
				Me.SendPropertyChanged("ViewPDSBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewPDSAttachments", DbType:="Bit")>  _
	Public Property NewPDSAttachments() As System.Nullable(Of Boolean)
		Get
			Return Me._NewPDSAttachments
		End Get
		Set
			If (Me._NewPDSAttachments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewPDSAttachments = value
				Me.SendPropertyChanged("NewPDSAttachments")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainPDSAttachments", DbType:="Bit")>  _
	Public Property MaintainPDSAttachments() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainPDSAttachments
		End Get
		Set
			If (Me._MaintainPDSAttachments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainPDSAttachments = value
				Me.SendPropertyChanged("MaintainPDSAttachments")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewPDSAttachments", DbType:="Bit")>  _
	Public Property ViewPDSAttachments() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewPDSAttachments
		End Get
		Set
			If (Me._ViewPDSAttachments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewPDSAttachments = value
				Me.SendPropertyChanged("ViewPDSAttachments")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This starts the long run of project flags, covering general details, objects, documents,
	''' release details, sub-reports, follow-ups, services and summary.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjGeneralDetails", DbType:="Bit")>  _
	Public Property NewProjGeneralDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjGeneralDetails
		End Get
		Set
			If (Me._NewProjGeneralDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjGeneralDetails = value
				Me.SendPropertyChanged("NewProjGeneralDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjGeneralDetails", DbType:="Bit")>  _
	Public Property MaintainProjGeneralDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjGeneralDetails
		End Get
		Set
			If (Me._MaintainProjGeneralDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjGeneralDetails = value
				Me.SendPropertyChanged("MaintainProjGeneralDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjGeneralDetails", DbType:="Bit")>  _
	Public Property ViewProjGeneralDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjGeneralDetails
		End Get
		Set
			If (Me._ViewProjGeneralDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjGeneralDetails = value
				Me.SendPropertyChanged("ViewProjGeneralDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjObjects", DbType:="Bit")>  _
	Public Property NewProjObjects() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjObjects
		End Get
		Set
			If (Me._NewProjObjects.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjObjects = value
				Me.SendPropertyChanged("NewProjObjects")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjObjects", DbType:="Bit")>  _
	Public Property MaintainProjObjects() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjObjects
		End Get
		Set
			If (Me._MaintainProjObjects.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjObjects = value
				Me.SendPropertyChanged("MaintainProjObjects")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjObjects", DbType:="Bit")>  _
	Public Property ViewProjObjects() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjObjects
		End Get
		Set
			' An assignment that matches the stored value is skipped. Example: the flag holds True
			' and True is written, so no event fires. If False is written instead, both events
			' fire and the member counts as modified on the next submit.
			If (Me._ViewProjObjects.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjObjects = value
				Me.SendPropertyChanged("ViewProjObjects")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjDocuments", DbType:="Bit")>  _
	Public Property NewProjDocuments() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjDocuments
		End Get
		Set
			If (Me._NewProjDocuments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjDocuments = value
				Me.SendPropertyChanged("NewProjDocuments")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjDocuments", DbType:="Bit")>  _
	Public Property MaintainProjDocuments() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjDocuments
		End Get
		Set
			If (Me._MaintainProjDocuments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjDocuments = value
				Me.SendPropertyChanged("MaintainProjDocuments")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjDocuments", DbType:="Bit")>  _
	Public Property ViewProjDocuments() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjDocuments
		End Get
		Set
			If (Me._ViewProjDocuments.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjDocuments = value
				Me.SendPropertyChanged("ViewProjDocuments")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The project release flags cover basic details here and sub-reports next, each as a New,
	''' Maintain and View triple.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjRelBasicDetails", DbType:="Bit")>  _
	Public Property NewProjRelBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjRelBasicDetails
		End Get
		Set
			If (Me._NewProjRelBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjRelBasicDetails = value
				Me.SendPropertyChanged("NewProjRelBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjRelBasicDetails", DbType:="Bit")>  _
	Public Property MaintainProjRelBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjRelBasicDetails
		End Get
		Set
			If (Me._MaintainProjRelBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjRelBasicDetails = value
				Me.SendPropertyChanged("MaintainProjRelBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjRelBasicDetails", DbType:="Bit")>  _
	Public Property ViewProjRelBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjRelBasicDetails
		End Get
		Set
			If (Me._ViewProjRelBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjRelBasicDetails = value
				Me.SendPropertyChanged("ViewProjRelBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjRelSubReports", DbType:="Bit")>  _
	Public Property NewProjRelSubReports() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjRelSubReports
		End Get
		Set
			If (Me._NewProjRelSubReports.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjRelSubReports = value
				Me.SendPropertyChanged("NewProjRelSubReports")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjRelSubReports", DbType:="Bit")>  _
	Public Property MaintainProjRelSubReports() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjRelSubReports
		End Get
		Set
			If (Me._MaintainProjRelSubReports.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjRelSubReports = value
				Me.SendPropertyChanged("MaintainProjRelSubReports")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjRelSubReports", DbType:="Bit")>  _
	Public Property ViewProjRelSubReports() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjRelSubReports
		End Get
		Set
			If (Me._ViewProjRelSubReports.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjRelSubReports = value
				Me.SendPropertyChanged("ViewProjRelSubReports")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The order of these properties matches the field order above, but the mapping does not depend
	''' on that order; each property is bound to its field by its Storage name.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjFollowups", DbType:="Bit")>  _
	Public Property NewProjFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjFollowups
		End Get
		Set
			If (Me._NewProjFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjFollowups = value
				Me.SendPropertyChanged("NewProjFollowups")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjFollowups", DbType:="Bit")>  _
	Public Property MaintainProjFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjFollowups
		End Get
		Set
			If (Me._MaintainProjFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjFollowups = value
				Me.SendPropertyChanged("MaintainProjFollowups")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjFollowups", DbType:="Bit")>  _
	Public Property ViewProjFollowups() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjFollowups
		End Get
		Set
			If (Me._ViewProjFollowups.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjFollowups = value
				Me.SendPropertyChanged("ViewProjFollowups")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjServices", DbType:="Bit")>  _
	Public Property NewProjServices() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjServices
		End Get
		Set
			If (Me._NewProjServices.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjServices = value
				Me.SendPropertyChanged("NewProjServices")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjServices", DbType:="Bit")>  _
	Public Property MaintainProjServices() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjServices
		End Get
		Set
			If (Me._MaintainProjServices.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjServices = value
				Me.SendPropertyChanged("MaintainProjServices")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjServices", DbType:="Bit")>  _
	Public Property ViewProjServices() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjServices
		End Get
		Set
			If (Me._ViewProjServices.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjServices = value
				Me.SendPropertyChanged("ViewProjServices")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjSummary", DbType:="Bit")>  _
	Public Property NewProjSummary() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjSummary
		End Get
		Set
			If (Me._NewProjSummary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjSummary = value
				Me.SendPropertyChanged("NewProjSummary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjSummary", DbType:="Bit")>  _
	Public Property MaintainProjSummary() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjSummary
		End Get
		Set
			If (Me._MaintainProjSummary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjSummary = value
				Me.SendPropertyChanged("MaintainProjSummary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjSummary", DbType:="Bit")>  _
	Public Property ViewProjSummary() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjSummary
		End Get
		Set
			If (Me._ViewProjSummary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjSummary = value
				Me.SendPropertyChanged("ViewProjSummary")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The release flags that follow cover basic details, versions, mapping and approval, each
	''' again as a triple.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewRelRTBasicDetails", DbType:="Bit")>  _
	Public Property NewRelRTBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._NewRelRTBasicDetails
		End Get
		Set
			If (Me._NewRelRTBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewRelRTBasicDetails = value
				Me.SendPropertyChanged("NewRelRTBasicDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainRelRTBasicDetails", DbType:="Bit")>  _
	Public Property MaintainRelRTBasicDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainRelRTBasicDetails
		End Get
		Set
			If (Me._MaintainRelRTBasicDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainRelRTBasicDetails = value
				Me.SendPropertyChanged("MaintainRelRTBasicDetails")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The property name carries this exact spelling into the column mapping, the Storage string
	''' and the event name. All four places must change together.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewRelRTBasciDetails", DbType:="Bit")>  _
	Public Property ViewRelRTBasciDetails() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewRelRTBasciDetails
		End Get
		Set
			If (Me._ViewRelRTBasciDetails.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewRelRTBasciDetails = value
				Me.SendPropertyChanged("ViewRelRTBasciDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewRelRTVersions", DbType:="Bit")>  _
	Public Property NewRelRTVersions() As System.Nullable(Of Boolean)
		Get
			Return Me._NewRelRTVersions
		End Get
		Set
			If (Me._NewRelRTVersions.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewRelRTVersions = value
				Me.SendPropertyChanged("NewRelRTVersions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainRelRTVersions", DbType:="Bit")>  _
	Public Property MaintainRelRTVersions() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainRelRTVersions
		End Get
		Set
			If (Me._MaintainRelRTVersions.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainRelRTVersions = value
				Me.SendPropertyChanged("MaintainRelRTVersions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewRelRTVersions", DbType:="Bit")>  _
	Public Property ViewRelRTVersions() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewRelRTVersions
		End Get
		Set
			If (Me._ViewRelRTVersions.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewRelRTVersions = value
				Me.SendPropertyChanged("ViewRelRTVersions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewRelRelMapping", DbType:="Bit")>  _
	Public Property NewRelRelMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._NewRelRelMapping
		End Get
		Set
			If (Me._NewRelRelMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewRelRelMapping = value
				Me.SendPropertyChanged("NewRelRelMapping")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainRelRelMapping", DbType:="Bit")>  _
	Public Property MaintainRelRelMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainRelRelMapping
		End Get
		Set
			If (Me._MaintainRelRelMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainRelRelMapping = value
				Me.SendPropertyChanged("MaintainRelRelMapping")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewRelRelMapping", DbType:="Bit")>  _
	Public Property ViewRelRelMapping() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewRelRelMapping
		End Get
		Set
			If (Me._ViewRelRelMapping.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewRelRelMapping = value
				Me.SendPropertyChanged("ViewRelRelMapping")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The approval triple has the same three-state flags: True, False or Nothing, where Nothing
	''' maps to NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewRelRelApproval", DbType:="Bit")>  _
	Public Property NewRelRelApproval() As System.Nullable(Of Boolean)
		Get
			Return Me._NewRelRelApproval
		End Get
		Set
			If (Me._NewRelRelApproval.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewRelRelApproval = value
				Me.SendPropertyChanged("NewRelRelApproval")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainRelRelApproval", DbType:="Bit")>  _
	Public Property MaintainRelRelApproval() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainRelRelApproval
		End Get
		Set
			If (Me._MaintainRelRelApproval.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainRelRelApproval = value
				Me.SendPropertyChanged("MaintainRelRelApproval")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewRelRelApproval", DbType:="Bit")>  _
	Public Property ViewRelRelApproval() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewRelRelApproval
		End Get
		Set
			If (Me._ViewRelRelApproval.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewRelRelApproval = value
				Me.SendPropertyChanged("ViewRelRelApproval")
			End If
		End Set
	End Property
	
	''' <summary>
	''' These flags are followed by service status and history, each as a triple.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjMessage", DbType:="Bit")>  _
	Public Property NewProjMessage() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjMessage
		End Get
		Set
			If (Me._NewProjMessage.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjMessage = value
				Me.SendPropertyChanged("NewProjMessage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjMessage", DbType:="Bit")>  _
	Public Property MaintainProjMessage() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjMessage
		End Get
		Set
			If (Me._MaintainProjMessage.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjMessage = value
				Me.SendPropertyChanged("MaintainProjMessage")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The Storage string is found by name, and here it points at a field whose first letter is
	''' lower-case. It must stay in step with the field declaration.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_viewProjMessage", DbType:="Bit")>  _
	Public Property viewProjMessage() As System.Nullable(Of Boolean)
		Get
			Return Me._viewProjMessage
		End Get
		Set
			If (Me._viewProjMessage.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._viewProjMessage = value
				' The lower-case event name matches the property as declared. A listener that
				' expects an upper-case V would miss this notification.
				Me.SendPropertyChanged("viewProjMessage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjServiceStatus", DbType:="Bit")>  _
	Public Property NewProjServiceStatus() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjServiceStatus
		End Get
		Set
			If (Me._NewProjServiceStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjServiceStatus = value
				Me.SendPropertyChanged("NewProjServiceStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjServiceStatus", DbType:="Bit")>  _
	Public Property MaintainProjServiceStatus() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjServiceStatus
		End Get
		Set
			If (Me._MaintainProjServiceStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjServiceStatus = value
				Me.SendPropertyChanged("MaintainProjServiceStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjServiceStatus", DbType:="Bit")>  _
	Public Property ViewProjServiceStatus() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjServiceStatus
		End Get
		Set
			If (Me._ViewProjServiceStatus.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjServiceStatus = value
				Me.SendPropertyChanged("ViewProjServiceStatus")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is the last New, Maintain and View triple in the class, for project history.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NewProjHistory", DbType:="Bit")>  _
	Public Property NewProjHistory() As System.Nullable(Of Boolean)
		Get
			Return Me._NewProjHistory
		End Get
		Set
			If (Me._NewProjHistory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NewProjHistory = value
				Me.SendPropertyChanged("NewProjHistory")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaintainProjHistory", DbType:="Bit")>  _
	Public Property MaintainProjHistory() As System.Nullable(Of Boolean)
		Get
			Return Me._MaintainProjHistory
		End Get
		Set
			If (Me._MaintainProjHistory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaintainProjHistory = value
				Me.SendPropertyChanged("MaintainProjHistory")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewProjHistory", DbType:="Bit")>  _
	Public Property ViewProjHistory() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewProjHistory
		End Get
		Set
			If (Me._ViewProjHistory.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewProjHistory = value
				Me.SendPropertyChanged("ViewProjHistory")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is a lone View flag and the final column before the two foreign keys.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ViewAllTechnico", DbType:="Bit")>  _
	Public Property ViewAllTechnico() As System.Nullable(Of Boolean)
		Get
			Return Me._ViewAllTechnico
		End Get
		Set
			If (Me._ViewAllTechnico.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ViewAllTechnico = value
				Me.SendPropertyChanged("ViewAllTechnico")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is the foreign key behind DormeVelClientBasic. It can be set directly only while that
	''' reference is untouched.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID", DbType:="Int")>  _
	Public Property ClientID() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID
		End Get
		Set
			' Nullable comparison applies here as well. Assigning Nothing over Nothing is a no-op,
			' while assigning 3 over Nothing passes on to the guard below.
			If (Me._ClientID.Equals(value) = false) Then
				' Once the client reference is loaded or assigned, the key can no longer be
				' changed directly. Doing so throws, which stops the key and the reference from
				' naming different clients. To move this level to another client at that point,
				' assign DormeVelClientBasic instead.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				' This point is reached only while the reference is untouched. Changing the raw
				' key then changes which client the reference will resolve to when it is first
				' read.
				Me.SendPropertyChanging
				Me._ClientID = value
				Me.SendPropertyChanged("ClientID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is the foreign key behind BUSINESSVERTICAL. It can be set directly only until that
	''' reference is read or assigned.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_BusinessVerticals", DbType:="BigInt")>  _
	Public Property ID_BusinessVerticals() As System.Nullable(Of Long)
		Get
			Return Me._ID_BusinessVerticals
		End Get
		Set
			If (Me._ID_BusinessVerticals.Equals(value) = false) Then
				' This is the same guard as ClientID uses. Once the vertical reference is loaded
				' or assigned, a differing key throws instead of drifting away from it. To move
				' the level to another vertical at that stage, assign BUSINESSVERTICAL.
				If Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				' The field is written directly because the guard has already passed. Only the key
				' changes; the reference is left unloaded.
				Me._ID_BusinessVerticals = value
				Me.SendPropertyChanged("ID_BusinessVerticals")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This joins AccessLevelId here to GroupID_DormeVelAccessLevel on each WELMERIA_UI_AccessLevel
	''' row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_WELMERIA_UI_AccessLevel", Storage:="_WELMERIA_UI_AccessLevels", ThisKey:="AccessLevelId", OtherKey:="GroupID_DormeVelAccessLevel")>  _
	Public Property WELMERIA_UI_AccessLevels() As EntitySet(Of WELMERIA_UI_AccessLevel)
		Get
			Return Me._WELMERIA_UI_AccessLevels
		End Get
		Set
			' Assign refills the existing set instead of replacing the object. The set built in
			' the constructor, with its attach and detach callbacks, therefore stays the one LINQ
			' to SQL tracks.
			Me._WELMERIA_UI_AccessLevels.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This joins AccessLevelId here to AccessLevelId_DormeVelAccessLevel on each PI_ExternalUser
	''' row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_PI_ExternalUser", Storage:="_PI_ExternalUsers", ThisKey:="AccessLevelId", OtherKey:="AccessLevelId_DormeVelAccessLevel")>  _
	Public Property PI_ExternalUsers() As EntitySet(Of PI_ExternalUser)
		Get
			Return Me._PI_ExternalUsers
		End Get
		Set
			' Replacing the contents here goes through the same set, so rows added through Assign
			' are pointed back at this level like rows added one at a time.
			Me._PI_ExternalUsers.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This joins AccessLevelId here to the column of the same name on each DormeVelEmployeeBasic
	''' row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="AccessLevelId", OtherKey:="AccessLevelId")>  _
	Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
		Get
			Return Me._DormeVelEmployeeBasics
		End Get
		Set
			' The set object is kept, and only its members change. Code holding a reference to
			' DormeVelEmployeeBasics sees the new contents.
			Me._DormeVelEmployeeBasics.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This joins AccessLevelId here to AccesslevelId_dormevelAccesslevel on each
	''' PI_EmployeeAccessLevel row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_PI_EmployeeAccessLevel", Storage:="_PI_EmployeeAccessLevels", ThisKey:="AccessLevelId", OtherKey:="AccesslevelId_dormevelAccesslevel")>  _
	Public Property PI_EmployeeAccessLevels() As EntitySet(Of PI_EmployeeAccessLevel)
		Get
			Return Me._PI_EmployeeAccessLevels
		End Get
		Set
			' As with the other collections, the setter refills the set in place and never swaps
			' it for the caller's object.
			Me._PI_EmployeeAccessLevels.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as the one holding the key. ClientID here is matched against
	''' ClientID on the client row, and that is why the setter below copies the client's key into
	''' _ClientID.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DormeVelAccessLevel", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			' Reading Entity may load the client from the database on first access if deferred
			' loading is active. After that read, HasLoadedOrAssignedValue is True and ClientID
			' can no longer be set directly.
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' The body runs if the value differs, or if the reference has never been loaded or
			' assigned. Trace: on a new object, ClientID was set to 7 and then Nothing is assigned
			' here. Both sides are Nothing, but the second test is True, so the body runs and
			' _ClientID becomes Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The old entity is cleared before the Remove call. If removal calls back into
					' this setter with Nothing, that nested call finds Nothing equal to Nothing on
					' an assigned reference and returns at once instead of looping.
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.DormeVelAccessLevels.Remove(Me)
				End If
				' The new entity is stored before it is added to the client's collection. If that
				' Add calls back here with Me's client, the nested call sees an equal, assigned
				' value and does nothing.
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAccessLevels.Add(Me)
					' The key is copied straight into the field. Going through the ClientID
					' property would throw, because the reference now reports an assigned value.
					Me._ClientID = value.ClientID
				Else
					' A missing client leaves both the reference and the key empty, so the column
					' will be written as NULL.
					Me._ClientID = Nothing
				End If
				' Only the reference property is named in the event. Listeners bound to ClientID
				' receive no separate notification, even though the key may have changed.
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Here ID_BusinessVerticals is matched against ID on the vertical row. This side holds the
	''' key, so the setter copies the vertical's ID into it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_DormeVelAccessLevel", Storage:="_BUSINESSVERTICAL", ThisKey:="ID_BusinessVerticals", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property BUSINESSVERTICAL() As BUSINESSVERTICAL
		Get
			Return Me._BUSINESSVERTICAL.Entity
		End Get
		Set
			Dim previousValue As BUSINESSVERTICAL = Me._BUSINESSVERTICAL.Entity
			' The same rule as the client reference applies. The assignment proceeds on a
			' different value, or on any first assignment, including Nothing over an unloaded
			' reference, which clears a key that was set directly.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Clearing first means a callback from the old vertical's Remove sees an
					' already empty reference and stops there.
					Me._BUSINESSVERTICAL.Entity = Nothing
					previousValue.DormeVelAccessLevels.Remove(Me)
				End If
				Me._BUSINESSVERTICAL.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAccessLevels.Add(Me)
					' The ID is copied as a Long straight into the field, bypassing the key setter
					' and its guard against already-assigned references.
					Me._ID_BusinessVerticals = value.ID
				Else
					' With no vertical, the key becomes Nothing and the column is later saved as
					' NULL.
					Me._ID_BusinessVerticals = Nothing
				End If
				Me.SendPropertyChanged("BUSINESSVERTICAL")
			End If
		End Set
	End Property
	
	''' <summary>
	''' LINQ to SQL subscribes here to learn that the object is about to change. Every setter and
	''' callback in this class raises it before writing anything.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	''' <summary>
	''' This is raised after each write, with the name of the property that changed.
	''' </summary>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Overridable, so a derived class can add work around the changing notification. Every setter
	''' routes through here, so an override affects all columns and all collection callbacks.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden backing field VB creates for the event. It is
		' Nothing while no handler is attached, and in that case nothing is raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' New event args are created on each call because the property name varies. This differs from
	''' the shared empty args used for the changing event.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' This runs when a row is added to WELMERIA_UI_AccessLevels. The changing notification comes
	''' first so the tracker records this row before the graph changes. The added row is then
	''' pointed back at this level.
	''' </summary>
	Private Sub attach_WELMERIA_UI_AccessLevels(ByVal entity As WELMERIA_UI_AccessLevel)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Me
	End Sub
	
	''' <summary>
	''' Removing a row from WELMERIA_UI_AccessLevels lands here. The changing notification comes
	''' first, then the row's own reference is pointed at Nothing so it no longer names this level.
	''' </summary>
	Private Sub detach_WELMERIA_UI_AccessLevels(ByVal entity As WELMERIA_UI_AccessLevel)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Nothing
	End Sub
	
	''' <summary>
	''' Adding an external user to PI_ExternalUsers lands here. The order is the same: notify first,
	''' then point the user's DormeVelAccessLevel reference at this object.
	''' </summary>
	Private Sub attach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Me
	End Sub
	
	''' <summary>
	''' Removing an external user from the set lands here and clears that user's back reference.
	''' </summary>
	Private Sub detach_PI_ExternalUsers(ByVal entity As PI_ExternalUser)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Nothing
	End Sub
	
	''' <summary>
	''' This runs when an employee is added to DormeVelEmployeeBasics. It points the employee back at
	''' this level.
	''' </summary>
	Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Me
	End Sub
	
	''' <summary>
	''' Removing an employee from DormeVelEmployeeBasics lands here. It raises the changing
	''' notification, then clears the employee's DormeVelAccessLevel reference.
	''' </summary>
	Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Nothing
	End Sub
	
	''' <summary>
	''' Adding a row to PI_EmployeeAccessLevels lands here. It raises the changing notification,
	''' then points the row back at this level.
	''' </summary>
	Private Sub attach_PI_EmployeeAccessLevels(ByVal entity As PI_EmployeeAccessLevel)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Me
	End Sub
	
	''' <summary>
	''' Removing a row from PI_EmployeeAccessLevels lands here and sets that row's
	''' DormeVelAccessLevel reference to Nothing.
	''' </summary>
	Private Sub detach_PI_EmployeeAccessLevels(ByVal entity As PI_EmployeeAccessLevel)
		Me.SendPropertyChanging
		entity.DormeVelAccessLevel = Nothing
	End Sub
End Class
