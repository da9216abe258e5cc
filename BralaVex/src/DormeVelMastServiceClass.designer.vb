<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastServiceClass")>  _
Public Class DormeVelMastServiceClass
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ServiceClassID As Integer
	
	Private _ServiceId As Integer
	
	Private _NaturezaId As Integer
	
	Private _Maximum As Decimal
	
	Private _ClassificationId As Integer
	
	Private _DormeVelMastClassification As System.Data.Linq.EntityRef(Of DormeVelMastClassification)
	
	Private _DormeVelMastNatureza As System.Data.Linq.EntityRef(Of DormeVelMastNatureza)
	
	Private _DormeVelMastserviceType As System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastClassification = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastClassification))
		Me._DormeVelMastNatureza = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastNatureza))
		Me._DormeVelMastserviceType = CType(Nothing,System.Data.Linq.EntityRef(Of DormeVelMastserviceType))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceClassID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ServiceClassID() As Integer
		Get
			Return Me._ServiceClassID
		End Get
		Set
			If ((Me._ServiceClassID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ServiceClassID = value
				Me.SendPropertyChanged("ServiceClassID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
	Public Property ServiceId() As Integer
		Get
			Return Me._ServiceId
		End Get
		Set
			If ((Me._ServiceId = value)  _
						= false) Then
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceId = value
				Me.SendPropertyChanged("ServiceId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NaturezaId", DbType:="Int NOT NULL")>  _
	Public Property NaturezaId() As Integer
		Get
			Return Me._NaturezaId
		End Get
		Set
			If ((Me._NaturezaId = value)  _
						= false) Then
				If Me._DormeVelMastNatureza.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._NaturezaId = value
				Me.SendPropertyChanged("NaturezaId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Maximum", DbType:="Decimal(5,2) NOT NULL")>  _
	Public Property Maximum() As Decimal
		Get
			Return Me._Maximum
		End Get
		Set
			If ((Me._Maximum = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Maximum = value
				Me.SendPropertyChanged("Maximum")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClassificationId", DbType:="Int NOT NULL")>  _
	Public Property ClassificationId() As Integer
		Get
			Return Me._ClassificationId
		End Get
		Set
			If ((Me._ClassificationId = value)  _
						= false) Then
				If Me._DormeVelMastClassification.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ClassificationId = value
				Me.SendPropertyChanged("ClassificationId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastClassification_DormeVelMastServiceClass", Storage:="_DormeVelMastClassification", ThisKey:="ClassificationId", OtherKey:="ClassificationId", IsForeignKey:=true)>  _
	Public Property DormeVelMastClassification() As DormeVelMastClassification
		Get
			Return Me._DormeVelMastClassification.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastClassification = Me._DormeVelMastClassification.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastClassification.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastClassification.Entity = Nothing
					previousValue.DormeVelMastServiceClasses.Remove(Me)
				End If
				Me._DormeVelMastClassification.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastServiceClasses.Add(Me)
					Me._ClassificationId = value.ClassificationId
				Else
					Me._ClassificationId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastClassification")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastNatureza_DormeVelMastServiceClass", Storage:="_DormeVelMastNatureza", ThisKey:="NaturezaId", OtherKey:="NaturezaId", IsForeignKey:=true)>  _
	Public Property DormeVelMastNatureza() As DormeVelMastNatureza
		Get
			Return Me._DormeVelMastNatureza.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastNatureza = Me._DormeVelMastNatureza.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastNatureza.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastNatureza.Entity = Nothing
					previousValue.DormeVelMastServiceClasses.Remove(Me)
				End If
				Me._DormeVelMastNatureza.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastServiceClasses.Add(Me)
					Me._NaturezaId = value.NaturezaId
				Else
					Me._NaturezaId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastNatureza")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_DormeVelMastServiceClass", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceId", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					previousValue.DormeVelMastServiceClasses.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastServiceClasses.Add(Me)
					Me._ServiceId = value.ServiceTypeId
				Else
					Me._ServiceId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, DormeVelMastServiceClass.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
