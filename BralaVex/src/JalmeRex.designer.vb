Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblMastObservation")>  _
Partial Public Class PI_TblMastObservation
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ObserId As Integer
	
	Private _Description As String
	
	Private _Active As System.Nullable(Of Boolean)
	
	Private _ColumnType As Char
	
	Private _CreatorUserID As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Id_Product As System.Nullable(Of Integer)
	
	Private _DormeVelServiceObservations As EntitySet(Of DormeVelServiceObservation)
	
	Private _DormeVelMastDiagnosticoObsColumns As EntitySet(Of DormeVelMastDiagnosticoObsColumn)
	
	Private _PI_CheckListObservations As EntitySet(Of PI_CheckListObservation)
	
	Private _PI_ChecklistExecutionObservations As EntitySet(Of PI_ChecklistExecutionObservation)
	
	Private _PI_TblObservationDetails As EntitySet(Of PI_TblObservationDetail)
	
	Private _PI_CheckListExecutionImages As EntitySet(Of PI_CheckListExecutionImage)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
   #Region "Extensibility Method Definitions"
   Partial Private Sub OnLoaded()
   End Sub
   Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
   End Sub
   Partial Private Sub OnCreated()
   End Sub
	Partial Private Sub OnObserIdChanging(value As Integer)
   End Sub
   Partial Private Sub OnObserIdChanged()
   End Sub
   Partial Private Sub OnDescriptionChanging(value As String)
   End Sub
   Partial Private Sub OnDescriptionChanged()
   End Sub
   Partial Private Sub OnActiveChanging(value As System.Nullable(Of Boolean))
   End Sub
   Partial Private Sub OnActiveChanged()
   End Sub
   Partial Private Sub OnColumnTypeChanging(value As Char)
   End Sub
   Partial Private Sub OnColumnTypeChanged()
   End Sub
   Partial Private Sub OnCreatorUserIDChanging(value As System.Nullable(Of Integer))
   End Sub
   Partial Private Sub OnCreatorUserIDChanged()
   End Sub
   Partial Private Sub OnCreationDateChanging(value As System.Nullable(Of Date))
   End Sub
   Partial Private Sub OnCreationDateChanged()
   End Sub
   Partial Private Sub OnModifierUserIDChanging(value As System.Nullable(Of Integer))
   End Sub
   Partial Private Sub OnModifierUserIDChanged()
   End Sub
   Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
   End Sub
   Partial Private Sub OnModifiedDateChanged()
   End Sub
   Partial Private Sub OnId_ProductChanging(value As System.Nullable(Of Integer))
   End Sub
   Partial Private Sub OnId_ProductChanged()
   End Sub
   #End Region
	
	Public Sub New
		MyBase.New
		Me._DormeVelServiceObservations = New EntitySet(Of DormeVelServiceObservation)(AddressOf Me.attach_DormeVelServiceObservations, AddressOf Me.detach_DormeVelServiceObservations)
		Me._DormeVelMastDiagnosticoObsColumns = New EntitySet(Of DormeVelMastDiagnosticoObsColumn)(AddressOf Me.attach_DormeVelMastDiagnosticoObsColumns, AddressOf Me.detach_DormeVelMastDiagnosticoObsColumns)
		Me._PI_CheckListObservations = New EntitySet(Of PI_CheckListObservation)(AddressOf Me.attach_PI_CheckListObservations, AddressOf Me.detach_PI_CheckListObservations)
		Me._PI_ChecklistExecutionObservations = New EntitySet(Of PI_ChecklistExecutionObservation)(AddressOf Me.attach_PI_ChecklistExecutionObservations, AddressOf Me.detach_PI_ChecklistExecutionObservations)
		Me._PI_TblObservationDetails = New EntitySet(Of PI_TblObservationDetail)(AddressOf Me.attach_PI_TblObservationDetails, AddressOf Me.detach_PI_TblObservationDetails)
		Me._PI_CheckListExecutionImages = New EntitySet(Of PI_CheckListExecutionImage)(AddressOf Me.attach_PI_CheckListExecutionImages, AddressOf Me.detach_PI_CheckListExecutionImages)
		Me._PI_TblMasterServiceType = CType(Nothing, EntityRef(Of PI_TblMasterServiceType))
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObserId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ObserId() As Integer
		Get
			Return Me._ObserId
		End Get
		Set
			If ((Me._ObserId = value)  _
						= false) Then
				Me.OnObserIdChanging(value)
				Me.SendPropertyChanging
				Me._ObserId = value
				Me.SendPropertyChanged("ObserId")
				Me.OnObserIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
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
				Me.OnActiveChanging(value)
				Me.SendPropertyChanging
				Me._Active = value
				Me.SendPropertyChanged("Active")
				Me.OnActiveChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ColumnType", DbType:="Char(1) NOT NULL")>  _
	Public Property ColumnType() As Char
		Get
			Return Me._ColumnType
		End Get
		Set
			If ((Me._ColumnType = value)  _
						= false) Then
				Me.OnColumnTypeChanging(value)
				Me.SendPropertyChanging
				Me._ColumnType = value
				Me.SendPropertyChanged("ColumnType")
				Me.OnColumnTypeChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
	Public Property CreatorUserID() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get
		Set
			If (Me._CreatorUserID.Equals(value) = false) Then
				Me.OnCreatorUserIDChanging(value)
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
				Me.OnCreatorUserIDChanged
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
				Me.OnCreationDateChanging(value)
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
				Me.OnCreationDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
	Public Property ModifierUserID() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get
		Set
			If (Me._ModifierUserID.Equals(value) = false) Then
				Me.OnModifierUserIDChanging(value)
				Me.SendPropertyChanging
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
				Me.OnModifierUserIDChanged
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
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Id_Product", DbType:="Int")>  _
	Public Property Id_Product() As System.Nullable(Of Integer)
		Get
			Return Me._Id_Product
		End Get
		Set
			If (Me._Id_Product.Equals(value) = false) Then
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnId_ProductChanging(value)
				Me.SendPropertyChanging
				Me._Id_Product = value
				Me.SendPropertyChanged("Id_Product")
				Me.OnId_ProductChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_DormeVelServiceObservation", Storage:="_DormeVelServiceObservations", ThisKey:="ObserId", OtherKey:="IDObservationMaster")>  _
	Public Property DormeVelServiceObservations() As EntitySet(Of DormeVelServiceObservation)
		Get
			Return Me._DormeVelServiceObservations
		End Get
		Set
			Me._DormeVelServiceObservations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_DormeVelMastDiagnosticoObsColumn", Storage:="_DormeVelMastDiagnosticoObsColumns", ThisKey:="ObserId", OtherKey:="IDObservationColumns")>  _
	Public Property DormeVelMastDiagnosticoObsColumns() As EntitySet(Of DormeVelMastDiagnosticoObsColumn)
		Get
			Return Me._DormeVelMastDiagnosticoObsColumns
		End Get
		Set
			Me._DormeVelMastDiagnosticoObsColumns.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_CheckListObservation", Storage:="_PI_CheckListObservations", ThisKey:="ObserId", OtherKey:="IDObservationColumns")>  _
	Public Property PI_CheckListObservations() As EntitySet(Of PI_CheckListObservation)
		Get
			Return Me._PI_CheckListObservations
		End Get
		Set
			Me._PI_CheckListObservations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_ChecklistExecutionObservation", Storage:="_PI_ChecklistExecutionObservations", ThisKey:="ObserId", OtherKey:="ObserId_PI_TblMastObservation")>  _
	Public Property PI_ChecklistExecutionObservations() As EntitySet(Of PI_ChecklistExecutionObservation)
		Get
			Return Me._PI_ChecklistExecutionObservations
		End Get
		Set
			Me._PI_ChecklistExecutionObservations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_TblObservationDetail", Storage:="_PI_TblObservationDetails", ThisKey:="ObserId", OtherKey:="ObserId_PI_TblMastObservation")>  _
	Public Property PI_TblObservationDetails() As EntitySet(Of PI_TblObservationDetail)
		Get
			Return Me._PI_TblObservationDetails
		End Get
		Set
			Me._PI_TblObservationDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_CheckListExecutionImage", Storage:="_PI_CheckListExecutionImages", ThisKey:="ObserId", OtherKey:="ObserId_PI_TblMastObservation")>  _
	Public Property PI_CheckListExecutionImages() As EntitySet(Of PI_CheckListExecutionImage)
		Get
			Return Me._PI_CheckListExecutionImages
		End Get
		Set
			Me._PI_CheckListExecutionImages.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_TblMastObservation", Storage:="_PI_TblMasterServiceType", ThisKey:="Id_Product", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_TblMastObservations.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblMastObservations.Add(Me)
					Me._Id_Product = value.PIServiceTypeId
				Else
					Me._Id_Product = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelServiceObservations(ByVal entity As DormeVelServiceObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_DormeVelServiceObservations(ByVal entity As DormeVelServiceObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
	
	Private Sub attach_DormeVelMastDiagnosticoObsColumns(ByVal entity As DormeVelMastDiagnosticoObsColumn)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_DormeVelMastDiagnosticoObsColumns(ByVal entity As DormeVelMastDiagnosticoObsColumn)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
	
	Private Sub attach_PI_CheckListObservations(ByVal entity As PI_CheckListObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_PI_CheckListObservations(ByVal entity As PI_CheckListObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionObservations(ByVal entity As PI_ChecklistExecutionObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionObservations(ByVal entity As PI_ChecklistExecutionObservation)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
	
	Private Sub attach_PI_TblObservationDetails(ByVal entity As PI_TblObservationDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_PI_TblObservationDetails(ByVal entity As PI_TblObservationDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
	
	Private Sub attach_PI_CheckListExecutionImages(ByVal entity As PI_CheckListExecutionImage)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Me
	End Sub
	
	Private Sub detach_PI_CheckListExecutionImages(ByVal entity As PI_CheckListExecutionImage)
		Me.SendPropertyChanging
		entity.PI_TblMastObservation = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TownCode")>  _
Partial Public Class PI_TownCode
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _ID_County As System.Nullable(Of Long)
	
	Private _PI_PostalCodes As EntitySet(Of PI_PostalCode)
	
	Private _PI_County As EntityRef(Of PI_County)
	
   #Region "Extensibility Method Definitions"
   Partial Private Sub OnLoaded()
   End Sub
   Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
   End Sub
   Partial Private Sub OnCreated()
   End Sub
	Partial Private Sub OnIDChanging(value As Long)
   End Sub
   Partial Private Sub OnIDChanged()
   End Sub
   Partial Private Sub OnDescriptionChanging(value As String)
   End Sub
   Partial Private Sub OnDescriptionChanged()
   End Sub
   Partial Private Sub OnID_CountyChanging(value As System.Nullable(Of Long))
   End Sub
   Partial Private Sub OnID_CountyChanged()
   End Sub
   #End Region
	
	Public Sub New
		MyBase.New
		Me._PI_PostalCodes = New EntitySet(Of PI_PostalCode)(AddressOf Me.attach_PI_PostalCodes, AddressOf Me.detach_PI_PostalCodes)
		Me._PI_County = CType(Nothing, EntityRef(Of PI_County))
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
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(255)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_County", DbType:="BigInt")>  _
	Public Property ID_County() As System.Nullable(Of Long)
		Get
			Return Me._ID_County
		End Get
		Set
			If (Me._ID_County.Equals(value) = false) Then
				If Me._PI_County.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.OnID_CountyChanging(value)
				Me.SendPropertyChanging
				Me._ID_County = value
				Me.SendPropertyChanged("ID_County")
				Me.OnID_CountyChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TownCode_PI_PostalCode", Storage:="_PI_PostalCodes", ThisKey:="ID", OtherKey:="ID_PI_Towncode")>  _
	Public Property PI_PostalCodes() As EntitySet(Of PI_PostalCode)
		Get
			Return Me._PI_PostalCodes
		End Get
		Set
			Me._PI_PostalCodes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_County_PI_TownCode", Storage:="_PI_County", ThisKey:="ID_County", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_County() As PI_County
		Get
			Return Me._PI_County.Entity
		End Get
		Set
			Dim previousValue As PI_County = Me._PI_County.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_County.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_County.Entity = Nothing
					previousValue.PI_TownCodes.Remove(Me)
				End If
				Me._PI_County.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TownCodes.Add(Me)
					Me._ID_County = value.ID
				Else
					Me._ID_County = Nothing
				End If
				Me.SendPropertyChanged("PI_County")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_PostalCodes(ByVal entity As PI_PostalCode)
		Me.SendPropertyChanging
		entity.PI_TownCode = Me
	End Sub
	
	Private Sub detach_PI_PostalCodes(ByVal entity As PI_PostalCode)
		Me.SendPropertyChanging
		entity.PI_TownCode = Nothing
	End Sub
End Class
