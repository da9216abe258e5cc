Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.Linq


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CodeTRI_CEA")>  _
Public Class PI_CodeTRI_CEA
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _Code_TRI_CEA As String
	
	Private _Description As String
	
	Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code_TRI_CEA", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
	Public Property Code_TRI_CEA() As String
		Get
			Return Me._Code_TRI_CEA
		End Get
		Set
			If (String.Equals(Me._Code_TRI_CEA, value) = false) Then
				Me.SendPropertyChanging
				Me._Code_TRI_CEA = value
				Me.SendPropertyChanged("Code_TRI_CEA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(200)")>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_CodeTRI_CEA_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="ID", OtherKey:="ID_PI_CodeTRI_CEA")>  _
	Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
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
	
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_CodeTRI_CEA = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject)
		Me.SendPropertyChanging
		entity.PI_CodeTRI_CEA = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CheckListCompanyHistory")>  _
Public Class PI_CheckListCompanyHistory
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _annuity As Long
	
	Private _Annualsalary As System.Nullable(Of Long)
	
	Private _Noofworkers As System.Nullable(Of Long)
	
	Private _Noofhoursworked As System.Nullable(Of Long)
	
	Private _TotalClaims As System.Nullable(Of Long)
	
	Private _Accidentswhiletraveling As System.Nullable(Of Long)
	
	Private _Permanentpartialdisabilityaccident As System.Nullable(Of Long)
	
	Private _AccidentsInItinere As System.Nullable(Of Long)
	
	Private _Deaths As System.Nullable(Of Long)
	
	Private _Temporarytotaldisabilitydays As System.Nullable(Of Long)
	
	Private _Tf As System.Nullable(Of Double)
	
	Private _Tg As System.Nullable(Of Double)
	
	Private _TIT As System.Nullable(Of Double)
	
	Private _TIM As System.Nullable(Of Double)
	
	Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecutionDetail = New EntityRef(Of PI_ChecklistExecutionDetail)()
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_annuity", DbType:="BigInt NOT NULL")>  _
	Public Property annuity() As Long
		Get
			Return Me._annuity
		End Get
		Set
			If ((Me._annuity = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._annuity = value
				Me.SendPropertyChanged("annuity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Annualsalary", DbType:="BigInt")>  _
	Public Property Annualsalary() As System.Nullable(Of Long)
		Get
			Return Me._Annualsalary
		End Get
		Set
			If (Me._Annualsalary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Annualsalary = value
				Me.SendPropertyChanged("Annualsalary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Noofworkers", DbType:="BigInt")>  _
	Public Property Noofworkers() As System.Nullable(Of Long)
		Get
			Return Me._Noofworkers
		End Get
		Set
			If (Me._Noofworkers.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Noofworkers = value
				Me.SendPropertyChanged("Noofworkers")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Noofhoursworked", DbType:="BigInt")>  _
	Public Property Noofhoursworked() As System.Nullable(Of Long)
		Get
			Return Me._Noofhoursworked
		End Get
		Set
			If (Me._Noofhoursworked.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Noofhoursworked = value
				Me.SendPropertyChanged("Noofhoursworked")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TotalClaims", DbType:="BigInt")>  _
	Public Property TotalClaims() As System.Nullable(Of Long)
		Get
			Return Me._TotalClaims
		End Get
		Set
			If (Me._TotalClaims.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TotalClaims = value
				Me.SendPropertyChanged("TotalClaims")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Accidentswhiletraveling", DbType:="BigInt")>  _
	Public Property Accidentswhiletraveling() As System.Nullable(Of Long)
		Get
			Return Me._Accidentswhiletraveling
		End Get
		Set
			If (Me._Accidentswhiletraveling.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Accidentswhiletraveling = value
				Me.SendPropertyChanged("Accidentswhiletraveling")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Permanentpartialdisabilityaccident", DbType:="BigInt")>  _
	Public Property Permanentpartialdisabilityaccident() As System.Nullable(Of Long)
		Get
			Return Me._Permanentpartialdisabilityaccident
		End Get
		Set
			If (Me._Permanentpartialdisabilityaccident.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Permanentpartialdisabilityaccident = value
				Me.SendPropertyChanged("Permanentpartialdisabilityaccident")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccidentsInItinere", DbType:="BigInt")>  _
	Public Property AccidentsInItinere() As System.Nullable(Of Long)
		Get
			Return Me._AccidentsInItinere
		End Get
		Set
			If (Me._AccidentsInItinere.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AccidentsInItinere = value
				Me.SendPropertyChanged("AccidentsInItinere")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Deaths", DbType:="BigInt")>  _
	Public Property Deaths() As System.Nullable(Of Long)
		Get
			Return Me._Deaths
		End Get
		Set
			If (Me._Deaths.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Deaths = value
				Me.SendPropertyChanged("Deaths")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Temporarytotaldisabilitydays", DbType:="BigInt")>  _
	Public Property Temporarytotaldisabilitydays() As System.Nullable(Of Long)
		Get
			Return Me._Temporarytotaldisabilitydays
		End Get
		Set
			If (Me._Temporarytotaldisabilitydays.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Temporarytotaldisabilitydays = value
				Me.SendPropertyChanged("Temporarytotaldisabilitydays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tf", DbType:="Float")>  _
	Public Property Tf() As System.Nullable(Of Double)
		Get
			Return Me._Tf
		End Get
		Set
			If (Me._Tf.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Tf = value
				Me.SendPropertyChanged("Tf")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Tg", DbType:="Float")>  _
	Public Property Tg() As System.Nullable(Of Double)
		Get
			Return Me._Tg
		End Get
		Set
			If (Me._Tg.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Tg = value
				Me.SendPropertyChanged("Tg")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TIT", DbType:="Float")>  _
	Public Property TIT() As System.Nullable(Of Double)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TIM", DbType:="Float")>  _
	Public Property TIM() As System.Nullable(Of Double)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CheckListCompanyHistory", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
		Get
			Return Me._PI_ChecklistExecutionDetail.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecutionDetail.Entity = Nothing
					previousValue.PI_CheckListCompanyHistories.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CheckListCompanyHistories.Add(Me)
					Me._ID_PI_ChecklistExecutionDetails = value.ID
				Else
					Me._ID_PI_ChecklistExecutionDetails = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistExecutionObservations")>  _
Public Class PI_ChecklistExecutionObservation
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _ObserId_PI_TblMastObservation As Integer
	
	Private _ObservationText As String
	
	Private _RowNumber As Long
	
	Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation)
	
	Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._PI_TblMastObservation = New EntityRef(Of PI_TblMastObservation)()
		Me._PI_ChecklistExecutionDetail = New EntityRef(Of PI_ChecklistExecutionDetail)()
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObserId_PI_TblMastObservation", DbType:="Int NOT NULL")>  _
	Public Property ObserId_PI_TblMastObservation() As Integer
		Get
			Return Me._ObserId_PI_TblMastObservation
		End Get
		Set
			If ((Me._ObserId_PI_TblMastObservation = value)  _
						= false) Then
				If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ObserId_PI_TblMastObservation = value
				Me.SendPropertyChanged("ObserId_PI_TblMastObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObservationText", DbType:="NVarChar(2000)")>  _
	Public Property ObservationText() As String
		Get
			Return Me._ObservationText
		End Get
		Set
			If (String.Equals(Me._ObservationText, value) = false) Then
				Me.SendPropertyChanging
				Me._ObservationText = value
				Me.SendPropertyChanged("ObservationText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowNumber", DbType:="BigInt NOT NULL")>  _
	Public Property RowNumber() As Long
		Get
			Return Me._RowNumber
		End Get
		Set
			If ((Me._RowNumber = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RowNumber = value
				Me.SendPropertyChanged("RowNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_ChecklistExecutionObservation", Storage:="_PI_TblMastObservation", ThisKey:="ObserId_PI_TblMastObservation", OtherKey:="ObserId", IsForeignKey:=true)>  _
	Public Property PI_TblMastObservation() As PI_TblMastObservation
		Get
			Return Me._PI_TblMastObservation.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastObservation.Entity = Nothing
					previousValue.PI_ChecklistExecutionObservations.Remove(Me)
				End If
				Me._PI_TblMastObservation.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutionObservations.Add(Me)
					Me._ObserId_PI_TblMastObservation = value.ObserId
				Else
					Me._ObserId_PI_TblMastObservation = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMastObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_ChecklistExecutionObservation", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
		Get
			Return Me._PI_ChecklistExecutionDetail.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecutionDetail.Entity = Nothing
					previousValue.PI_ChecklistExecutionObservations.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutionObservations.Add(Me)
					Me._ID_PI_ChecklistExecutionDetails = value.ID
				Else
					Me._ID_PI_ChecklistExecutionDetails = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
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
