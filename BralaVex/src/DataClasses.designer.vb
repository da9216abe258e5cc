Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistConfigLog")>  _
Public Class PI_ChecklistConfigLog
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Integer
	
	Private _LevelDescription As String
	
	Private _ID_PIchecklistconfiquraion As String
	
	Private _UserName As String
	
	Private _Timestamp As Date
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LevelDescription", DbType:="NVarChar(3000) NOT NULL", CanBeNull:=false)>  _
	Public Property LevelDescription() As String
		Get
			Return Me._LevelDescription
		End Get
		Set
			If (String.Equals(Me._LevelDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._LevelDescription = value
				Me.SendPropertyChanged("LevelDescription")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PIchecklistconfiquraion", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
	Public Property ID_PIchecklistconfiquraion() As String
		Get
			Return Me._ID_PIchecklistconfiquraion
		End Get
		Set
			If (String.Equals(Me._ID_PIchecklistconfiquraion, value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PIchecklistconfiquraion = value
				Me.SendPropertyChanged("ID_PIchecklistconfiquraion")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UserName", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property UserName() As String
		Get
			Return Me._UserName
		End Get
		Set
			If (String.Equals(Me._UserName, value) = false) Then
				Me.SendPropertyChanging
				Me._UserName = value
				Me.SendPropertyChanged("UserName")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Timestamp", DbType:="DateTime NOT NULL")>  _
	Public Property Timestamp() As Date
		Get
			Return Me._Timestamp
		End Get
		Set
			If ((Me._Timestamp = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Timestamp = value
				Me.SendPropertyChanged("Timestamp")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CheckListExecutionResultViewObser")>  _
Public Class PI_CheckListExecutionResultViewObser
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecutionResult As Long
	
	Private _Description As String
	
	Private _Observation As Object
	
	Private _PI_ChecklistExecutionResult As Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionResult)
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecutionResult = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionResult))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionResult", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionResult() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionResult
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionResult = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionResult.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionResult = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(300)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="Variant", UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)>  _
	Public Property Observation() As Object
		Get
			Return Me._Observation
		End Get
		Set
			If (Object.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionResult_PI_CheckListExecutionResultViewObser", Storage:="_PI_ChecklistExecutionResult", ThisKey:="ID_PI_ChecklistExecutionResult", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionResult() As PI_ChecklistExecutionResult
		Get
			Return Me._PI_ChecklistExecutionResult.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionResult = Me._PI_ChecklistExecutionResult.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionResult.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					Me._PI_ChecklistExecutionResult.Entity = Nothing
					previousValue.PI_CheckListExecutionResultViewObsers.Remove(Me)
				End If
				Me._PI_ChecklistExecutionResult.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					value.PI_CheckListExecutionResultViewObsers.Add(Me)
					Me._ID_PI_ChecklistExecutionResult = value.Id
				Else
					Me._ID_PI_ChecklistExecutionResult = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionResult")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CheckListExecutionResultView")>  _
Public Class PI_CheckListExecutionResultView
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _SerialNo As Long
	
	Private _ID_PI_ChecklistExecutionResult As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _Description As Object
	
	Private _Selected As Boolean
	
	Private _PI_ChecklistExecutionResult As Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionResult)
	
	Private _PI_ChecklistExecutionDetail As Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionDetail)
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecutionResult = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionResult))
		Me._PI_ChecklistExecutionDetail = CType(Nothing,Global.System.Data.Linq.EntityRef(Of PI_ChecklistExecutionDetail))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SerialNo", DbType:="BigInt NOT NULL")>  _
	Public Property SerialNo() As Long
		Get
			Return Me._SerialNo
		End Get
		Set
			If ((Me._SerialNo = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SerialNo = value
				Me.SendPropertyChanged("SerialNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionResult", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionResult() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionResult
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionResult = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionResult.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionResult = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="Variant", UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)>  _
	Public Property Description() As Object
		Get
			Return Me._Description
		End Get
		Set
			If (Object.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Selected", DbType:="Bit NOT NULL")>  _
	Public Property Selected() As Boolean
		Get
			Return Me._Selected
		End Get
		Set
			If ((Me._Selected = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Selected = value
				Me.SendPropertyChanged("Selected")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionResult_PI_CheckListExecutionResultView", Storage:="_PI_ChecklistExecutionResult", ThisKey:="ID_PI_ChecklistExecutionResult", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionResult() As PI_ChecklistExecutionResult
		Get
			Return Me._PI_ChecklistExecutionResult.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionResult = Me._PI_ChecklistExecutionResult.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionResult.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					Me._PI_ChecklistExecutionResult.Entity = Nothing
					previousValue.PI_CheckListExecutionResultViews.Remove(Me)
				End If
				Me._PI_ChecklistExecutionResult.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					value.PI_CheckListExecutionResultViews.Add(Me)
					Me._ID_PI_ChecklistExecutionResult = value.Id
				Else
					Me._ID_PI_ChecklistExecutionResult = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CheckListExecutionResultView", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
		Get
			Return Me._PI_ChecklistExecutionDetail.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing)  _
							= true) Then
					Me._PI_ChecklistExecutionDetail.Entity = Nothing
					previousValue.PI_CheckListExecutionResultViews.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If ((Not (value) Is Nothing)  _
							= true) Then
					value.PI_CheckListExecutionResultViews.Add(Me)
					Me._ID_PI_ChecklistExecutionDetails = value.ID
				Else
					Me._ID_PI_ChecklistExecutionDetails = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
