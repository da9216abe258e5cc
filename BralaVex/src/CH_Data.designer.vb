Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DocNoManager")>  _
Public Class DocNoManager
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Long

	Private _DocumentType As String

	Private _Prefix As String

	Private _Suffix As String

	Private _StartNo As System.Nullable(Of Long)

	Private _RunningNumber As System.Nullable(Of Long)

	Private _Active As System.Nullable(Of Boolean)

	Private _CreatedUserId As System.Nullable(Of Integer)

	Private _CreatedDate As System.Nullable(Of Date)

	Private _DocumentYear As System.Nullable(Of Integer)

	Private _PrefixYear As String

	Private _SuffixYear As String

	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)

	Private _IsDeleted As System.Nullable(Of Boolean)

	Private _ModifiedDate As System.Nullable(Of Date)

	Private _ModifiedUserId As System.Nullable(Of Integer)

	Private _PrefixCodeType As String

	Private _DOCNO_PRODUCTMAPPINGs As EntitySet(Of DOCNO_PRODUCTMAPPING)

	Private _PI_TransactionTypes As EntitySet(Of PI_TransactionType)

	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)

	Public Sub New()
		MyBase.New
		Me._DOCNO_PRODUCTMAPPINGs = New EntitySet(Of DOCNO_PRODUCTMAPPING)(AddressOf Me.attach_DOCNO_PRODUCTMAPPINGs, AddressOf Me.detach_DOCNO_PRODUCTMAPPINGs)
		Me._PI_TransactionTypes = New EntitySet(Of PI_TransactionType)(AddressOf Me.attach_PI_TransactionTypes, AddressOf Me.detach_PI_TransactionTypes)
		Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
	End Sub

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentType", DbType:="Char(10) NOT NULL", CanBeNull:=false)>  _
	Public Property DocumentType() As String
		Get
			Return Me._DocumentType
		End Get
		Set
			If (String.Equals(Me._DocumentType, value) = false) Then
				Me.SendPropertyChanging
				Me._DocumentType = value
				Me.SendPropertyChanged("DocumentType")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Prefix", DbType:="VarChar(20)")>  _
	Public Property Prefix() As String
		Get
			Return Me._Prefix
		End Get
		Set
			If (String.Equals(Me._Prefix, value) = false) Then
				Me.SendPropertyChanging
				Me._Prefix = value
				Me.SendPropertyChanged("Prefix")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Suffix", DbType:="VarChar(20)")>  _
	Public Property Suffix() As String
		Get
			Return Me._Suffix
		End Get
		Set
			If (String.Equals(Me._Suffix, value) = false) Then
				Me.SendPropertyChanging
				Me._Suffix = value
				Me.SendPropertyChanged("Suffix")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartNo", DbType:="BigInt")>  _
	Public Property StartNo() As System.Nullable(Of Long)
		Get
			Return Me._StartNo
		End Get
		Set
			If (Me._StartNo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartNo = value
				Me.SendPropertyChanged("StartNo")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RunningNumber", DbType:="BigInt")>  _
	Public Property RunningNumber() As System.Nullable(Of Long)
		Get
			Return Me._RunningNumber
		End Get
		Set
			If (Me._RunningNumber.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RunningNumber = value
				Me.SendPropertyChanged("RunningNumber")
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentYear", DbType:="Int")>  _
	Public Property DocumentYear() As System.Nullable(Of Integer)
		Get
			Return Me._DocumentYear
		End Get
		Set
			If (Me._DocumentYear.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DocumentYear = value
				Me.SendPropertyChanged("DocumentYear")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrefixYear", DbType:="VarChar(3)")>  _
	Public Property PrefixYear() As String
		Get
			Return Me._PrefixYear
		End Get
		Set
			If (String.Equals(Me._PrefixYear, value) = false) Then
				Me.SendPropertyChanging
				Me._PrefixYear = value
				Me.SendPropertyChanged("PrefixYear")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SuffixYear", DbType:="VarChar(3)")>  _
	Public Property SuffixYear() As String
		Get
			Return Me._SuffixYear
		End Get
		Set
			If (String.Equals(Me._SuffixYear, value) = false) Then
				Me.SendPropertyChanging
				Me._SuffixYear = value
				Me.SendPropertyChanged("SuffixYear")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
	Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._ClientID_DormeVelClientBasic.Equals(value) = False) Then
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New  _
						System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit")>  _
	Public Property IsDeleted() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDeleted
		End Get
		Set
			If (Me._IsDeleted.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrefixCodeType", DbType:="VarChar(50)")>  _
	Public Property PrefixCodeType() As String
		Get
			Return Me._PrefixCodeType
		End Get
		Set
			If (String.Equals(Me._PrefixCodeType, value) = false) Then
				Me.SendPropertyChanging
				Me._PrefixCodeType = value
				Me.SendPropertyChanged("PrefixCodeType")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DocNoManager_DOCNO_PRODUCTMAPPING", Storage:="_DOCNO_PRODUCTMAPPINGs", ThisKey:="ID", OtherKey:="ID_DOCNOMANAGER")>  _
	Public Property DOCNO_PRODUCTMAPPINGs() As EntitySet(Of DOCNO_PRODUCTMAPPING)
		Get
			Return Me._DOCNO_PRODUCTMAPPINGs
		End Get
		Set
			Me._DOCNO_PRODUCTMAPPINGs.Assign(value)
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DocNoManager_PI_TransactionType", Storage:="_PI_TransactionTypes", ThisKey:="ID", OtherKey:="ID_DocNoManager")>  _
	Public Property PI_TransactionTypes() As EntitySet(Of PI_TransactionType)
		Get
			Return Me._PI_TransactionTypes
		End Get
		Set
			Me._PI_TransactionTypes.Assign(value)
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_DocNoManager", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set(ByVal value As DormeVelClientBasic)
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.DocNoManagers.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DocNoManagers.Add(Me)
					Me._ClientID_DormeVelClientBasic = value.ClientID
				Else
					Me._ClientID_DormeVelClientBasic = Nothing
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	Protected Overridable Sub SendPropertyChanging() 
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String]) 
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub

	Private Sub attach_DOCNO_PRODUCTMAPPINGs(ByVal entity As DOCNO_PRODUCTMAPPING) 
		Me.SendPropertyChanging
		entity.DocNoManager = Me
	End Sub

	Private Sub detach_DOCNO_PRODUCTMAPPINGs(ByVal entity As DOCNO_PRODUCTMAPPING) 
		Me.SendPropertyChanging
		entity.DocNoManager = Nothing
	End Sub

	Private Sub attach_PI_TransactionTypes(ByVal entity As PI_TransactionType) 
		Me.SendPropertyChanging
		entity.DocNoManager = Me
	End Sub

	Private Sub detach_PI_TransactionTypes(ByVal entity As PI_TransactionType) 
		Me.SendPropertyChanging
		entity.DocNoManager = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_EntityERPCode")>  _
Public Class PI_EntityERPCode
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Long

	Private _EntityId_PI_Entity As Long

	Private _ERPCode As String

	Private _ClientId_DormeVelClientBasic As Integer

	Private _CreationDate As System.Nullable(Of Date)

	Private _CreatedUserId As System.Nullable(Of Integer)

	Private _ModifiedDate As System.Nullable(Of Date)

	Private _ModifiedUserId As System.Nullable(Of Integer)

	Private _IsDefault As System.Nullable(Of Boolean)

	Public Sub New()
		MyBase.New
	End Sub

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EntityId_PI_Entity", DbType:="BigInt NOT NULL")>  _
	Public Property EntityId_PI_Entity() As Long
		Get
			Return Me._EntityId_PI_Entity
		End Get
		Set
			If ((Me._EntityId_PI_Entity = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._EntityId_PI_Entity = value
				Me.SendPropertyChanged("EntityId_PI_Entity")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERPCode", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property ERPCode() As String
		Get
			Return Me._ERPCode
		End Get
		Set
			If (String.Equals(Me._ERPCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ERPCode = value
				Me.SendPropertyChanged("ERPCode")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientId_DormeVelClientBasic", DbType:="Int NOT NULL")>  _
	Public Property ClientId_DormeVelClientBasic() As Integer
		Get
			Return Me._ClientId_DormeVelClientBasic
		End Get
		Set
			If ((Me._ClientId_DormeVelClientBasic = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ClientId_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientId_DormeVelClientBasic")
			End If
		End Set
	End Property

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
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

	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDefault", DbType:="Bit")>  _
	Public Property IsDefault() As System.Nullable(Of Boolean)
		Get
			Return Me._IsDefault
		End Get
		Set
			If (Me._IsDefault.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsDefault = value
				Me.SendPropertyChanged("IsDefault")
			End If
		End Set
	End Property

	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	Protected Overridable Sub SendPropertyChanging() 
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String]) 
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
