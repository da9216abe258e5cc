''' <summary>
''' Maps one row of dbo.PI_StatusHistory for LINQ to SQL, recording a status against several
''' optional references and dates; every column is nullable except the identity key. Each setter
''' changes its field only when the value differs, wrapping the write in PropertyChanging and
''' PropertyChanged so a DataContext can track it. StatusID is the foreign key behind the
''' PI_StatusInformation association. Setting that object moves this row between the
''' PI_StatusHistories collections of the old and new status and copies the new status's ID into
''' StatusID. Once a status object has been loaded or assigned, StatusID can no longer be written
''' directly.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_StatusHistory")> _
Public Class PI_StatusHistory
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name is reused for every PropertyChanging event,
	''' so no allocation happens per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Identity key: it is 0 on a new row until the database assigns it, and AutoSync.OnInsert
	''' copies it back.
	''' </summary>
	Private _Id As Long
	
	''' <summary>
	''' This and the other Int and BigInt references below, except StatusID, are plain columns with
	''' no association in this class, so any value, including Nothing, is stored without checks.
	''' </summary>
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Private _ProjectId_DormeVelProjectBasics As System.Nullable(Of Integer)
	
	Private _ProjectObjectId_DormeVelProjectObjects As System.Nullable(Of Integer)
	
	Private _ProjectServiceId_DormeVelProjectServices As System.Nullable(Of Integer)
	
	Private _StatusID As System.Nullable(Of Integer)
	
	Private _RequestedDate As System.Nullable(Of Date)
	
	Private _StatusDate As System.Nullable(Of Date)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Long)
	
	Private _TechnicoId As System.Nullable(Of Long)
	
	''' <summary>
	''' The only association holder here; with no EntitySet the class has no child collection, and
	''' the constructor only needs to create this reference.
	''' </summary>
	Private _PI_StatusInformation As Global.System.Data.Linq.EntityRef(Of PI_StatusInformation)
	
	Public Sub New()
		MyBase.New
		Me._PI_StatusInformation = New Global.System.Data.Linq.EntityRef(Of PI_StatusInformation)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property Id() As Long
		Get
			Return Me._Id
		End Get
		Set
			If ((Me._Id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Id = value
				Me.SendPropertyChanged("Id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			' Nullable Equals treats Nothing to Nothing as no change, but writing 0 over Nothing
			' is a change and raises both events.
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId_DormeVelProjectBasics", DbType:="Int")>  _
	Public Property ProjectId_DormeVelProjectBasics() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId_DormeVelProjectBasics
		End Get
		Set
			If (Me._ProjectId_DormeVelProjectBasics.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectId_DormeVelProjectBasics = value
				Me.SendPropertyChanged("ProjectId_DormeVelProjectBasics")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId_DormeVelProjectObjects", DbType:="Int")>  _
	Public Property ProjectObjectId_DormeVelProjectObjects() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId_DormeVelProjectObjects
		End Get
		Set
			If (Me._ProjectObjectId_DormeVelProjectObjects.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectObjectId_DormeVelProjectObjects = value
				Me.SendPropertyChanged("ProjectObjectId_DormeVelProjectObjects")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId_DormeVelProjectServices", DbType:="Int")>  _
	Public Property ProjectServiceId_DormeVelProjectServices() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId_DormeVelProjectServices
		End Get
		Set
			If (Me._ProjectServiceId_DormeVelProjectServices.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectServiceId_DormeVelProjectServices = value
				Me.SendPropertyChanged("ProjectServiceId_DormeVelProjectServices")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusID", DbType:="Int")>  _
	Public Property StatusID() As System.Nullable(Of Integer)
		Get
			Return Me._StatusID
		End Get
		Set
			If (Me._StatusID.Equals(value) = false) Then
				' After a PI_StatusInformation has been loaded or assigned, even as Nothing, a
				' direct key change would contradict it, so this throws
				' ForeignKeyReferenceAlreadyHasValueException; change the status through
				' PI_StatusInformation instead.
				If Me._PI_StatusInformation.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._StatusID = value
				Me.SendPropertyChanged("StatusID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Requested, status and created dates are independent nullable DateTime columns; no setter
	''' compares them or enforces any order among them.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RequestedDate", DbType:="DateTime")>  _
	Public Property RequestedDate() As System.Nullable(Of Date)
		Get
			Return Me._RequestedDate
		End Get
		Set
			If (Me._RequestedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RequestedDate = value
				Me.SendPropertyChanged("RequestedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusDate", DbType:="DateTime")>  _
	Public Property StatusDate() As System.Nullable(Of Date)
		Get
			Return Me._StatusDate
		End Get
		Set
			If (Me._StatusDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StatusDate = value
				Me.SendPropertyChanged("StatusDate")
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
	
	''' <summary>
	''' Unlike the Int references above, this column is BigInt, so it maps to a nullable Long.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="BigInt")>  _
	Public Property PIServiceTypeId_PI_TblMasterServiceType() As System.Nullable(Of Long)
		Get
			Return Me._PIServiceTypeId_PI_TblMasterServiceType
		End Get
		Set
			If (Me._PIServiceTypeId_PI_TblMasterServiceType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_TblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoId", DbType:="BigInt")>  _
	Public Property TechnicoId() As System.Nullable(Of Long)
		Get
			Return Me._TechnicoId
		End Get
		Set
			If (Me._TechnicoId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TechnicoId = value
				Me.SendPropertyChanged("TechnicoId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_StatusInformation_PI_StatusHistory", Storage:="_PI_StatusInformation", ThisKey:="StatusID", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_StatusInformation() As PI_StatusInformation
		Get
			Return Me._PI_StatusInformation.Entity
		End Get
		Set
			Dim previousValue As PI_StatusInformation = Me._PI_StatusInformation.Entity
			' Also proceeds when both values are equal but the reference was never loaded or
			' assigned, so a first assignment of Nothing still marks it as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_StatusInformation.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the old status's collection is changed, so
					' any call back into this setter from that collection sees Nothing already in
					' place and stops.
					Me._PI_StatusInformation.Entity = Nothing
					previousValue.PI_StatusHistories.Remove(Me)
				End If
				Me._PI_StatusInformation.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_StatusHistories.Add(Me)
					' Written to the field rather than through StatusID, whose setter would throw
					' now that the reference holds an assigned value; a status with ID 3 leaves
					' StatusID at 3.
					Me._StatusID = CType(value.ID,Integer)
				Else
					' Because the key is nullable, clearing the status sets StatusID back to
					' Nothing rather than to 0.
					Me._StatusID = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_StatusInformation")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
	End Sub
	
	''' <summary>
	''' Unlike the changing event, each call builds new arguments naming the property that just
	''' changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
	End Sub
End Class
