' Maps one inspection price row onto an object for LINQ to SQL change tracking. Columns live in
' private fields behind properties that ignore unchanged values. On a real change they run the
' On...Changing hook, raise PropertyChanging, store the value, raise PropertyChanged and run the
' On...Changed hook. The three non-null foreign keys, ID_District, ID_Checklist and ID_Product,
' each pair with an EntityRef. After a reference is loaded or assigned, its key changes only
' through the reference setter, which also moves this row between the parents' PI_InspectionPrices
' collections.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.PI_InspectionPrice")>  _
Partial Public Class PI_InspectionPrice
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared argument with an empty property name is reused by every PropertyChanging raise on
	''' every instance, so no argument is allocated per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Primary key generated by the database and copied back after insert, so a new row holds 0
	''' here until it is saved.
	''' </summary>
	Private _ID As Long
	
	''' <summary>
	''' Non-null key matched against PIServiceTypeId of PI_TblMasterServiceType; clearing that
	''' reference leaves 0 here.
	''' </summary>
	Private _ID_Product As Integer
	
	''' <summary>
	''' Not nullable, so clearing its reference leaves 0 here rather than Nothing.
	''' </summary>
	Private _ID_Checklist As Integer
	
	''' <summary>
	''' A BigInt column, hence Long, unlike the two Integer keys; it is matched against the ID of
	''' PI_District.
	''' </summary>
	Private _ID_District As Long
	
	Private _Description As String
	
	''' <summary>
	''' Stored as a whole-number Int column, and this class performs no arithmetic or range checks
	''' on it or on _InspectionPrice.
	''' </summary>
	Private _TaxValue As Integer
	
	Private _InspectionPrice As Integer
	
	''' <summary>
	''' Each date setter works alone, so this class does not enforce any order between DateFrom and
	''' DateTo.
	''' </summary>
	Private _DateFrom As Date
	
	Private _DateTo As Date
	
	''' <summary>
	''' Nothing in this class fills the creator and creation columns; they are saved exactly as
	''' callers set them.
	''' </summary>
	Private _CreatorUserId As Integer
	
	Private _CreationDate As Date
	
	''' <summary>
	''' Nullable, unlike the creation pair, so a row can be saved with both modification columns
	''' left as Nothing.
	''' </summary>
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_District As EntityRef(Of PI_District)
	
	Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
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
	Partial Private Sub OnID_ProductChanging(value As Integer)
	End Sub
	Partial Private Sub OnID_ProductChanged()
	End Sub
	Partial Private Sub OnID_ChecklistChanging(value As Integer)
	End Sub
	Partial Private Sub OnID_ChecklistChanged()
	End Sub
	Partial Private Sub OnID_DistrictChanging(value As Long)
	End Sub
	Partial Private Sub OnID_DistrictChanged()
	End Sub
	Partial Private Sub OnDescriptionChanging(value As String)
	End Sub
	Partial Private Sub OnDescriptionChanged()
	End Sub
	Partial Private Sub OnTaxValueChanging(value As Integer)
	End Sub
	Partial Private Sub OnTaxValueChanged()
	End Sub
	Partial Private Sub OnInspectionPriceChanging(value As Integer)
	End Sub
	Partial Private Sub OnInspectionPriceChanged()
	End Sub
	Partial Private Sub OnDateFromChanging(value As Date)
	End Sub
	Partial Private Sub OnDateFromChanged()
	End Sub
	Partial Private Sub OnDateToChanging(value As Date)
	End Sub
	Partial Private Sub OnDateToChanged()
	End Sub
	Partial Private Sub OnCreatorUserIdChanging(value As Integer)
	End Sub
	Partial Private Sub OnCreatorUserIdChanged()
	End Sub
	Partial Private Sub OnCreationDateChanging(value As Date)
	End Sub
	Partial Private Sub OnCreationDateChanged()
	End Sub
	Partial Private Sub OnModifierUserIdChanging(value As System.Nullable(Of Integer))
	End Sub
	Partial Private Sub OnModifierUserIdChanged()
	End Sub
	Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
	End Sub
	Partial Private Sub OnModifiedDateChanged()
	End Sub
   #End Region
	
	''' <summary>
	''' The references start empty so the association getters return Nothing until a parent is
	''' loaded or assigned, and OnCreated runs last so any hook body sees them ready.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_District = New EntityRef(Of PI_District)()
		Me._DormeVelMastserviceType = New EntityRef(Of DormeVelMastserviceType)()
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)()
		OnCreated
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' An unchanged value returns here with no hooks and no events, so change tracking is
			' not told of a write that changed nothing.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Product", DbType:="Int NOT NULL")>  _
	Public Property ID_Product() As Integer
		Get
			Return Me._ID_Product
		End Get
		Set
			If ((Me._ID_Product = value)  _
						= false) Then
				' ID_Product is locked once PI_TblMasterServiceType is loaded or assigned.
				' Example: with that reference loaded and ID_Product at 3, setting 4 throws
				' ForeignKeyReferenceAlreadyHasValueException, so the reference must be changed
				' instead.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_ProductChanging(value)
				Me.SendPropertyChanging
				Me._ID_Product = value
				Me.SendPropertyChanged("ID_Product")
				Me.OnID_ProductChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Checklist", DbType:="Int NOT NULL")>  _
	Public Property ID_Checklist() As Integer
		Get
			Return Me._ID_Checklist
		End Get
		Set
			If ((Me._ID_Checklist = value)  _
						= false) Then
				' ID_Checklist pairs with ServiceTypeId of DormeVelMastserviceType. The same
				' lock applies once that reference is loaded or assigned.
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_ChecklistChanging(value)
				Me.SendPropertyChanging
				Me._ID_Checklist = value
				Me.SendPropertyChanged("ID_Checklist")
				Me.OnID_ChecklistChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_District", DbType:="BigInt NOT NULL")>  _
	Public Property ID_District() As Long
		Get
			Return Me._ID_District
		End Get
		Set
			If ((Me._ID_District = value)  _
						= false) Then
				' The same lock ties ID_District to PI_District; setting the value it already
				' holds returns early and never reaches this check.
				If Me._PI_District.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_DistrictChanging(value)
				Me.SendPropertyChanging
				Me._ID_District = value
				Me.SendPropertyChanged("ID_District")
				Me.OnID_DistrictChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is declared non-null with up to 100 characters, but the setter itself accepts
	''' Nothing or any length without complaint.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' String.Equals is ordinal and case-sensitive, so changing "Basic" to "basic" counts
			' as a change and raises both events.
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TaxValue", DbType:="Int NOT NULL")>  _
	Public Property TaxValue() As Integer
		Get
			Return Me._TaxValue
		End Get
		Set
			If ((Me._TaxValue = value)  _
						= false) Then
				Me.OnTaxValueChanging(value)
				Me.SendPropertyChanging
				Me._TaxValue = value
				Me.SendPropertyChanged("TaxValue")
				Me.OnTaxValueChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionPrice", DbType:="Int NOT NULL")>  _
	Public Property InspectionPrice() As Integer
		Get
			Return Me._InspectionPrice
		End Get
		Set
			If ((Me._InspectionPrice = value)  _
						= false) Then
				Me.OnInspectionPriceChanging(value)
				Me.SendPropertyChanging
				Me._InspectionPrice = value
				Me.SendPropertyChanged("InspectionPrice")
				Me.OnInspectionPriceChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateFrom", DbType:="DateTime NOT NULL")>  _
	Public Property DateFrom() As Date
		Get
			Return Me._DateFrom
		End Get
		Set
			' Date equality compares the full value including time of day, so a date that differs
			' only by its time still counts as a change.
			If ((Me._DateFrom = value)  _
						= false) Then
				Me.OnDateFromChanging(value)
				Me.SendPropertyChanging
				Me._DateFrom = value
				Me.SendPropertyChanged("DateFrom")
				Me.OnDateFromChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateTo", DbType:="DateTime NOT NULL")>  _
	Public Property DateTo() As Date
		Get
			Return Me._DateTo
		End Get
		Set
			If ((Me._DateTo = value)  _
						= false) Then
				Me.OnDateToChanging(value)
				Me.SendPropertyChanging
				Me._DateTo = value
				Me.SendPropertyChanged("DateTo")
				Me.OnDateToChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserId() As Integer
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If ((Me._CreatorUserId = value)  _
						= false) Then
				Me.OnCreatorUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
				Me.OnCreatorUserIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
	Public Property CreationDate() As Date
		Get
			Return Me._CreationDate
		End Get
		Set
			If ((Me._CreationDate = value)  _
						= false) Then
				Me.OnCreationDateChanging(value)
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
				Me.OnCreationDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal but Nothing and 0 as different,
			' so going from 0 to Nothing still raises events.
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.OnModifierUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
				Me.OnModifierUserIdChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			' As with ModifierUserId, Nothing equals only Nothing, so setting a first modification
			' date always registers as a change.
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_District_PI_InspectionPrice", Storage:="_PI_District", ThisKey:="ID_District", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_District() As PI_District
		Get
			Return Me._PI_District.Entity
		End Get
		Set
			Dim previousValue As PI_District = Me._PI_District.Entity
			' Proceeds when the district differs or when the reference has never been loaded or
			' assigned. In that case even assigning Nothing goes through and marks it as assigned,
			' locking the ID_District setter afterwards.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_District.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_District.Entity = Nothing
					' The old district is detached first, so its collection stops listing this row
					' before the new one is set.
					previousValue.PI_InspectionPrices.Remove(Me)
				End If
				Me._PI_District.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionPrices.Add(Me)
					' The field is written directly, skipping the ID_District guard and its
					' events. Example: assigning a district with ID 7 adds this row to that
					' district's PI_InspectionPrices and sets ID_District to 7.
					Me._ID_District = value.ID
				Else
					' The key column is not nullable, so clearing the district leaves ID_District
					' at 0.
					Me._ID_District = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_District")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_InspectionPrice", Storage:="_DormeVelMastserviceType", ThisKey:="ID_Checklist", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_InspectionPrices.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionPrices.Add(Me)
					' The key is copied from the parent's ServiceTypeId, again through the field,
					' so no ID_Checklist events are raised.
					Me._ID_Checklist = value.ServiceTypeId
				Else
					' Clearing the reference leaves ID_Checklist at 0.
					Me._ID_Checklist = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_InspectionPrice", Storage:="_PI_TblMasterServiceType", ThisKey:="ID_Product", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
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
					previousValue.PI_InspectionPrices.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_InspectionPrices.Add(Me)
					' The key is copied from the parent's PIServiceTypeId through the field,
					' bypassing the ID_Product guard.
					Me._ID_Product = value.PIServiceTypeId
				Else
					' Clearing the reference leaves ID_Product at 0.
					Me._ID_Product = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' Nothing is raised when no handler is attached, and listeners get no property name, only
		' notice that this row is about to change.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' Each call builds a new argument carrying the name, so handlers can tell column changes
		' from reference changes.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
