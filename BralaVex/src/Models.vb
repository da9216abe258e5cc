' Maps two database objects for LINQ to SQL: rows of a postal code view and rows of a transaction
' table, with the transaction's links to related rows. VW_PostalCode holds two plain columns whose
' setters only store a changed value. PI_Transaction raises PropertyChanging before and
' PropertyChanged after each real change, which lets a DataContext record original values before
' an edit. Each foreign-key column of PI_Transaction is paired with an EntityRef. The reference
' setters keep the key, this row and the referenced row's PI_Transactions collection in step,
' while the key setters refuse changes once the reference is loaded or assigned. Two EntitySets of
' PI_TransactionDetail use attach and detach callbacks to point each detail back at this
' transaction.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


''' <summary>
''' Maps rows of the dbo.VW_PostalCode view. No column is marked IsPrimaryKey and no change events
''' are raised, so a DataContext has no identity to track these rows by and uses them as query
''' results only.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.VW_PostalCode")>  _
Public Class VW_PostalCode
	
	''' <summary>
	''' Postal code text of up to 10 characters; CanBeNull keeps its default, so a SQL NULL reads
	''' back as Nothing.
	''' </summary>
	Private _Code As String
	
	''' <summary>
	''' County key as returned by the view, Nothing for NULL; no association is declared, so no
	''' county object is loaded alongside it.
	''' </summary>
	Private _ID_PI_County As System.Nullable(Of Long)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(10)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			' String.Equals compares by value and accepts Nothing on either side, so assigning
			' equal text again leaves the field untouched.
			If (String.Equals(Me._Code, value) = false) Then
				Me._Code = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_County", DbType:="BigInt")>  _
	Public Property ID_PI_County() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_County
		End Get
		Set
			' Nullable Equals treats two Nothing values as equal and Nothing against 5 as
			' different, so only a real change is stored.
			If (Me._ID_PI_County.Equals(value) = false) Then
				Me._ID_PI_County = value
			End If
		End Set
	End Property
