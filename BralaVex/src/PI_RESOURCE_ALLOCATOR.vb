' A LINQ to SQL entity class that maps one row of dbo.PI_RESOURCE_ALLOCATOR to an object with
' change notification. Each column property writes its backing field only when the value differs,
' raising PropertyChanging before the write and PropertyChanged after it, so a DataContext can
' track edits. Three nullable foreign-key columns are each paired with an EntityRef association.
' An association setter keeps the raw key and the related object's PI_RESOURCE_ALLOCATORs
' collection in step. A raw key setter refuses a new value once its reference has been loaded or
' assigned, so a key can be set freely only while its reference is untouched.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_RESOURCE_ALLOCATOR")>  _
Public Class PI_RESOURCE_ALLOCATOR
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name is passed on every changing notification, so
	''' setters allocate nothing here; listeners cannot learn from it which property is about to
	''' change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _PeriordFromH As Global.System.Nullable(Of Integer)
	
	Private _PeriordFromM As Global.System.Nullable(Of Integer)
	
	Private _PeriordToH As Global.System.Nullable(Of Integer)
	
	Private _PeriordToM As Global.System.Nullable(Of Integer)
	
	Private _MaxInsp As Global.System.Nullable(Of Integer)
	
	Private _EmployeeId_ch_tblemployeebasics As Global.System.Nullable(Of Integer)
	
	Private _CreatorUserId As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserId As Global.System.Nullable(Of Integer)
	
	Private _ModifiedDate As Global.System.Nullable(Of Date)
	
	Private _PIServiceType_Id_PI_TblMasterServiceType As Global.System.Nullable(Of Integer)
	
	Private _ID_PI_County As Global.System.Nullable(Of Long)
	
	''' <summary>
	''' Each EntityRef holds a related object plus a flag for whether it has been loaded or
	''' assigned; the raw key setters check that flag before allowing a change.
	''' </summary>
	Private _PI_County As EntityRef(Of PI_County)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	''' <summary>
	''' EntityRef is a structure, so assigning Nothing gives the default EntityRef: no entity and
	''' HasLoadedOrAssignedValue False, which leaves the matching raw key writable.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_County = Nothing
		Me._DormeVelEmployeeBasic = Nothing
		Me._PI_TblMasterServiceType = Nothing
	End Sub
	
	''' <summary>
	''' The database generates this identity key, and AutoSync.OnInsert copies it back into _ID
	''' after insert, so a new object reads 0 until its changes are submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY",  _
				 IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Skipping equal values means an assignment that changes nothing raises no events and
			' does not mark the row as modified.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriordFromH", DbType:="Int")>  _
	Public Property PeriordFromH() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PeriordFromH
		End Get
		Set
			' Nullable.Equals treats two empty values as equal but an empty value and 0 as
			' different, so Nothing to Nothing is skipped while Nothing to 0 is recorded as a
			' change.
			If (Me._PeriordFromH.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PeriordFromH = value
				Me.SendPropertyChanged("PeriordFromH")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriordFromM", DbType:="Int")>  _
	Public Property PeriordFromM() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PeriordFromM
		End Get
		Set
			If (Me._PeriordFromM.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PeriordFromM = value
				Me.SendPropertyChanged("PeriordFromM")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriordToH", DbType:="Int")>  _
	Public Property PeriordToH() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PeriordToH
		End Get
		Set
			If (Me._PeriordToH.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PeriordToH = value
				Me.SendPropertyChanged("PeriordToH")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PeriordToM", DbType:="Int")>  _
	Public Property PeriordToM() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PeriordToM
		End Get
		Set
			If (Me._PeriordToM.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PeriordToM = value
				Me.SendPropertyChanged("PeriordToM")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MaxInsp", DbType:="Int")>  _
	Public Property MaxInsp() As Global.System.Nullable(Of Integer)
		Get
			Return Me._MaxInsp
		End Get
		Set
			If (Me._MaxInsp.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MaxInsp = value
				Me.SendPropertyChanged("MaxInsp")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_ch_tblemployeebasics", DbType:="Int")>  _
	Public Property EmployeeId_ch_tblemployeebasics() As Global.System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId_ch_tblemployeebasics
		End Get
		Set
			' Once the employee reference has been loaded or assigned, this raw key is locked and
			' any differing value throws. Change the employee through DormeVelEmployeeBasic instead,
			' which keeps the key and the reference in step.
			If (Me._EmployeeId_ch_tblemployeebasics.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_ch_tblemployeebasics = value
				Me.SendPropertyChanged("EmployeeId_ch_tblemployeebasics")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This column is NOT NULL and not nullable here, so an unset new object sends 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserId() As Integer
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If ((Me._CreatorUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' If never set, the default Date of 1/1/0001 is sent, which lies below the range of the
	''' DateTime column type, so set it before insert.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Global.System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceType_Id_PI_TblMasterServiceType", DbType:="Int")>  _
	Public Property PIServiceType_Id_PI_TblMasterServiceType() As Global.System.Nullable(Of Integer)
		Get
			Return Me._PIServiceType_Id_PI_TblMasterServiceType
		End Get
		Set
			' The raw service type key follows the same locking rule as the employee key, tied to
			' the PI_TblMasterServiceType reference.
			If (Me._PIServiceType_Id_PI_TblMasterServiceType.Equals(value) = false) Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PIServiceType_Id_PI_TblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceType_Id_PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_County", DbType:="BigInt")>  _
	Public Property ID_PI_County() As Global.System.Nullable(Of Long)
		Get
			Return Me._ID_PI_County
		End Get
		Set
			' The raw county key is locked the same way once the PI_County reference is loaded or
			' assigned.
			If (Me._ID_PI_County.Equals(value) = false) Then
				If Me._PI_County.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_County = value
				Me.SendPropertyChanged("ID_PI_County")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Joins ID_PI_County on this row to ID on PI_County; reading Entity returns the assigned
	''' object or the one loaded for this key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_RESOURCE_ALLOCATOR", Storage:="_PI_County", ThisKey:="ID_PI_County", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_County() As PI_County
		Get
			Return Me._PI_County.Entity
		End Get
		Set
			Dim previousValue As PI_County = Me._PI_County.Entity
			' The OrElse clause lets an assignment run even when the value matches, provided
			' nothing was loaded or assigned yet. Example: a detached object has ID_PI_County = 5
			' and no loaded county; assigning Nothing finds Equals(Nothing, Nothing) true, still
			' enters, marks the reference assigned and clears the key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_County.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The entity is cleared before this object is removed from the previous county's
				' collection, so that collection no longer lists it.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_County.Entity = Nothing
					previousValue.PI_RESOURCE_ALLOCATORs.Remove(Me)
				End If
				Me._PI_County.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_RESOURCE_ALLOCATORs.Add(Me)
					' The key is written to the field directly rather than through ID_PI_County,
					' whose setter would throw now that the reference holds an assigned value.
					Me._ID_PI_County = value.ID
				Else
					' Assigning Nothing leaves the nullable key empty, so the column is saved as
					' NULL.
					Me._ID_PI_County = Nothing
				End If
				' Only the association name is announced; the key field changed above without a
				' notification of its own.
				Me.SendPropertyChanged("PI_County")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Joins EmployeeId_ch_tblemployeebasics on this row to EmployeeId on DormeVelEmployeeBasic,
	''' with the same detach, attach and key copy steps as PI_County.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_RESOURCE_ALLOCATOR", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_ch_tblemployeebasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_RESOURCE_ALLOCATORs.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_RESOURCE_ALLOCATORs.Add(Me)
					' Written straight to the field, because the public key setter would throw
					' once the reference is assigned.
					Me._EmployeeId_ch_tblemployeebasics = value.EmployeeId
				Else
					Me._EmployeeId_ch_tblemployeebasics = Nothing
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Joins PIServiceType_Id_PI_TblMasterServiceType to PIServiceTypeId on
	''' PI_TblMasterServiceType; the setter follows the same pattern as the other two associations.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_RESOURCE_ALLOCATOR", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceType_Id_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_RESOURCE_ALLOCATORs.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_RESOURCE_ALLOCATORs.Add(Me)
					' The key comes from the new object's PIServiceTypeId and bypasses the locked
					' key setter.
					Me._PIServiceType_Id_PI_TblMasterServiceType = value.PIServiceTypeId
				Else
					Me._PIServiceType_Id_PI_TblMasterServiceType = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' PropertyChangingEvent is the hidden backing field Visual Basic creates for the event, so the
	''' check skips raising when no handler is attached.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' A new PropertyChangedEventArgs carries the property name on each call, unlike the shared
	''' empty-name arguments used for the changing event.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
