' Maps one row of the dbo.Enterprise_UI table for LINQ to SQL, holding six column fields and four
' references to parent rows. Four of the five foreign-key columns have a matching EntityRef, and
' each such pair is kept consistent in both directions. Once a reference is loaded or assigned,
' its key setter throws. The reference setter writes the key field itself and moves this row
' between the parents' Enterprise_UIs collections. Every setter skips equal values, calling
' SendPropertyChanging before the write and SendPropertyChanged after it, so a listener sees the
' old state first.
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System
Imports System.Data.Linq

<Table(Name:="dbo.Enterprise_UI")> _
Partial Public Class Enterprise_UI
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	''' <summary>
	''' Shared by every instance and every setter, so PropertyChanging is raised with an empty
	''' property name and a listener learns only that this entity is about to change, not which
	''' member.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Identity primary key; it stays 0 on a new instance until an insert writes the
	''' database-generated value back through AutoSync.OnInsert.
	''' </summary>
	Private _ID As Integer
	
	Private _ID_WELMERIA_UI As Nullable(Of Long)
	
	Private _Clientid_DormeVelClientbasic As Nullable(Of Integer)
	
	Private _ID_Businessverticals As Nullable(Of Long)
	
	Private _ID_AttributesFamily As Nullable(Of Long)
	
	Private _PIServiceTypeId_PI_TblMasterServiceType As Nullable(Of Integer)
	
	Private _MenuIconName As String
	
	''' <summary>
	''' Each EntityRef pairs with one key field: _DormeVelClientBasic with
	''' _Clientid_DormeVelClientbasic, _BUSINESSVERTICAL with _ID_Businessverticals, _WELMERIA_UI
	''' with _ID_WELMERIA_UI, and _PI_TblMasterServiceType with
	''' _PIServiceTypeId_PI_TblMasterServiceType.
	''' </summary>
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	Private _BUSINESSVERTICAL As EntityRef(Of BUSINESSVERTICAL)
	
	Private _WELMERIA_UI As EntityRef(Of WELMERIA_UI)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	Public Sub New()
		MyBase.New
		' Resetting each EntityRef to its default leaves it with no entity and
		' HasLoadedOrAssignedValue false, the state the key setters need before they accept a
		' value.
		Me._DormeVelClientBasic = CType(Nothing,EntityRef(Of DormeVelClientBasic))
		Me._BUSINESSVERTICAL = CType(Nothing,EntityRef(Of BUSINESSVERTICAL))
		Me._WELMERIA_UI = CType(Nothing,EntityRef(Of WELMERIA_UI))
		Me._PI_TblMasterServiceType = CType(Nothing,EntityRef(Of PI_TblMasterServiceType))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set
			' Plain integer comparison, so assigning the same number raises no events, while a
			' different number is written even though the column is database-generated.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_WELMERIA_UI", DbType:="BigInt")>  _
	Public Property ID_WELMERIA_UI() As Nullable(Of Long)
		Get
			Return Me._ID_WELMERIA_UI
		End Get
		Set
			' Object.Equals on the boxed nullables treats Nothing and Nothing as equal but Nothing
			' and 0 as different, so moving from no key to 0 still raises both events.
			If Object.Equals(Me._ID_WELMERIA_UI, value)=false Then
				' Once the WELMERIA_UI reference is loaded or assigned, the key can only change
				' through that reference, so the key and the entity never disagree. For example,
				' with a referenced row whose ID is 4, setting this to 9 throws.
				If Me._WELMERIA_UI.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_WELMERIA_UI = value
				Me.SendPropertyChanged("ID_WELMERIA_UI")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Clientid_DormeVelClientbasic", DbType:="Int")>  _
	Public Property Clientid_DormeVelClientbasic() As Nullable(Of Integer)
		Get
			Return Me._Clientid_DormeVelClientbasic
		End Get
		Set
			If Object.Equals(Me._Clientid_DormeVelClientbasic, value) = false Then
				' Same rule as ID_WELMERIA_UI, here guarded by the DormeVelClientBasic reference.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._Clientid_DormeVelClientbasic = value
				Me.SendPropertyChanged("Clientid_DormeVelClientbasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Businessverticals", DbType:="BigInt")>  _
	Public Property ID_Businessverticals() As Nullable(Of Long)
		Get
			Return Me._ID_Businessverticals
		End Get
		Set
			If Object.Equals(Me._ID_Businessverticals, value)=false Then
				' The guard here is the BUSINESSVERTICAL reference, whose setter is the other
				' place this key field gets written.
				If Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_Businessverticals = value
				Me.SendPropertyChanged("ID_Businessverticals")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_AttributesFamily", DbType:="BigInt")>  _
	Public Property ID_AttributesFamily() As Nullable(Of Long)
		Get
			Return Me._ID_AttributesFamily
		End Get
		Set
			' No EntityRef is paired with this key, so unlike the other foreign-key columns it has
			' no guard and accepts any value at any time.
			If Object.Equals(Me._ID_AttributesFamily, value)=false Then
				Me.SendPropertyChanging
				Me._ID_AttributesFamily = value
				Me.SendPropertyChanged("ID_AttributesFamily")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")>  _
	Public Property PIServiceTypeId_PI_TblMasterServiceType() As Nullable(Of Integer)
		Get
			Return Me._PIServiceTypeId_PI_TblMasterServiceType
		End Get
		Set
			If Object.Equals(Me._PIServiceTypeId_PI_TblMasterServiceType, value) = false Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_TblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MenuIconName", DbType:="VarChar(100)")>  _
	Public Property MenuIconName() As String
		Get
			Return Me._MenuIconName
		End Get
		Set
			' Shared String.Equals compares ordinally and accepts Nothing on either side; Nothing
			' and an empty string count as different, so replacing Nothing with "" raises both
			' events.
			If (String.Equals(Me._MenuIconName, value) = false) Then
				Me.SendPropertyChanging
				Me._MenuIconName = value
				Me.SendPropertyChanged("MenuIconName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelClientBasic_Enterprise_UI", Storage:="_DormeVelClientBasic", ThisKey:="Clientid_DormeVelClientbasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' The body also runs when the value is unchanged but the reference was never loaded or
			' assigned. For example, on a new instance, setting this to Nothing finds
			' previousValue Nothing yet proceeds: it assigns the EntityRef, which then counts as
			' assigned, and clears the key, so from then on Clientid_DormeVelClientbasic throws on
			' any new value.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before Remove, so while the old parent's collection
				' changes, this row no longer points at that parent.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.Enterprise_UIs.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.Enterprise_UIs.Add(Me)
					' This writes the storage field directly. The Clientid_DormeVelClientbasic
					' setter would throw now that the reference holds an assigned value.
					Me._Clientid_DormeVelClientbasic = value.ClientID
				Else
					' A Nothing parent leaves the key Nothing as well, so no client row is
					' referenced.
					Me._Clientid_DormeVelClientbasic = CType(Nothing,Nullable(Of Integer))
				End If
				' Only the reference property's name is reported; the key field changed by direct
				' write raises no PropertyChanged of its own.
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="BUSINESSVERTICAL_Enterprise_UI", Storage:="_BUSINESSVERTICAL", ThisKey:="ID_Businessverticals", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property BUSINESSVERTICAL() As BUSINESSVERTICAL
		Get
			Return Me._BUSINESSVERTICAL.Entity
		End Get
		Set
			Dim previousValue As BUSINESSVERTICAL = Me._BUSINESSVERTICAL.Entity
			' Same sequence as DormeVelClientBasic: detach the old parent, attach the new one, then
			' copy its ID into the key field.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._BUSINESSVERTICAL.Entity = Nothing
					previousValue.Enterprise_UIs.Remove(Me)
				End If
				Me._BUSINESSVERTICAL.Entity = value
				If (Not (value) Is Nothing) Then
					value.Enterprise_UIs.Add(Me)
					' Example: a parent whose ID is 12 leaves ID_Businessverticals at 12 and this
					' row in that parent's Enterprise_UIs.
					Me._ID_Businessverticals = value.ID
				Else
					Me._ID_Businessverticals = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("BUSINESSVERTICAL")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="WELMERIA_UI_Enterprise_UI", Storage:="_WELMERIA_UI", ThisKey:="ID_WELMERIA_UI", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property WELMERIA_UI() As WELMERIA_UI
		Get
			Return Me._WELMERIA_UI.Entity
		End Get
		Set
			Dim previousValue As WELMERIA_UI = Me._WELMERIA_UI.Entity
			' Same sequence; the key field is written directly because ID_WELMERIA_UI would throw
			' here.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._WELMERIA_UI.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._WELMERIA_UI.Entity = Nothing
					previousValue.Enterprise_UIs.Remove(Me)
				End If
				Me._WELMERIA_UI.Entity = value
				If (Not (value) Is Nothing) Then
					value.Enterprise_UIs.Add(Me)
					Me._ID_WELMERIA_UI = value.ID
				Else
					Me._ID_WELMERIA_UI = CType(Nothing,Nullable(Of Long))
				End If
				Me.SendPropertyChanged("WELMERIA_UI")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_Enterprise_UI", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.Enterprise_UIs.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.Enterprise_UIs.Add(Me)
					' The key copied in is the parent's PIServiceTypeId, an Integer like the
					' client key, rather than the Long used by the two BigInt keys.
					Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceTypeId_PI_TblMasterServiceType = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the backing delegate VB creates for the event; when it is
		' Nothing there are no subscribers and nothing is raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' A new args object is built on each call because it carries the property name, unlike the
		' shared changing args.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