End Class
''' <summary>
''' Maps rows of dbo.PI_Transaction, with change notification for the DataContext's tracker and
''' two-way links to related rows.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_Transaction")>  _
Public Class PI_Transaction
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared args object with an empty property name serves every PropertyChanging event, so
	''' no allocation happens per change; listeners learn only that this row is about to change, not
	''' which column.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_ChecklistExecution As System.Nullable(Of Long)
	
	Private _ID_PI_Entity As System.Nullable(Of Long)
	
	''' <summary>
	''' Not nullable, so a transaction type is always required; clearing PI_TransactionType stores 0
	''' here instead of Nothing.
	''' </summary>
	Private _ID_PI_TransactionType As Long
	
	''' <summary>
	''' Integer rather than Nullable, so clearing DormeVelEmployeeBasic leaves 0 here.
	''' </summary>
	Private _EmployeeId_ch_tblemployeebasics As Integer
	
	Private _Description As String
	
	Private _AccountSign As Short
	
	Private _Code As String
	
	Private _TransactionValue As Decimal
	
	Private _TransactionDate As System.Nullable(Of Date)
	
	Private _PaidValue As Decimal
	
	Private _DocumentNumber As String
	
	Private _CreatedDeviceId As System.Nullable(Of Long)
	
	Private _ModifiedDeviceId As System.Nullable(Of Long)
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)
	
	Private _ID_PI_PaymentMethod As System.Nullable(Of Long)
	
	Private _PaymentMethodReference As String
	
	Private _ReceivedFileName As String
	
	''' <summary>
	''' Details linked through their ID_PI_Transaction key.
	''' </summary>
	Private _PI_TransactionDetails As EntitySet(Of PI_TransactionDetail)
	
	''' <summary>
	''' Details linked through their ID_PI_Transaction_Parent key, a second relation to the same
	''' detail type.
	''' </summary>
	Private _PI_TransactionDetails1 As EntitySet(Of PI_TransactionDetail)
	
	''' <summary>
	''' Each EntityRef holds the related object for one foreign key; its HasLoadedOrAssignedValue
	''' flag decides whether that key may still be set directly.
	''' </summary>
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	Private _PI_PaymentMethod As EntityRef(Of PI_PaymentMethod)
	
	Private _PI_Entity As EntityRef(Of PI_Entity)
	
	Private _PI_TransactionType As EntityRef(Of PI_TransactionType)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
	Public Sub New()
		MyBase.New
		' Each EntitySet is created once with its callbacks, so adding or removing a detail
		' updates that detail's back-reference; the property setters later refill these same sets.
		Me._PI_TransactionDetails = New EntitySet(Of PI_TransactionDetail)(AddressOf Me.attach_PI_TransactionDetails, AddressOf Me.detach_PI_TransactionDetails)
		Me._PI_TransactionDetails1 = New EntitySet(Of PI_TransactionDetail)(AddressOf Me.attach_PI_TransactionDetails1, AddressOf Me.detach_PI_TransactionDetails1)
		' A default EntityRef has nothing loaded or assigned, so the key setters accept new values
		' until a related object is set or loaded.
		Me._PI_ChecklistExecution = CType(Nothing,EntityRef(Of PI_ChecklistExecution))
		Me._PI_PaymentMethod = CType(Nothing,EntityRef(Of PI_PaymentMethod))
		Me._PI_Entity = CType(Nothing,EntityRef(Of PI_Entity))
		Me._PI_TransactionType = CType(Nothing,EntityRef(Of PI_TransactionType))
		Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelAgendamentor = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
	End Sub
	
	''' <summary>
	''' The database assigns this identity; AutoSync.OnInsert reads the new value back into _ID
	''' after an insert, so an unsaved row shows 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				' Changing is raised before the write so a tracker can copy the old values first;
				' changed is raised after it with the column name.
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt")>  _
	Public Property ID_PI_ChecklistExecution() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			' Example: with PI_ChecklistExecution loaded for execution 7, setting this key to 8
			' throws, while setting 7 again fails the Equals test and does nothing.
			If (Me._ID_PI_ChecklistExecution.Equals(value) = false) Then
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity", DbType:="BigInt")>  _
	Public Property ID_PI_Entity() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Entity
		End Get
		Set
			If (Me._ID_PI_Entity.Equals(value) = false) Then
				' The key may be edited directly only while PI_Entity has never been read or set;
				' otherwise key and object could disagree, so the PI_Entity property must be used
				' instead.
				If Me._PI_Entity.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Entity = value
				Me.SendPropertyChanged("ID_PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TransactionType", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_TransactionType() As Long
		Get
			Return Me._ID_PI_TransactionType
		End Get
		Set
			If ((Me._ID_PI_TransactionType = value)  _
						= false) Then
				' Same rule for the required type key: after PI_TransactionType is loaded or
				' assigned, change the type object rather than this number.
				If Me._PI_TransactionType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_TransactionType = value
				Me.SendPropertyChanged("ID_PI_TransactionType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeId_ch_tblemployeebasics", DbType:="Int NOT NULL")>  _
	Public Property EmployeeId_ch_tblemployeebasics() As Integer
		Get
			Return Me._EmployeeId_ch_tblemployeebasics
		End Get
		Set
			If ((Me._EmployeeId_ch_tblemployeebasics = value)  _
						= false) Then
				' Once DormeVelEmployeeBasic is loaded or assigned, change the employee through that
				' property; setting the key here throws.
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
	''' Declared NOT NULL with CanBeNull false: Nothing may sit here in memory, but the row needs
	''' text of at most 300 characters before it is saved.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(300) NOT NULL", CanBeNull:=false)>  _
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
	
	''' <summary>
	''' SmallInt column; the setter stores any Short without a range check.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountSign", DbType:="SmallInt NOT NULL")>  _
	Public Property AccountSign() As Short
		Get
			Return Me._AccountSign
		End Get
		Set
			If ((Me._AccountSign = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AccountSign = value
				Me.SendPropertyChanged("AccountSign")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(2) is fixed width, so a one-character code reads back from SQL Server padded with a
	''' trailing space, and String.Equals then treats "A" and "A " as different.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="Char(2)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(9,2) holds seven digits before the point and two after, so 1234567.89 fits; Decimal
	''' = ignores scale, so changing 5.0 to 5.00 raises no events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TransactionValue", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property TransactionValue() As Decimal
		Get
			Return Me._TransactionValue
		End Get
		Set
			If ((Me._TransactionValue = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TransactionValue = value
				Me.SendPropertyChanged("TransactionValue")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TransactionDate", DbType:="DateTime")>  _
	Public Property TransactionDate() As System.Nullable(Of Date)
		Get
			Return Me._TransactionDate
		End Get
		Set
			If (Me._TransactionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._TransactionDate = value
				Me.SendPropertyChanged("TransactionDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same Decimal(9,2) range and equality as TransactionValue.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PaidValue", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property PaidValue() As Decimal
		Get
			Return Me._PaidValue
		End Get
		Set
			If ((Me._PaidValue = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PaidValue = value
				Me.SendPropertyChanged("PaidValue")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NOT NULL VarChar(30): the row needs document text of at most 30 characters before it is
	''' saved.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DocumentNumber", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
	Public Property DocumentNumber() As String
		Get
			Return Me._DocumentNumber
		End Get
		Set
			If (String.Equals(Me._DocumentNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._DocumentNumber = value
				Me.SendPropertyChanged("DocumentNumber")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The device, user and date audit columns that follow are plain nullable values; no code in
	''' this class fills them.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDeviceId", DbType:="BigInt")>  _
	Public Property CreatedDeviceId() As System.Nullable(Of Long)
		Get
			Return Me._CreatedDeviceId
		End Get
		Set
			If (Me._CreatedDeviceId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDeviceId = value
				Me.SendPropertyChanged("CreatedDeviceId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDeviceId", DbType:="BigInt")>  _
	Public Property ModifiedDeviceId() As System.Nullable(Of Long)
		Get
			Return Me._ModifiedDeviceId
		End Get
		Set
			If (Me._ModifiedDeviceId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedDeviceId = value
				Me.SendPropertyChanged("ModifiedDeviceId")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				' Once DormeVelAgendamentor is loaded or assigned, change it through that property;
				' setting the key here throws.
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_PaymentMethod", DbType:="BigInt")>  _
	Public Property ID_PI_PaymentMethod() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_PaymentMethod
		End Get
		Set
			If (Me._ID_PI_PaymentMethod.Equals(value) = false) Then
				' Once PI_PaymentMethod is read or set, assigning a different payment method key
				' throws; equal values skip the check entirely.
				If Me._PI_PaymentMethod.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_PaymentMethod = value
				Me.SendPropertyChanged("ID_PI_PaymentMethod")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Optional reference text of up to 40 characters, independent of ID_PI_PaymentMethod.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PaymentMethodReference", DbType:="VarChar(40)")>  _
	Public Property PaymentMethodReference() As String
		Get
			Return Me._PaymentMethodReference
		End Get
		Set
			If (String.Equals(Me._PaymentMethodReference, value) = false) Then
				Me.SendPropertyChanging
				Me._PaymentMethodReference = value
				Me.SendPropertyChanged("PaymentMethodReference")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReceivedFileName", DbType:="VarChar(50)")>  _
	Public Property ReceivedFileName() As String
		Get
			Return Me._ReceivedFileName
		End Get
		Set
			If (String.Equals(Me._ReceivedFileName, value) = false) Then
				Me.SendPropertyChanging
				Me._ReceivedFileName = value
				Me.SendPropertyChanged("ReceivedFileName")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Details whose ID_PI_Transaction equals this ID. Assign replaces the contents of the existing
	''' set rather than the set itself, so the callbacks wired in the constructor stay in place.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Transaction_PI_TransactionDetail", Storage:="_PI_TransactionDetails", ThisKey:="ID", OtherKey:="ID_PI_Transaction")>  _
	Public Property PI_TransactionDetails() As EntitySet(Of PI_TransactionDetail)
		Get
			Return Me._PI_TransactionDetails
		End Get
		Set
			Me._PI_TransactionDetails.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Details whose ID_PI_Transaction_Parent equals this ID, kept apart from PI_TransactionDetails
	''' even when both relations point at the same transaction.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Transaction_PI_TransactionDetail1", Storage:="_PI_TransactionDetails1", ThisKey:="ID", OtherKey:="ID_PI_Transaction_Parent")>  _
	Public Property PI_TransactionDetails1() As EntitySet(Of PI_TransactionDetail)
		Get
			Return Me._PI_TransactionDetails1
		End Get
		Set
			Me._PI_TransactionDetails1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_Transaction", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			' Runs when the object differs, or when the reference was never loaded or assigned.
			' Example: on a new row, setting Nothing still runs, marks the reference assigned and
			' leaves the key Nothing, after which ID_PI_ChecklistExecution refuses new values.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before removing this row from the old execution's
					' collection, so if that removal calls back into this setter with Nothing, the
					' test above finds nothing to change.
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				' The new object is stored before Add, so a callback from Add that assigns the
				' same object back meets an equal, assigned value and stops.
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					' The key field is written directly, since the ID_PI_ChecklistExecution setter
					' would throw now that the reference holds a value.
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					Me._ID_PI_ChecklistExecution = Nothing
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_PaymentMethod_PI_Transaction", Storage:="_PI_PaymentMethod", ThisKey:="ID_PI_PaymentMethod", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_PaymentMethod() As PI_PaymentMethod
		Get
			Return Me._PI_PaymentMethod.Entity
		End Get
		Set
			Dim previousValue As PI_PaymentMethod = Me._PI_PaymentMethod.Entity
			' Same steps as PI_ChecklistExecution: unlink from the old payment method's
			' collection, link to the new one, then copy its ID into the nullable key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_PaymentMethod.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_PaymentMethod.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				Me._PI_PaymentMethod.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					Me._ID_PI_PaymentMethod = value.ID
				Else
					Me._ID_PI_PaymentMethod = Nothing
				End If
				Me.SendPropertyChanged("PI_PaymentMethod")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_PI_Transaction", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Entity() As PI_Entity
		Get
			Return Me._PI_Entity.Entity
		End Get
		Set
			Dim previousValue As PI_Entity = Me._PI_Entity.Entity
			' Same steps for PI_Entity; assigning Nothing clears ID_PI_Entity to Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Entity.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				Me._PI_Entity.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					Me._ID_PI_Entity = value.ID
				Else
					Me._ID_PI_Entity = Nothing
				End If
				Me.SendPropertyChanged("PI_Entity")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TransactionType_PI_Transaction", Storage:="_PI_TransactionType", ThisKey:="ID_PI_TransactionType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_TransactionType() As PI_TransactionType
		Get
			Return Me._PI_TransactionType.Entity
		End Get
		Set
			Dim previousValue As PI_TransactionType = Me._PI_TransactionType.Entity
			' Same steps for the required type.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TransactionType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TransactionType.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				Me._PI_TransactionType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					Me._ID_PI_TransactionType = value.ID
				Else
					' CType(Nothing, Long) is 0, so clearing the type leaves key 0 rather than
					' NULL, and the row then points at no valid type until another is assigned.
					Me._ID_PI_TransactionType = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_TransactionType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_PI_Transaction", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_ch_tblemployeebasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' Same steps for the employee link, which joins on EmployeeId rather than ID.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					Me._EmployeeId_ch_tblemployeebasics = value.EmployeeId
				Else
					' CType(Nothing, Integer) is 0, so a cleared employee leaves key 0.
					Me._EmployeeId_ch_tblemployeebasics = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_Transaction", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			' Same steps for DormeVelAgendamentor, keyed on its AgendamentorId; clearing it sets
			' the nullable key to Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.PI_Transactions.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_Transactions.Add(Me)
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_DormeVelAgendamentor = Nothing
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden delegate behind the event; the test raises it only
		' when someone has subscribed.
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' A new args object carries the property name, so listeners can tell which column changed.
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Called by the EntitySet when a detail is added; setting the detail's PI_Transaction keeps
	''' its reference and key pointing at this transaction.
	''' </summary>
	Private Sub attach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_Transaction = Me
	End Sub
	
	''' <summary>
	''' Called when a detail is removed from the set; setting the detail's PI_Transaction to Nothing
	''' unlinks it from this transaction.
	''' </summary>
	Private Sub detach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_Transaction = Nothing
	End Sub
	
	''' <summary>
	''' Same as attach_PI_TransactionDetails but for PI_Transaction1, the detail's second reference
	''' to a transaction.
	''' </summary>
	Private Sub attach_PI_TransactionDetails1(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_Transaction1 = Me
	End Sub
	
	''' <summary>
	''' Clears PI_Transaction1 on a detail removed from PI_TransactionDetails1.
	''' </summary>
	Private Sub detach_PI_TransactionDetails1(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_Transaction1 = Nothing
	End Sub
End Class
