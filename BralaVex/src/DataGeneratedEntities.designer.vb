Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.PI_AdHocExecution")>  _
Partial Public Class PI_AdHocExecution
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _AgendamentorId_DormeVelAgendamentor As Integer
	
	Private _Observation As String
	
	Private _StatusId As System.Nullable(Of Integer)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_AdHocExecutionImages As EntitySet(Of PI_AdHocExecutionImage)
	
	Private _PI_AdHocStatus As EntityRef(Of PI_AdHocStatus)
	
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
	Private _DormeVelAgendamentor1 As EntityRef(Of DormeVelAgendamentor)
	
	Public Sub New()
		MyBase.New
		Me._PI_AdHocExecutionImages = New EntitySet(Of PI_AdHocExecutionImage)(AddressOf Me.attach_PI_AdHocExecutionImages, AddressOf Me.detach_PI_AdHocExecutionImages)
		Me._PI_AdHocStatus = New EntityRef(Of PI_AdHocStatus)
		Me._DormeVelAgendamentor = New EntityRef(Of DormeVelAgendamentor)
		Me._DormeVelAgendamentor1 = New EntityRef(Of DormeVelAgendamentor)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As Integer
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If ((Me._AgendamentorId_DormeVelAgendamentor = value)  _
						= false) Then
				If (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue OrElse Me._DormeVelAgendamentor1.HasLoadedOrAssignedValue) Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observation", DbType:="NVarChar(MAX)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusId", DbType:="Int")>  _
	Public Property StatusId() As System.Nullable(Of Integer)
		Get
			Return Me._StatusId
		End Get
		Set
			If (Me._StatusId.Equals(value) = false) Then
				If Me._PI_AdHocStatus.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._StatusId = value
				Me.SendPropertyChanged("StatusId")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_AdHocExecution_PI_AdHocExecutionImage", Storage:="_PI_AdHocExecutionImages", ThisKey:="ID", OtherKey:="ID_PI_AdHocExecution")>  _
	Public Property PI_AdHocExecutionImages() As EntitySet(Of PI_AdHocExecutionImage)
		Get
			Return Me._PI_AdHocExecutionImages
		End Get
		Set
			Me._PI_AdHocExecutionImages.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_AdHocStatus_PI_AdHocExecution", Storage:="_PI_AdHocStatus", ThisKey:="StatusId", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_AdHocStatus() As PI_AdHocStatus
		Get
			Return Me._PI_AdHocStatus.Entity
		End Get
		Set
			Dim previousValue As PI_AdHocStatus = Me._PI_AdHocStatus.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_AdHocStatus.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._PI_AdHocStatus.Entity = Nothing
					previousValue.PI_AdHocExecutions.Remove(Me)
				End If
				Me._PI_AdHocStatus.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.PI_AdHocExecutions.Add(Me)
					Me._StatusId = value.ID
				Else
					Me._StatusId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_AdHocStatus")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_AdHocExecution", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_AdHocExecutions.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.PI_AdHocExecutions.Add(Me)
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_AdHocExecution1", Storage:="_DormeVelAgendamentor1", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor1() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor1.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelAgendamentor1.Entity = Nothing
					previousValue.PI_AdHocExecutions1.Remove(Me)
				End If
				Me._DormeVelAgendamentor1.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.PI_AdHocExecutions1.Add(Me)
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor1")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_AdHocExecutionImages(ByVal entity As PI_AdHocExecutionImage)
		Me.SendPropertyChanging
		entity.PI_AdHocExecution = Me
	End Sub
	
	Private Sub detach_PI_AdHocExecutionImages(ByVal entity As PI_AdHocExecutionImage)
		Me.SendPropertyChanging
		entity.PI_AdHocExecution = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelPITEAM")>  _
Partial Public Class DormeVelPITEAM
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _ID_User As System.Nullable(Of Integer)
	
	Private _ID_TeamLead As System.Nullable(Of Integer)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic1 As EntityRef(Of DormeVelEmployeeBasic)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)
		Me._DormeVelEmployeeBasic1 = New EntityRef(Of DormeVelEmployeeBasic)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_User", DbType:="Int")>  _
	Public Property ID_User() As System.Nullable(Of Integer)
		Get
			Return Me._ID_User
		End Get
		Set
			If (Me._ID_User.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_User = value
				Me.SendPropertyChanged("ID_User")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_TeamLead", DbType:="Int")>  _
	Public Property ID_TeamLead() As System.Nullable(Of Integer)
		Get
			Return Me._ID_TeamLead
		End Get
		Set
			If (Me._ID_TeamLead.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_TeamLead = value
				Me.SendPropertyChanged("ID_TeamLead")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPITEAM", Storage:="_DormeVelEmployeeBasic", ThisKey:="ID_TeamLead", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelPITEAMs.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelPITEAMs.Add(Me)
					Me._ID_TeamLead = value.EmployeeId
				Else
					Me._ID_TeamLead = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelPITEAM1", Storage:="_DormeVelEmployeeBasic1", ThisKey:="ID_User", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic1() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic1.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((previousValue Is Nothing)  _
							= false) Then
					Me._DormeVelEmployeeBasic1.Entity = Nothing
					previousValue.DormeVelPITEAMs1.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic1.Entity = value
				If ((value Is Nothing)  _
							= false) Then
					value.DormeVelPITEAMs1.Add(Me)
					Me._ID_User = value.EmployeeId
				Else
					Me._ID_User = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic1")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
