
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistExecutionDetailsBOM")>  _
Public Class PI_ChecklistExecutionDetailsBOM
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_CheckListExecutionDetails As System.Nullable(Of Long)
	
	Private _ID_PI_BPMActivitiesExecutionBOM As System.Nullable(Of Long)
	
	Private _UNSPSCCode As String
	
	Private _ShortDescription As String
	
	Private _Price As Decimal
	
	Private _ComponentDescription As String
	
	Private _Section As String
	
	Private _Length As String
	
	Private _Usage As String
	
	Private _BookingQty As Decimal
	
	Private _CreatedUserId As System.Nullable(Of Long)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _PI_ChecklistExecutionDetail As System.Data.Linq.EntityRef(Of PI_ChecklistExecutionDetail)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecutionDetail = CType(Nothing,System.Data.Linq.EntityRef(Of PI_ChecklistExecutionDetail))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID As Long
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_CheckListExecutionDetails", DbType:="BigInt")>  _
	Public Property ID_PI_CheckListExecutionDetails As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_CheckListExecutionDetails
		End Get
		Set
			If (Me._ID_PI_CheckListExecutionDetails.Equals(value) = false) Then
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_CheckListExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_CheckListExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_BPMActivitiesExecutionBOM", DbType:="BigInt")>  _
	Public Property ID_PI_BPMActivitiesExecutionBOM As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_BPMActivitiesExecutionBOM
		End Get
		Set
			If (Me._ID_PI_BPMActivitiesExecutionBOM.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_BPMActivitiesExecutionBOM = value
				Me.SendPropertyChanged("ID_PI_BPMActivitiesExecutionBOM")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UNSPSCCode", DbType:="VarChar(50)")>  _
	Public Property UNSPSCCode As String
		Get
			Return Me._UNSPSCCode
		End Get
		Set
			If (String.Equals(Me._UNSPSCCode, value) = false) Then
				Me.SendPropertyChanging
				Me._UNSPSCCode = value
				Me.SendPropertyChanged("UNSPSCCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShortDescription", DbType:="VarChar(MAX)")>  _
	Public Property ShortDescription As String
		Get
			Return Me._ShortDescription
		End Get
		Set
			If (String.Equals(Me._ShortDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._ShortDescription = value
				Me.SendPropertyChanged("ShortDescription")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Price", DbType:="Decimal(8,2) NOT NULL")>  _
	Public Property Price As Decimal
		Get
			Return Me._Price
		End Get
		Set
			If ((Me._Price = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Price = value
				Me.SendPropertyChanged("Price")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ComponentDescription", DbType:="VarChar(1000)")>  _
	Public Property ComponentDescription As String
		Get
			Return Me._ComponentDescription
		End Get
		Set
			If (String.Equals(Me._ComponentDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._ComponentDescription = value
				Me.SendPropertyChanged("ComponentDescription")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Section", DbType:="VarChar(1000)")>  _
	Public Property Section As String
		Get
			Return Me._Section
		End Get
		Set
			If (String.Equals(Me._Section, value) = false) Then
				Me.SendPropertyChanging
				Me._Section = value
				Me.SendPropertyChanged("Section")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Length", DbType:="VarChar(1000)")>  _
	Public Property Length As String
		Get
			Return Me._Length
		End Get
		Set
			If (String.Equals(Me._Length, value) = false) Then
				Me.SendPropertyChanging
				Me._Length = value
				Me.SendPropertyChanged("Length")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Usage", DbType:="VarChar(1000)")>  _
	Public Property Usage As String
		Get
			Return Me._Usage
		End Get
		Set
			If (String.Equals(Me._Usage, value) = false) Then
				Me.SendPropertyChanging
				Me._Usage = value
				Me.SendPropertyChanged("Usage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookingQty", DbType:="Decimal(8,2) NOT NULL")>  _
	Public Property BookingQty As Decimal
		Get
			Return Me._BookingQty
		End Get
		Set
			If ((Me._BookingQty = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._BookingQty = value
				Me.SendPropertyChanged("BookingQty")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="BigInt")>  _
	Public Property CreatedUserId As System.Nullable(Of Long)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate As System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_ChecklistExecutionDetailsBOM", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_CheckListExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionDetail As PI_ChecklistExecutionDetail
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
					previousValue.PI_ChecklistExecutionDetailsBOMs.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutionDetailsBOMs.Add(Me)
					Me._ID_PI_CheckListExecutionDetails = value.ID
				Else
					Me._ID_PI_CheckListExecutionDetails = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
