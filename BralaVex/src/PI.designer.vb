Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_EACReferenceValue")>  _
Partial Public Class PI_EACReferenceValue
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_EconomicActivities As Long
	
	Private _TF As System.Nullable(Of Decimal)
	
	Private _TG As System.Nullable(Of Decimal)
	
	Private _TIT As System.Nullable(Of Decimal)
	
	Private _TIM As System.Nullable(Of Decimal)
	
	Private _PI_EconomicActivity As EntityRef(Of PI_EconomicActivity)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._PI_EconomicActivity = CType(Nothing,EntityRef(Of PI_EconomicActivity))
		OnCreated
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EconomicActivities", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_EconomicActivities() As Long
		Get
			Return Me._ID_PI_EconomicActivities
		End Get
		Set
			If ((Me._ID_PI_EconomicActivities = value)  _
						= false) Then
				If Me._PI_EconomicActivity.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EconomicActivities = value
				Me.SendPropertyChanged("ID_PI_EconomicActivities")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TF", DbType:="Decimal(7,2)")>  _
	Public Property TF() As System.Nullable(Of Decimal)
		Get
			Return Me._TF
		End Get
		Set
			If (Me._TF.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TF = value
				Me.SendPropertyChanged("TF")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TG", DbType:="Decimal(7,2)")>  _
	Public Property TG() As System.Nullable(Of Decimal)
		Get
			Return Me._TG
		End Get
		Set
			If (Me._TG.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TG = value
				Me.SendPropertyChanged("TG")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TIT", DbType:="Decimal(7,2)")>  _
	Public Property TIT() As System.Nullable(Of Decimal)
		Get
			Return Me._TIT
		End Get
		Set
			If (Me._TIT.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TIT = value
				Me.SendPropertyChanged("TIT")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TIM", DbType:="Decimal(7,2)")>  _
	Public Property TIM() As System.Nullable(Of Decimal)
		Get
			Return Me._TIM
		End Get
		Set
			If (Me._TIM.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TIM = value
				Me.SendPropertyChanged("TIM")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_EconomicActivity_PI_EACReferenceValue", Storage:="_PI_EconomicActivity", ThisKey:="ID_PI_EconomicActivities", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_EconomicActivity() As PI_EconomicActivity
		Get
			Return Me._PI_EconomicActivity.Entity
		End Get
		Set
			Dim previousValue As PI_EconomicActivity = Me._PI_EconomicActivity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_EconomicActivity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_EconomicActivity.Entity = Nothing
					previousValue.PI_EACReferenceValues.Remove(Me)
				End If
				Me._PI_EconomicActivity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_EACReferenceValues.Add(Me)
					Me._ID_PI_EconomicActivities = value.ID
				Else
					Me._ID_PI_EconomicActivities = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_EconomicActivity")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CoverageValues")>  _
Partial Public Class PI_CoverageValue
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ProjectObjectId As Integer
	
	Private _Coverageid_PI_Coverage As Integer
	
	Private _CoverageValue As System.Nullable(Of Decimal)
	
	Private _PI_Coverage As EntityRef(Of PI_Coverage)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._PI_Coverage = CType(Nothing,EntityRef(Of PI_Coverage))
		Me._DormeVelProjectObject = CType(Nothing,EntityRef(Of DormeVelProjectObject))
		OnCreated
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If ((Me._ProjectObjectId = value)  _
						= false) Then
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Coverageid_PI_Coverage", DbType:="Int NOT NULL")>  _
	Public Property Coverageid_PI_Coverage() As Integer
		Get
			Return Me._Coverageid_PI_Coverage
		End Get
		Set
			If ((Me._Coverageid_PI_Coverage = value)  _
						= false) Then
				If Me._PI_Coverage.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._Coverageid_PI_Coverage = value
				Me.SendPropertyChanged("Coverageid_PI_Coverage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CoverageValue", DbType:="Decimal(12,2)")>  _
	Public Property CoverageValue() As System.Nullable(Of Decimal)
		Get
			Return Me._CoverageValue
		End Get
		Set
			If (Me._CoverageValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CoverageValue = value
				Me.SendPropertyChanged("CoverageValue")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Coverage_PI_CoverageValue", Storage:="_PI_Coverage", ThisKey:="Coverageid_PI_Coverage", OtherKey:="Coverageid", IsForeignKey:=true)>  _
	Public Property PI_Coverage() As PI_Coverage
		Get
			Return Me._PI_Coverage.Entity
		End Get
		Set
			Dim previousValue As PI_Coverage = Me._PI_Coverage.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Coverage.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Coverage.Entity = Nothing
					previousValue.PI_CoverageValues.Remove(Me)
				End If
				Me._PI_Coverage.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CoverageValues.Add(Me)
					Me._Coverageid_PI_Coverage = value.Coverageid
				Else
					Me._Coverageid_PI_Coverage = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_Coverage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_PI_CoverageValue", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectObject() As DormeVelProjectObject
		Get
			Return Me._DormeVelProjectObject.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectObject.Entity = Nothing
					previousValue.PI_CoverageValues.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CoverageValues.Add(Me)
					Me._ProjectObjectId = value.ProjectObjectId
				Else
					Me._ProjectObjectId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.SHLOK_UI_AccessLevels")>  _
Partial Public Class WELMERIA_UI_AccessLevel
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_WELMERIA_UI As System.Nullable(Of Long)
	
	Private _GroupID_DormeVelAccessLevel As System.Nullable(Of Integer)
	
	Private _PermissionView As System.Nullable(Of Boolean)
	
	Private _PermissionAdd As System.Nullable(Of Boolean)
	
	Private _PermissionEdit As System.Nullable(Of Boolean)
	
	Private _PermissionDelete As System.Nullable(Of Boolean)
	
	Private _CreateUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _WELMERIA_UI As EntityRef(Of WELMERIA_UI)
	
	Private _DormeVelAccessLevel As EntityRef(Of DormeVelAccessLevel)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnCreated()
	End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._WELMERIA_UI = CType(Nothing,EntityRef(Of WELMERIA_UI))
		Me._DormeVelAccessLevel = CType(Nothing,EntityRef(Of DormeVelAccessLevel))
		OnCreated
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_WELMERIA_UI", DbType:="BigInt")>  _
	Public Property ID_WELMERIA_UI() As System.Nullable(Of Long)
		Get
			Return Me._ID_WELMERIA_UI
		End Get
		Set
			If (Me._ID_WELMERIA_UI.Equals(value) = false) Then
				If Me._WELMERIA_UI.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_WELMERIA_UI = value
				Me.SendPropertyChanged("ID_WELMERIA_UI")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GroupID_DormeVelAccessLevel", DbType:="Int")>  _
	Public Property GroupID_DormeVelAccessLevel() As System.Nullable(Of Integer)
		Get
			Return Me._GroupID_DormeVelAccessLevel
		End Get
		Set
			If (Me._GroupID_DormeVelAccessLevel.Equals(value) = false) Then
				If Me._DormeVelAccessLevel.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._GroupID_DormeVelAccessLevel = value
				Me.SendPropertyChanged("GroupID_DormeVelAccessLevel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PermissionView", DbType:="Bit")>  _
	Public Property PermissionView() As System.Nullable(Of Boolean)
		Get
			Return Me._PermissionView
		End Get
		Set
			If (Me._PermissionView.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PermissionView = value
				Me.SendPropertyChanged("PermissionView")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PermissionAdd", DbType:="Bit")>  _
	Public Property PermissionAdd() As System.Nullable(Of Boolean)
		Get
			Return Me._PermissionAdd
		End Get
		Set
			If (Me._PermissionAdd.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PermissionAdd = value
				Me.SendPropertyChanged("PermissionAdd")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PermissionEdit", DbType:="Bit")>  _
	Public Property PermissionEdit() As System.Nullable(Of Boolean)
		Get
			Return Me._PermissionEdit
		End Get
		Set
			If (Me._PermissionEdit.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PermissionEdit = value
				Me.SendPropertyChanged("PermissionEdit")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PermissionDelete", DbType:="Bit")>  _
	Public Property PermissionDelete() As System.Nullable(Of Boolean)
		Get
			Return Me._PermissionDelete
		End Get
		Set
			If (Me._PermissionDelete.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PermissionDelete = value
				Me.SendPropertyChanged("PermissionDelete")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUserId", DbType:="Int")>  _
	Public Property CreateUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreateUserId
		End Get
		Set
			If (Me._CreateUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreateUserId = value
				Me.SendPropertyChanged("CreateUserId")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="WELMERIA_UI_WELMERIA_UI_AccessLevel", Storage:="_WELMERIA_UI", ThisKey:="ID_WELMERIA_UI", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property WELMERIA_UI() As WELMERIA_UI
		Get
			Return Me._WELMERIA_UI.Entity
		End Get
		Set
			Dim previousValue As WELMERIA_UI = Me._WELMERIA_UI.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._WELMERIA_UI.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._WELMERIA_UI.Entity = Nothing
					previousValue.WELMERIA_UI_AccessLevels.Remove(Me)
				End If
				Me._WELMERIA_UI.Entity = value
				If (Not (value) Is Nothing) Then
					value.WELMERIA_UI_AccessLevels.Add(Me)
					Me._ID_WELMERIA_UI = CType(value.ID,Long)
				Else
					Me._ID_WELMERIA_UI = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("WELMERIA_UI")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAccessLevel_WELMERIA_UI_AccessLevel", Storage:="_DormeVelAccessLevel", ThisKey:="GroupID_DormeVelAccessLevel", OtherKey:="AccessLevelId", IsForeignKey:=true)>  _
	Public Property DormeVelAccessLevel() As DormeVelAccessLevel
		Get
			Return Me._DormeVelAccessLevel.Entity
		End Get
		Set
			Dim previousValue As DormeVelAccessLevel = Me._DormeVelAccessLevel.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAccessLevel.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAccessLevel.Entity = Nothing
					previousValue.WELMERIA_UI_AccessLevels.Remove(Me)
				End If
				Me._DormeVelAccessLevel.Entity = value
				If (Not (value) Is Nothing) Then
					value.WELMERIA_UI_AccessLevels.Add(Me)
					Me._GroupID_DormeVelAccessLevel = CType(value.AccessLevelId,Integer)
				Else
					Me._GroupID_DormeVelAccessLevel = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelAccessLevel")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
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
