' Maps one table row to a LINQ to SQL entity with three kinds of members: scalar column
' properties, EntitySet collections of child rows, and EntityRef references to parent rows. The
' context writes loaded values straight into the backing fields, so loading runs no setters.
' Caller edits go through setters that raise PropertyChanging before the write and PropertyChanged
' after it. Each parent reference shares one key field with a scalar property. Once the reference
' is loaded or assigned, that scalar setter throws, and the key must change through the navigation
' setter, which keeps the key, the reference and the parent's collection in step. Adding a child
' to or removing it from a collection runs a private attach or detach callback, and that callback
' sets the child's back-reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' Maps one row of dbo.DormeVelAgendamentor. Every setter reports through INotifyPropertyChanging and
''' INotifyPropertyChanged, so a DataContext can snapshot the original values before the first edit
''' instead of copying every entity it loads. A setter that changes a field without raising
''' SendPropertyChanging first risks that edit being left out when changes are submitted.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelAgendamentor")>  _
Public Class DormeVelAgendamentor
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' A single shared args object, with an empty property name, serves every changing notification
	''' from every instance. SendPropertyChanging therefore allocates nothing. The trade-off is that
	''' a PropertyChanging listener cannot tell from the arguments which member is about to change.
	''' It only learns that this entity is about to be modified.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' The context writes this identity value through the Storage mapping, both when it loads a row
	''' and when it reads the generated number back after an insert. Neither path runs the
	''' AgendamentorId setter or raises events.
	''' </summary>
	Private _AgendamentorId As Integer
	
	Private _ReferenceNumber As String
	
	''' <summary>
	''' The TechnicoId setter and the DormeVelEmployeeBasic2 navigation setter both write this
	''' field. The navigation setter writes it directly, so no TechnicoId change notification fires
	''' on that path.
	''' </summary>
	Private _TechnicoId As System.Nullable(Of Integer)
	
	''' <summary>
	''' The ProjectObjectId setter and the DormeVelProjectObject navigation setter share this field.
	''' As an Integer it starts at 0 on a new instance.
	''' </summary>
	Private _ProjectObjectId As Integer
	
	Private _ProjectServiceId As System.Nullable(Of Integer)
	
	Private _ScheduleDate As System.Nullable(Of Date)
	
	''' <summary>
	''' The AgendamentorStatusId setter and the DormeVelMastAgendamentorStatus navigation setter
	''' share this field. It starts at 0 on a new instance.
	''' </summary>
	Private _AgendamentorStatusId As Integer
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ProjectId As System.Nullable(Of Integer)
	
	Private _ServiceComletedInLITE As System.Nullable(Of Boolean)
	
	Private _StartTime As System.Nullable(Of Date)
	
	Private _EndTime As System.Nullable(Of Date)
	
	''' <summary>
	''' The column is Decimal(5,5), which has five digits and all of them after the point. It can
	''' only hold values strictly between -1 and 1, such as 0.12345. A value like 1.5 passes the
	''' setter but fails only when the change reaches the server.
	''' </summary>
	Private _Carga As System.Nullable(Of Decimal)
	
	Private _ServiceCompletionDate As System.Nullable(Of Date)
	
	Private _StatusID_PI_StatusInformation As System.Nullable(Of Integer)
	
	''' <summary>
	''' The column is not nullable, so a new instance starts at False and inserts 0 unless it is
	''' set. This class has no way to write NULL to the column.
	''' </summary>
	Private _Is_AdHoc As Boolean
	
	''' <summary>
	''' This is a non-nullable Long with no generated-value mapping. A new instance inserts 0 unless
	''' the caller assigns a value, and the context does not read a server value back after insert.
	''' </summary>
	Private _RowNo As Long
	
	Private _Code As String
	
	Private _ID_EmployeeBasic_Salesman As System.Nullable(Of Integer)
	
	Private _ID_Establishment_InvoiceAddress As System.Nullable(Of Long)
	
	Private _Source As String
	
	Private _CancelledReason As String
	
	Private _Price As System.Nullable(Of Decimal)
	
	Private _VATPercent As System.Nullable(Of Decimal)
	
	Private _ScheduledTechnicoId As System.Nullable(Of Integer)
	
	Private _ReInspection As System.Nullable(Of Boolean)
	
	Private _InspectionType As System.Nullable(Of Char)
	
	''' <summary>
	''' This Int column has no association, so nothing ties it to another row or to
	''' _ParentAgendamentorId. The two fields can be set independently and may disagree.
	''' </summary>
	Private _Parent_ScheduleId As System.Nullable(Of Integer)
	
	Private _CustomerReferenceNumber As String
	
	Private _ID_PI_RequestType As System.Nullable(Of Long)
	
	Private _DistributorRequired As System.Nullable(Of Boolean)
	
	Private _DistributorVisitDate As System.Nullable(Of Date)
	
	Private _PreferencedDate As System.Nullable(Of Date)
	
	Private _ConsumerNo As String
	
	Private _SupplierNo As String
	
	Private _ServiceNo As String
	
	Private _ERP_Code As String
	
	Private _OfflineLock As System.Nullable(Of Boolean)
	
	Private _LockedBy As System.Nullable(Of Integer)
	
	Private _LockedDateTime As System.Nullable(Of Date)
	
	Private _LastSyncDateTime As System.Nullable(Of Date)
	
	Private _ClosedDate As System.Nullable(Of Date)
	
	Private _ReInspectionComments As String
	
	Private _CreatedFrom As String
	
	Private _ID_PI_PeriodicInspection As System.Nullable(Of Long)
	
	Private _IsPrimary As System.Nullable(Of Boolean)
	
	Private _ID_PI_Services As System.Nullable(Of Long)
	
	Private _ID_PI_SubServices As System.Nullable(Of Long)
	
	Private _ParentAgendamentorId As System.Nullable(Of Integer)
	
	Private _Description As String

	Private _AgendamentorGuid As String

	Private _IsHoldInspection As System.Nullable(Of Boolean)

	Private _IsCloneInspectionExported As System.Nullable(Of Boolean)

	Private _ID_PI_Entity_Distributor As System.Nullable(Of Long)

	Private _Longitude_X As String

	Private _Lattitude_Y As String

	Private _PinColorCode As String
	
	''' <summary>
	''' This non-nullable flag defaults to False. Setting it only changes the column value; it does
	''' not remove this entity from any parent collection or from the context.
	''' </summary>
	Private _IsDeleted As Boolean
	
	''' <summary>
	''' Each child collection is created once in New and never replaced. The property setters call
	''' Assign on the existing instance, so code that holds a reference to a collection keeps seeing
	''' its current contents.
	''' </summary>
	Private _DormeVelAgendamentorTimings As EntitySet(Of DormeVelAgendamentorTiming)
	
	Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
	
	''' <summary>
	''' The second and third sets use the same child type and the same key pair as
	''' _DormeVelServiceExecutions. They differ only in which back-reference property their
	''' callbacks assign on the child.
	''' </summary>
	Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelServiceExecutions2 As EntitySet(Of DormeVelServiceExecution)
	
	Private _PI_AdHocExecutions As EntitySet(Of PI_AdHocExecution)
	
	Private _PI_AdHocExecutions1 As EntitySet(Of PI_AdHocExecution)
	
	Private _PI_TransactionDetails As EntitySet(Of PI_TransactionDetail)
	
	Private _PI_INSP_IMPORT_DETAILs As EntitySet(Of PI_INSP_IMPORT_DETAIL)
	
	Private _PI_Notificationlogs As EntitySet(Of PI_Notificationlog)
	
	Private _INSPECTIONCOMMENTs As EntitySet(Of INSPECTIONCOMMENT)
	
	Private _PI_ScheduleConfirmationLetters As EntitySet(Of PI_ScheduleConfirmationLetter)
	
	Private _PI_InspectionLetters As EntitySet(Of PI_InspectionLetter)
	
	Private _PI_InspectionCommunication_Logs As EntitySet(Of PI_InspectionCommunication_Log)
	
	Private _PI_ActivityTrackers As EntitySet(Of PI_ActivityTracker)
	
	Private _PI_ERP_Stagings As EntitySet(Of PI_ERP_Staging)
	
	Private _PI_ChecklistExecutions As EntitySet(Of PI_ChecklistExecution)
	
	Private _PI_Transactions As EntitySet(Of PI_Transaction)
	
	Private _PI_DocumentHeaders As EntitySet(Of PI_DocumentHeader)
	
	Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
	
	''' <summary>
	''' Each parent reference starts empty and unloaded. HasLoadedOrAssignedValue becomes true on
	''' the first load or the first assignment, even an assignment of Nothing. From then on, the
	''' matching scalar key setter throws on any real change.
	''' </summary>
	Private _DormeVelMastAgendamentorStatus As EntityRef(Of DormeVelMastAgendamentorStatus)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelEmployeeBasic1 As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _PI_Establishment As EntityRef(Of PI_Establishment)
	
	Private _PI_Entity As EntityRef(Of PI_Entity)
	
	Private _PI_RequestType As EntityRef(Of PI_RequestType)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	Private _DormeVelProjectService As EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelEmployeeBasic2 As EntityRef(Of DormeVelEmployeeBasic)
	
	''' <summary>
	''' The constructor wires every EntitySet to its attach and detach callbacks, so adding a child
	''' to or removing it from any collection also updates that child's back-reference. The context
	''' uses this parameterless constructor when it materializes rows, so any setup added here runs
	''' for loaded entities as well as new ones.
	''' </summary>
	Public Sub New()
		MyBase.New
		' The callback delegates are bound to this instance, so a child added to one of these
		' collections always gets its back-reference pointed at this row and never at another
		' parent.
		Me._DormeVelAgendamentorTimings = New EntitySet(Of DormeVelAgendamentorTiming)(AddressOf Me.attach_DormeVelAgendamentorTimings, AddressOf Me.detach_DormeVelAgendamentorTimings)
		Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
		Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
		Me._DormeVelServiceExecutions2 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions2, AddressOf Me.detach_DormeVelServiceExecutions2)
		Me._PI_AdHocExecutions = New EntitySet(Of PI_AdHocExecution)(AddressOf Me.attach_PI_AdHocExecutions, AddressOf Me.detach_PI_AdHocExecutions)
		Me._PI_AdHocExecutions1 = New EntitySet(Of PI_AdHocExecution)(AddressOf Me.attach_PI_AdHocExecutions1, AddressOf Me.detach_PI_AdHocExecutions1)
		Me._PI_TransactionDetails = New EntitySet(Of PI_TransactionDetail)(AddressOf Me.attach_PI_TransactionDetails, AddressOf Me.detach_PI_TransactionDetails)
		Me._PI_INSP_IMPORT_DETAILs = New EntitySet(Of PI_INSP_IMPORT_DETAIL)(AddressOf Me.attach_PI_INSP_IMPORT_DETAILs, AddressOf Me.detach_PI_INSP_IMPORT_DETAILs)
		Me._PI_Notificationlogs = New EntitySet(Of PI_Notificationlog)(AddressOf Me.attach_PI_Notificationlogs, AddressOf Me.detach_PI_Notificationlogs)
		Me._INSPECTIONCOMMENTs = New EntitySet(Of INSPECTIONCOMMENT)(AddressOf Me.attach_INSPECTIONCOMMENTs, AddressOf Me.detach_INSPECTIONCOMMENTs)
		Me._PI_ScheduleConfirmationLetters = New EntitySet(Of PI_ScheduleConfirmationLetter)(AddressOf Me.attach_PI_ScheduleConfirmationLetters, AddressOf Me.detach_PI_ScheduleConfirmationLetters)
		Me._PI_InspectionLetters = New EntitySet(Of PI_InspectionLetter)(AddressOf Me.attach_PI_InspectionLetters, AddressOf Me.detach_PI_InspectionLetters)
		Me._PI_InspectionCommunication_Logs = New EntitySet(Of PI_InspectionCommunication_Log)(AddressOf Me.attach_PI_InspectionCommunication_Logs, AddressOf Me.detach_PI_InspectionCommunication_Logs)
		Me._PI_ActivityTrackers = New EntitySet(Of PI_ActivityTracker)(AddressOf Me.attach_PI_ActivityTrackers, AddressOf Me.detach_PI_ActivityTrackers)
		Me._PI_ERP_Stagings = New EntitySet(Of PI_ERP_Staging)(AddressOf Me.attach_PI_ERP_Stagings, AddressOf Me.detach_PI_ERP_Stagings)
		Me._PI_ChecklistExecutions = New EntitySet(Of PI_ChecklistExecution)(AddressOf Me.attach_PI_ChecklistExecutions, AddressOf Me.detach_PI_ChecklistExecutions)
		Me._PI_Transactions = New EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
		Me._PI_DocumentHeaders = New EntitySet(Of PI_DocumentHeader)(AddressOf Me.attach_PI_DocumentHeaders, AddressOf Me.detach_PI_DocumentHeaders)
		Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
		' EntityRefs created with no arguments are empty. For an entity the context tracks, the
		' context installs deferred-loading sources in these fields, and that is why reading a
		' navigation property later can issue a query.
		Me._DormeVelMastAgendamentorStatus = New EntityRef(Of DormeVelMastAgendamentorStatus)()
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
		Me._DormeVelEmployeeBasic1 = New EntityRef(Of DormeVelEmployeeBasic)()
		Me._PI_Establishment = New EntityRef(Of PI_Establishment)()
		Me._PI_Entity = New EntityRef(Of PI_Entity)()
		Me._PI_RequestType = New EntityRef(Of PI_RequestType)()
		Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)()
		Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)()
		Me._DormeVelProjectService = New EntityRef(Of DormeVelProjectService)()
		Me._DormeVelEmployeeBasic2 = New EntityRef(Of DormeVelEmployeeBasic)()
	End Sub
	
	''' <summary>
	''' AgendamentorId is the identity primary key. IsDbGenerated leaves it out of the insert, and
	''' AutoSync.OnInsert copies the server's number back into the storage field after the insert,
	''' so a new instance reads 0 until SubmitChanges. Every collection association below uses
	''' AgendamentorId as its ThisKey.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property AgendamentorId() As Integer
		Get
			Return Me._AgendamentorId
		End Get
		Set
			' The comparison is on plain Integers, so assigning the same number is a no-op with no
			' events. On a tracked entity, a different number counts as a change to an identity
			' member, which the context refuses at submit.
			If ((Me._AgendamentorId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AgendamentorId = value
				Me.SendPropertyChanged("AgendamentorId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The setter does not check the length in DbType. An over-long value is only caught by the
	''' server when changes are submitted. The same holds for every string column below.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReferenceNumber", DbType:="NVarChar(400)")>  _
	Public Property ReferenceNumber() As String
		Get
			Return Me._ReferenceNumber
		End Get
		Set
			' String.Equals is ordinal and case-sensitive and treats two Nothing values as equal.
			' Changing only the case, for example abc to ABC, counts as a change; Nothing to
			' Nothing does not. Nothing and the empty string are different values, and each writes
			' something different to the column.
			If (String.Equals(Me._ReferenceNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._ReferenceNumber = value
				Me.SendPropertyChanged("ReferenceNumber")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoId", DbType:="Int")>  _
	Public Property TechnicoId() As System.Nullable(Of Integer)
		Get
			Return Me._TechnicoId
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing against any number as
			' unequal. For example, setting Nothing when the key holds 5 is a change and goes
			' through the guard below.
			If (Me._TechnicoId.Equals(value) = false) Then
				' Once DormeVelEmployeeBasic2 is loaded or assigned, the raw key can no longer be
				' edited, because the key and the object would disagree. Change the technician
				' through DormeVelEmployeeBasic2 instead. Note that TechnicoId pairs with
				' DormeVelEmployeeBasic2, not with DormeVelEmployeeBasic.
				If Me._DormeVelEmployeeBasic2.HasLoadedOrAssignedValue Then
					' The throw comes before SendPropertyChanging, so a rejected assignment leaves
					' the field, the events and the change tracker untouched.
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._TechnicoId = value
				Me.SendPropertyChanged("TechnicoId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is NOT NULL and the field is a plain Integer. If neither this property nor
	''' DormeVelProjectObject is ever set, a new row inserts 0 as its project object key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If ((Me._ProjectObjectId = value)  _
						= false) Then
				' ProjectObjectId becomes read-only through this property once DormeVelProjectObject
				' holds a value. Assign the object instead.
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The key is nullable, so Nothing maps to NULL. Clearing DormeVelProjectService writes Nothing
	''' here, not 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceId", DbType:="Int")>  _
	Public Property ProjectServiceId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If (Me._ProjectServiceId.Equals(value) = false) Then
				' ProjectServiceId becomes read-only through this property once
				' DormeVelProjectService holds a value. Assign the object instead.
				If Me._DormeVelProjectService.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceId = value
				Me.SendPropertyChanged("ProjectServiceId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The SQL DateTime type has a narrower range than .NET Date. A value such as Date.MinValue,
	''' which is also the default for an unset Date, passes this setter but fails when submitted.
	''' The same holds for every DateTime column below.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDate", DbType:="DateTime")>  _
	Public Property ScheduleDate() As System.Nullable(Of Date)
		Get
			Return Me._ScheduleDate
		End Get
		Set
			' Equality compares the full Date value down to ticks, so a time that differs only in
			' milliseconds still counts as a change and is submitted.
			If (Me._ScheduleDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScheduleDate = value
				Me.SendPropertyChanged("ScheduleDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is NOT NULL. When DormeVelMastAgendamentorStatus is cleared, the navigation
	''' setter writes 0 into this key, not NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorStatusId", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorStatusId() As Integer
		Get
			Return Me._AgendamentorStatusId
		End Get
		Set
			If ((Me._AgendamentorStatusId = value)  _
						= false) Then
				' AgendamentorStatusId becomes read-only through this property once
				' DormeVelMastAgendamentorStatus holds a value. Assign the object instead.
				If Me._DormeVelMastAgendamentorStatus.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._AgendamentorStatusId = value
				Me.SendPropertyChanged("AgendamentorStatusId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' CreatedUserId is a plain column with no association, so no guard or navigation property ties
	''' it to a user row. Nothing in this class fills it or the other created and modified columns
	''' automatically; callers must set them.
	''' </summary>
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectId", DbType:="Int")>  _
	Public Property ProjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId
		End Get
		Set
			If (Me._ProjectId.Equals(value) = false) Then
				' ProjectId becomes read-only through this property once DormeVelProjectBasic holds
				' a value. Assign the object instead.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This nullable Bit has three states: Nothing, False and True. Under Nullable.Equals, going
	''' from Nothing to False is a change and is submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceComletedInLITE", DbType:="Bit")>  _
	Public Property ServiceComletedInLITE() As System.Nullable(Of Boolean)
		Get
			Return Me._ServiceComletedInLITE
		End Get
		Set
			If (Me._ServiceComletedInLITE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ServiceComletedInLITE = value
				Me.SendPropertyChanged("ServiceComletedInLITE")
			End If
		End Set
	End Property
	
	''' <summary>
	''' No code here relates StartTime to EndTime, so an EndTime earlier than StartTime is accepted
	''' and stored as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartTime", DbType:="DateTime")>  _
	Public Property StartTime() As System.Nullable(Of Date)
		Get
			Return Me._StartTime
		End Get
		Set
			If (Me._StartTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartTime = value
				Me.SendPropertyChanged("StartTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndTime", DbType:="DateTime")>  _
	Public Property EndTime() As System.Nullable(Of Date)
		Get
			Return Me._EndTime
		End Get
		Set
			If (Me._EndTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EndTime = value
				Me.SendPropertyChanged("EndTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Carga", DbType:="Decimal(5,5)")>  _
	Public Property Carga() As System.Nullable(Of Decimal)
		Get
			Return Me._Carga
		End Get
		Set
			If (Me._Carga.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Carga = value
				Me.SendPropertyChanged("Carga")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceCompletionDate", DbType:="DateTime")>  _
	Public Property ServiceCompletionDate() As System.Nullable(Of Date)
		Get
			Return Me._ServiceCompletionDate
		End Get
		Set
			If (Me._ServiceCompletionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ServiceCompletionDate = value
				Me.SendPropertyChanged("ServiceCompletionDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is a plain column with no association mapped. It is independent of AgendamentorStatusId
	''' and its DormeVelMastAgendamentorStatus reference.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusID_PI_StatusInformation", DbType:="Int")>  _
	Public Property StatusID_PI_StatusInformation() As System.Nullable(Of Integer)
		Get
			Return Me._StatusID_PI_StatusInformation
		End Get
		Set
			If (Me._StatusID_PI_StatusInformation.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StatusID_PI_StatusInformation = value
				Me.SendPropertyChanged("StatusID_PI_StatusInformation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Is_AdHoc", DbType:="Bit NOT NULL")>  _
	Public Property Is_AdHoc() As Boolean
		Get
			Return Me._Is_AdHoc
		End Get
		Set
			If ((Me._Is_AdHoc = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Is_AdHoc = value
				Me.SendPropertyChanged("Is_AdHoc")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowNo", DbType:="BigInt NOT NULL")>  _
	Public Property RowNo() As Long
		Get
			Return Me._RowNo
		End Get
		Set
			If ((Me._RowNo = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RowNo = value
				Me.SendPropertyChanged("RowNo")
			End If
		End Set
	End Property
	
	''' <summary>
	''' VarChar is non-Unicode, unlike the NVarChar columns. Characters outside the database code
	''' page may not survive a save and reload.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(60)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_EmployeeBasic_Salesman", DbType:="Int")>  _
	Public Property ID_EmployeeBasic_Salesman() As System.Nullable(Of Integer)
		Get
			Return Me._ID_EmployeeBasic_Salesman
		End Get
		Set
			If (Me._ID_EmployeeBasic_Salesman.Equals(value) = false) Then
				' The salesman key pairs with DormeVelEmployeeBasic1. Three references reach the
				' same employee table through three different keys, so match them by ThisKey on
				' the association, not by the suffix.
				If Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_EmployeeBasic_Salesman = value
				Me.SendPropertyChanged("ID_EmployeeBasic_Salesman")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The guard checks PI_Establishment, whose association joins this BigInt key to the
	''' establishment's ID. Once that reference is loaded or assigned, set the establishment object
	''' instead of this number.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_Establishment_InvoiceAddress", DbType:="BigInt")>  _
	Public Property ID_Establishment_InvoiceAddress() As System.Nullable(Of Long)
		Get
			Return Me._ID_Establishment_InvoiceAddress
		End Get
		Set
			If (Me._ID_Establishment_InvoiceAddress.Equals(value) = false) Then
				If Me._PI_Establishment.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_Establishment_InvoiceAddress = value
				Me.SendPropertyChanged("ID_Establishment_InvoiceAddress")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Source", DbType:="VarChar(100)")>  _
	Public Property Source() As String
		Get
			Return Me._Source
		End Get
		Set
			If (String.Equals(Me._Source, value) = false) Then
				Me.SendPropertyChanging
				Me._Source = value
				Me.SendPropertyChanged("Source")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CancelledReason", DbType:="VarChar(500)")>  _
	Public Property CancelledReason() As String
		Get
			Return Me._CancelledReason
		End Get
		Set
			If (String.Equals(Me._CancelledReason, value) = false) Then
				Me.SendPropertyChanging
				Me._CancelledReason = value
				Me.SendPropertyChanged("CancelledReason")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column keeps three fractional digits. A value assigned with more precision, such as
	''' 10.12345, comes back from the database as 10.123, although the in-memory value stays
	''' 10.12345 until the row is reloaded.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Price", DbType:="Decimal(18,3)")>  _
	Public Property Price() As System.Nullable(Of Decimal)
		Get
			Return Me._Price
		End Get
		Set
			If (Me._Price.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Price = value
				Me.SendPropertyChanged("Price")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column keeps two fractional digits, so 21.254 is stored as 21.25. There is no range
	''' check, and the value is stored exactly as callers supply it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VATPercent", DbType:="Decimal(18,2)")>  _
	Public Property VATPercent() As System.Nullable(Of Decimal)
		Get
			Return Me._VATPercent
		End Get
		Set
			If (Me._VATPercent.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._VATPercent = value
				Me.SendPropertyChanged("VATPercent")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduledTechnicoId", DbType:="Int")>  _
	Public Property ScheduledTechnicoId() As System.Nullable(Of Integer)
		Get
			Return Me._ScheduledTechnicoId
		End Get
		Set
			If (Me._ScheduledTechnicoId.Equals(value) = false) Then
				' ScheduledTechnicoId pairs with DormeVelEmployeeBasic, the reference without a
				' number suffix. Once that reference is loaded or assigned, this key throws on any
				' real change, and the edit must go through DormeVelEmployeeBasic.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ScheduledTechnicoId = value
				Me.SendPropertyChanged("ScheduledTechnicoId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReInspection", DbType:="Bit")>  _
	Public Property ReInspection() As System.Nullable(Of Boolean)
		Get
			Return Me._ReInspection
		End Get
		Set
			If (Me._ReInspection.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReInspection = value
				Me.SendPropertyChanged("ReInspection")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(1) holds exactly one character, and Nullable(Of Char) lets Nothing write NULL.
	''' Comparison is by character code, so 'a' and 'A' are different values.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionType", DbType:="Char(1)")>  _
	Public Property InspectionType() As System.Nullable(Of Char)
		Get
			Return Me._InspectionType
		End Get
		Set
			If (Me._InspectionType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionType = value
				Me.SendPropertyChanged("InspectionType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Parent_ScheduleId is not mapped as an association, so assigning it never throws and never
	''' loads or checks a related row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Parent_ScheduleId", DbType:="Int")>  _
	Public Property Parent_ScheduleId() As System.Nullable(Of Integer)
		Get
			Return Me._Parent_ScheduleId
		End Get
		Set
			If (Me._Parent_ScheduleId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Parent_ScheduleId = value
				Me.SendPropertyChanged("Parent_ScheduleId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CustomerReferenceNumber", DbType:="NVarChar(800)")>  _
	Public Property CustomerReferenceNumber() As String
		Get
			Return Me._CustomerReferenceNumber
		End Get
		Set
			If (String.Equals(Me._CustomerReferenceNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._CustomerReferenceNumber = value
				Me.SendPropertyChanged("CustomerReferenceNumber")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The guard checks PI_RequestType, which joins this BigInt key to the request type's ID. Once
	''' that reference holds a value, change the request type through the object.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_RequestType", DbType:="BigInt")>  _
	Public Property ID_PI_RequestType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_RequestType
		End Get
		Set
			If (Me._ID_PI_RequestType.Equals(value) = false) Then
				If Me._PI_RequestType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_RequestType = value
				Me.SendPropertyChanged("ID_PI_RequestType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DistributorRequired and DistributorVisitDate are independent columns. Nothing here requires
	''' a visit date when the flag is True or clears the date when it is False.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorRequired", DbType:="Bit")>  _
	Public Property DistributorRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._DistributorRequired
		End Get
		Set
			If (Me._DistributorRequired.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorRequired = value
				Me.SendPropertyChanged("DistributorRequired")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorVisitDate", DbType:="DateTime")>  _
	Public Property DistributorVisitDate() As System.Nullable(Of Date)
		Get
			Return Me._DistributorVisitDate
		End Get
		Set
			If (Me._DistributorVisitDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorVisitDate = value
				Me.SendPropertyChanged("DistributorVisitDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PreferencedDate", DbType:="DateTime")>  _
	Public Property PreferencedDate() As System.Nullable(Of Date)
		Get
			Return Me._PreferencedDate
		End Get
		Set
			If (Me._PreferencedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PreferencedDate = value
				Me.SendPropertyChanged("PreferencedDate")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is stored as text of up to 20 characters, so leading zeros and any non-digit
	''' characters are kept exactly as assigned.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ConsumerNo", DbType:="VarChar(20)")>  _
	Public Property ConsumerNo() As String
		Get
			Return Me._ConsumerNo
		End Get
		Set
			If (String.Equals(Me._ConsumerNo, value) = false) Then
				Me.SendPropertyChanging
				Me._ConsumerNo = value
				Me.SendPropertyChanged("ConsumerNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupplierNo", DbType:="VarChar(20)")>  _
	Public Property SupplierNo() As String
		Get
			Return Me._SupplierNo
		End Get
		Set
			If (String.Equals(Me._SupplierNo, value) = false) Then
				Me.SendPropertyChanging
				Me._SupplierNo = value
				Me.SendPropertyChanged("SupplierNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceNo", DbType:="VarChar(20)")>  _
	Public Property ServiceNo() As String
		Get
			Return Me._ServiceNo
		End Get
		Set
			If (String.Equals(Me._ServiceNo, value) = false) Then
				Me.SendPropertyChanging
				Me._ServiceNo = value
				Me.SendPropertyChanged("ServiceNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ERP_Code", DbType:="VarChar(20)")>  _
	Public Property ERP_Code() As String
		Get
			Return Me._ERP_Code
		End Get
		Set
			If (String.Equals(Me._ERP_Code, value) = false) Then
				Me.SendPropertyChanging
				Me._ERP_Code = value
				Me.SendPropertyChanged("ERP_Code")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The lock columns are plain values. Setting OfflineLock does not fill LockedBy or
	''' LockedDateTime, and nothing in this class checks an existing lock before an edit, so any
	''' coordination is up to callers.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OfflineLock", DbType:="Bit")>  _
	Public Property OfflineLock() As System.Nullable(Of Boolean)
		Get
			Return Me._OfflineLock
		End Get
		Set
			If (Me._OfflineLock.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._OfflineLock = value
				Me.SendPropertyChanged("OfflineLock")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LockedBy", DbType:="Int")>  _
	Public Property LockedBy() As System.Nullable(Of Integer)
		Get
			Return Me._LockedBy
		End Get
		Set
			If (Me._LockedBy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LockedBy = value
				Me.SendPropertyChanged("LockedBy")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LockedDateTime", DbType:="DateTime")>  _
	Public Property LockedDateTime() As System.Nullable(Of Date)
		Get
			Return Me._LockedDateTime
		End Get
		Set
			If (Me._LockedDateTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LockedDateTime = value
				Me.SendPropertyChanged("LockedDateTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastSyncDateTime", DbType:="DateTime")>  _
	Public Property LastSyncDateTime() As System.Nullable(Of Date)
		Get
			Return Me._LastSyncDateTime
		End Get
		Set
			If (Me._LastSyncDateTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LastSyncDateTime = value
				Me.SendPropertyChanged("LastSyncDateTime")
			End If
		End Set
	End Property
	
	''' <summary>
	''' SmallDateTime stores to the minute and has a narrower range than DateTime. The server rounds
	''' seconds, so 10:15:40 is stored as 10:16, while the in-memory value keeps its seconds until
	''' reloaded.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClosedDate", DbType:="SmallDateTime")>  _
	Public Property ClosedDate() As System.Nullable(Of Date)
		Get
			Return Me._ClosedDate
		End Get
		Set
			If (Me._ClosedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ClosedDate = value
				Me.SendPropertyChanged("ClosedDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReInspectionComments", DbType:="NVarChar(800)")>  _
	Public Property ReInspectionComments() As String
		Get
			Return Me._ReInspectionComments
		End Get
		Set
			If (String.Equals(Me._ReInspectionComments, value) = false) Then
				Me.SendPropertyChanging
				Me._ReInspectionComments = value
				Me.SendPropertyChanged("ReInspectionComments")
			End If
		End Set
	End Property
	
	''' <summary>
	''' At most ten characters fit the column, so short codes are expected here. Longer text fails
	''' only at submit.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedFrom", DbType:="VarChar(10)")>  _
	Public Property CreatedFrom() As String
		Get
			Return Me._CreatedFrom
		End Get
		Set
			If (String.Equals(Me._CreatedFrom, value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedFrom = value
				Me.SendPropertyChanged("CreatedFrom")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This BigInt id has no association, so it can be set freely and this class checks it against
	''' no table. ID_PI_Services and ID_PI_SubServices below behave the same way.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_PeriodicInspection", DbType:="BigInt")>  _
	Public Property ID_PI_PeriodicInspection() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_PeriodicInspection
		End Get
		Set
			If (Me._ID_PI_PeriodicInspection.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_PeriodicInspection = value
				Me.SendPropertyChanged("ID_PI_PeriodicInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPrimary", DbType:="Bit")>  _
	Public Property IsPrimary() As System.Nullable(Of Boolean)
		Get
			Return Me._IsPrimary
		End Get
		Set
			If (Me._IsPrimary.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsPrimary = value
				Me.SendPropertyChanged("IsPrimary")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Services", DbType:="BigInt")>  _
	Public Property ID_PI_Services() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Services
		End Get
		Set
			If (Me._ID_PI_Services.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_Services = value
				Me.SendPropertyChanged("ID_PI_Services")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_SubServices", DbType:="BigInt")>  _
	Public Property ID_PI_SubServices() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_SubServices
		End Get
		Set
			If (Me._ID_PI_SubServices.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ID_PI_SubServices = value
				Me.SendPropertyChanged("ID_PI_SubServices")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is not mapped as an association, not even back to this same table. It and
	''' Parent_ScheduleId are separate columns, and nothing keeps them equal.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParentAgendamentorId", DbType:="Int")>  _
	Public Property ParentAgendamentorId() As System.Nullable(Of Integer)
		Get
			Return Me._ParentAgendamentorId
		End Get
		Set
			If (Me._ParentAgendamentorId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ParentAgendamentorId = value
				Me.SendPropertyChanged("ParentAgendamentorId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(MAX) sets no practical length limit, unlike the other string columns here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(MAX)")>  _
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
	''' The value is stored as VarChar(50) text, not as a uniqueidentifier. Nothing here generates
	''' or validates it, and the ordinal comparison treats the same Guid written in upper and lower
	''' case as two different values.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorGuid", DbType:="VarChar(50)")>  _
	Public Property AgendamentorGuid() As String
		Get
			Return Me._AgendamentorGuid
		End Get
		Set
			If (String.Equals(Me._AgendamentorGuid, value) = false) Then
				Me.SendPropertyChanging
				Me._AgendamentorGuid = value
				Me.SendPropertyChanged("AgendamentorGuid")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsHoldInspection", DbType:="Bit")>  _
	Public Property IsHoldInspection() As System.Nullable(Of Boolean)
		Get
			Return Me._IsHoldInspection
		End Get
		Set
			If (Me._IsHoldInspection.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsHoldInspection = value
				Me.SendPropertyChanged("IsHoldInspection")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCloneInspectionExported", DbType:="Bit")>  _
	Public Property IsCloneInspectionExported() As System.Nullable(Of Boolean)
		Get
			Return Me._IsCloneInspectionExported
		End Get
		Set
			If (Me._IsCloneInspectionExported.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCloneInspectionExported = value
				Me.SendPropertyChanged("IsCloneInspectionExported")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The guard checks PI_Entity, which joins this key to the entity's ID. Once that reference
	''' holds a value, change the distributor through PI_Entity.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Entity_Distributor", DbType:="BigInt")>  _
	Public Property ID_PI_Entity_Distributor() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_Entity_Distributor
		End Get
		Set
			If (Me._ID_PI_Entity_Distributor.Equals(value) = false) Then
				If Me._PI_Entity.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Entity_Distributor = value
				Me.SendPropertyChanged("ID_PI_Entity_Distributor")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Coordinates are stored as text of up to 30 characters. No parsing or range check happens
	''' here, so the number format written is whatever callers supply.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude_X", DbType:="VarChar(30)")>  _
	Public Property Longitude_X() As String
		Get
			Return Me._Longitude_X
		End Get
		Set
			If (String.Equals(Me._Longitude_X, value) = false) Then
				Me.SendPropertyChanging
				Me._Longitude_X = value
				Me.SendPropertyChanged("Longitude_X")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude_Y", DbType:="VarChar(30)")>  _
	Public Property Lattitude_Y() As String
		Get
			Return Me._Lattitude_Y
		End Get
		Set
			If (String.Equals(Me._Lattitude_Y, value) = false) Then
				Me.SendPropertyChanging
				Me._Lattitude_Y = value
				Me.SendPropertyChanged("Lattitude_Y")
			End If
		End Set
	End Property
	
	''' <summary>
	''' At most seven characters fit the column. The setter accepts any string, and the length is
	''' only enforced by the server.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PinColorCode", DbType:="VarChar(7)")>  _
	Public Property PinColorCode() As String
		Get
			Return Me._PinColorCode
		End Get
		Set
			If (String.Equals(Me._PinColorCode, value) = false) Then
				Me.SendPropertyChanging
				Me._PinColorCode = value
				Me.SendPropertyChanged("PinColorCode")
			End If
		End Set
	End Property
	
	''' <summary>
	''' IsDeleted is NOT NULL, so a new instance submits False unless set. The setter only flips the
	''' column value.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsDeleted", DbType:="Bit NOT NULL")>  _
	Public Property IsDeleted() As Boolean
		Get
			Return Me._IsDeleted
		End Get
		Set
			If ((Me._IsDeleted = value) = false) Then
				Me.SendPropertyChanging
				Me._IsDeleted = value
				Me.SendPropertyChanged("IsDeleted")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This association is one-to-many from AgendamentorId to the child's AgendamentorId. It has no
	''' IsForeignKey because this is the parent side; the key column lives on the child.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_DormeVelAgendamentorTiming", Storage:="_DormeVelAgendamentorTimings", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId")>  _
	Public Property DormeVelAgendamentorTimings() As EntitySet(Of DormeVelAgendamentorTiming)
		Get
			Return Me._DormeVelAgendamentorTimings
		End Get
		Set
			' Assign copies the items of value into the existing set rather than replacing the
			' field. Old items leave through the detach callback and new items enter through the
			' attach callback, so each child's back-reference follows the new contents.
			Me._DormeVelAgendamentorTimings.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId")>  _
	Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions
		End Get
		Set
			Me._DormeVelServiceExecutions.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This is the second association from the same AgendamentorId to
	''' DormeVelServiceExecution.AgendamentorId. Its callbacks set DormeVelAgendamentor1 on the child,
	''' not DormeVelAgendamentor.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId")>  _
	Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions1
		End Get
		Set
			Me._DormeVelServiceExecutions1.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This is the third association over the same key pair. Its callbacks set DormeVelAgendamentor2
	''' on the child.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_DormeVelServiceExecution2", Storage:="_DormeVelServiceExecutions2", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId")>  _
	Public Property DormeVelServiceExecutions2() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions2
		End Get
		Set
			Me._DormeVelServiceExecutions2.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' OtherKey here names a child member called AgendamentorId_DormeVelAgendamentor. Child key
	''' names differ across these associations, so read each OtherKey rather than assuming the child
	''' uses AgendamentorId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_AdHocExecution", Storage:="_PI_AdHocExecutions", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_AdHocExecutions() As EntitySet(Of PI_AdHocExecution)
		Get
			Return Me._PI_AdHocExecutions
		End Get
		Set
			Me._PI_AdHocExecutions.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This association uses the same key pair as PI_AdHocExecutions. Its callbacks set
	''' DormeVelAgendamentor1 on the child.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_AdHocExecution1", Storage:="_PI_AdHocExecutions1", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_AdHocExecutions1() As EntitySet(Of PI_AdHocExecution)
		Get
			Return Me._PI_AdHocExecutions1
		End Get
		Set
			Me._PI_AdHocExecutions1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_TransactionDetail", Storage:="_PI_TransactionDetails", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_TransactionDetails() As EntitySet(Of PI_TransactionDetail)
		Get
			Return Me._PI_TransactionDetails
		End Get
		Set
			Me._PI_TransactionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_INSP_IMPORT_DETAIL", Storage:="_PI_INSP_IMPORT_DETAILs", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_INSP_IMPORT_DETAILs() As EntitySet(Of PI_INSP_IMPORT_DETAIL)
		Get
			Return Me._PI_INSP_IMPORT_DETAILs
		End Get
		Set
			Me._PI_INSP_IMPORT_DETAILs.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child key here is AgendamentorId_Ch_tblagendamentor. INSPECTIONCOMMENTs and the letter
	''' and communication associations use other spellings, and each spelling names a member on its
	''' own child class.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_Notificationlog", Storage:="_PI_Notificationlogs", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_Ch_tblagendamentor")>  _
	Public Property PI_Notificationlogs() As EntitySet(Of PI_Notificationlog)
		Get
			Return Me._PI_Notificationlogs
		End Get
		Set
			Me._PI_Notificationlogs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_INSPECTIONCOMMENT", Storage:="_INSPECTIONCOMMENTs", ThisKey:="AgendamentorId", OtherKey:="AGENDAMENTORID_CH_TBLAGENDAMENTOR")>  _
	Public Property INSPECTIONCOMMENTs() As EntitySet(Of INSPECTIONCOMMENT)
		Get
			Return Me._INSPECTIONCOMMENTs
		End Get
		Set
			Me._INSPECTIONCOMMENTs.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ScheduleConfirmationLetter", Storage:="_PI_ScheduleConfirmationLetters", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_ScheduleConfirmationLetters() As EntitySet(Of PI_ScheduleConfirmationLetter)
		Get
			Return Me._PI_ScheduleConfirmationLetters
		End Get
		Set
			Me._PI_ScheduleConfirmationLetters.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_InspectionLetter", Storage:="_PI_InspectionLetters", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_CH_tblagendamentor")>  _
	Public Property PI_InspectionLetters() As EntitySet(Of PI_InspectionLetter)
		Get
			Return Me._PI_InspectionLetters
		End Get
		Set
			Me._PI_InspectionLetters.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_InspectionCommunication_Log", Storage:="_PI_InspectionCommunication_Logs", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_CH_tblagendamentor")>  _
	Public Property PI_InspectionCommunication_Logs() As EntitySet(Of PI_InspectionCommunication_Log)
		Get
			Return Me._PI_InspectionCommunication_Logs
		End Get
		Set
			Me._PI_InspectionCommunication_Logs.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' The child key is ScheduleID here and ScheduleId on PI_ERP_Stagings. Both still join on this
	''' row's AgendamentorId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ActivityTracker", Storage:="_PI_ActivityTrackers", ThisKey:="AgendamentorId", OtherKey:="ScheduleID")>  _
	Public Property PI_ActivityTrackers() As EntitySet(Of PI_ActivityTracker)
		Get
			Return Me._PI_ActivityTrackers
		End Get
		Set
			Me._PI_ActivityTrackers.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ERP_Staging", Storage:="_PI_ERP_Stagings", ThisKey:="AgendamentorId", OtherKey:="ScheduleId")>  _
	Public Property PI_ERP_Stagings() As EntitySet(Of PI_ERP_Staging)
		Get
			Return Me._PI_ERP_Stagings
		End Get
		Set
			Me._PI_ERP_Stagings.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ChecklistExecution", Storage:="_PI_ChecklistExecutions", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_ChecklistExecutions() As EntitySet(Of PI_ChecklistExecution)
		Get
			Return Me._PI_ChecklistExecutions
		End Get
		Set
			Me._PI_ChecklistExecutions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_Transactions() As EntitySet(Of PI_Transaction)
		Get
			Return Me._PI_Transactions
		End Get
		Set
			Me._PI_Transactions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_DocumentHeader", Storage:="_PI_DocumentHeaders", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_DormeVelAgendamentor")>  _
	Public Property PI_DocumentHeaders() As EntitySet(Of PI_DocumentHeader)
		Get
			Return Me._PI_DocumentHeaders
		End Get
		Set
			Me._PI_DocumentHeaders.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId_CH_tblagendamentor")>  _
	Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
		Get
			Return Me._PI_InspectionCommunications
		End Get
		Set
			Me._PI_InspectionCommunications.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as the one that holds the key: AgendamentorStatusId here points
	''' at the status row's AgendamentorStatusId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastAgendamentorStatus_DormeVelAgendamentor", Storage:="_DormeVelMastAgendamentorStatus", ThisKey:="AgendamentorStatusId", OtherKey:="AgendamentorStatusId", IsForeignKey:=true)>  _
	Public Property DormeVelMastAgendamentorStatus() As DormeVelMastAgendamentorStatus
		Get
			' On a tracked entity this read may run a deferred load. After that load
			' HasLoadedOrAssignedValue is true, so merely reading this property makes the
			' AgendamentorStatusId setter throw on later changes.
			Return Me._DormeVelMastAgendamentorStatus.Entity
		End Get
		Set
			' Navigation setter for the status row. The same shape repeats for every foreign-key
			' reference below. It keeps three things in step: this side's EntityRef, the old and
			' new parents' DormeVelAgendamentors collections, and the scalar key column. Changing
			' the order of the steps risks loops or a key that disagrees with the reference.
			Dim previousValue As DormeVelMastAgendamentorStatus = Me._DormeVelMastAgendamentorStatus.Entity
			' The second clause lets a first assignment through even when it matches. For example,
			' on a new instance, assigning Nothing finds previousValue Nothing and equal, but the
			' reference is not yet assigned, so the body runs: it marks the reference assigned and
			' sets the key to 0.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastAgendamentorStatus.HasLoadedOrAssignedValue = false)) Then
				' Changing is raised before any state moves, so the context can capture the
				' original key value before it is overwritten below.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before Remove. If the old parent's collection calls
					' back into this setter during Remove, the callback finds previousValue
					' already Nothing and does not remove the row a second time.
					Me._DormeVelMastAgendamentorStatus.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._DormeVelMastAgendamentorStatus.Entity = value
				If (Not (value) Is Nothing) Then
					' Add runs after Entity has been set to value. If the new parent's collection
					' assigns this property again, previousValue equals value and the reference is
					' loaded, so the guard stops the recursion.
					value.DormeVelAgendamentors.Add(Me)
					' The key field is written directly, not through AgendamentorStatusId. This
					' bypasses that setter's guard, which would throw now that the reference is
					' assigned, and it also means listeners get no AgendamentorStatusId change
					' event, only one for DormeVelMastAgendamentorStatus.
					Me._AgendamentorStatusId = value.AgendamentorStatusId
				Else
					' CType(Nothing, Integer) is 0, so clearing the status leaves the NOT NULL key
					' at 0, and 0 is submitted unless a new status is assigned.
					Me._AgendamentorStatusId = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastAgendamentorStatus")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This association joins ScheduledTechnicoId to EmployeeId and keeps the employee's
	''' DormeVelAgendamentors collection in step. DormeVelEmployeeBasic1 and 2 use
	''' DormeVelAgendamentors1 and 2. Swapping those names would put this row in the wrong list on
	''' the employee.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor", Storage:="_DormeVelEmployeeBasic", ThisKey:="ScheduledTechnicoId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ScheduledTechnicoId = value.EmployeeId
				Else
					' The nullable key becomes Nothing, so clearing the reference writes NULL to
					' ScheduledTechnicoId.
					Me._ScheduledTechnicoId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The salesman reference updates DormeVelAgendamentors1 on the old and new employee, not
	''' DormeVelAgendamentors.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor1", Storage:="_DormeVelEmployeeBasic1", ThisKey:="ID_EmployeeBasic_Salesman", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic1() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic1.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic1.Entity = Nothing
					previousValue.DormeVelAgendamentors1.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors1.Add(Me)
					Me._ID_EmployeeBasic_Salesman = value.EmployeeId
				Else
					Me._ID_EmployeeBasic_Salesman = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic1")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey is ID_Establishment_InvoiceAddress and OtherKey is the establishment's ID, both
	''' Long. The same key, reference and collection steps apply as in the status setter above.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Establishment_DormeVelAgendamentor", Storage:="_PI_Establishment", ThisKey:="ID_Establishment_InvoiceAddress", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Establishment() As PI_Establishment
		Get
			Return Me._PI_Establishment.Entity
		End Get
		Set
			Dim previousValue As PI_Establishment = Me._PI_Establishment.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Establishment.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Establishment.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._PI_Establishment.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					' The ID is copied at the moment of assignment. For example, assigning an
					' establishment whose ID is 42 sets the key to 42 with no change event for the
					' key. If the establishment is new and has no ID yet, whatever ID holds now is
					' copied.
					Me._ID_Establishment_InvoiceAddress = value.ID
				Else
					Me._ID_Establishment_InvoiceAddress = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Establishment")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins ID_PI_Entity_Distributor to the entity's ID. Clearing it writes NULL to
	''' that key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Entity_DormeVelAgendamentor", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity_Distributor", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Entity() As PI_Entity
		Get
			Return Me._PI_Entity.Entity
		End Get
		Set
			Dim previousValue As PI_Entity = Me._PI_Entity.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Entity.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._PI_Entity.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ID_PI_Entity_Distributor = value.ID
				Else
					Me._ID_PI_Entity_Distributor = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_Entity")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins ID_PI_RequestType to the request type's ID, following the same order of
	''' steps as the references above.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_RequestType_DormeVelAgendamentor", Storage:="_PI_RequestType", ThisKey:="ID_PI_RequestType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_RequestType() As PI_RequestType
		Get
			Return Me._PI_RequestType.Entity
		End Get
		Set
			Dim previousValue As PI_RequestType = Me._PI_RequestType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_RequestType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_RequestType.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._PI_RequestType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ID_PI_RequestType = value.ID
				Else
					Me._ID_PI_RequestType = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_RequestType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins ProjectId to the project's ProjectId. Clearing it sets the nullable key
	''' to Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_DormeVelAgendamentor", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ProjectId = value.ProjectId
				Else
					Me._ProjectId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins ProjectObjectId to the object's ProjectObjectId. The key is NOT NULL,
	''' so clearing the reference leaves it at 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectObject_DormeVelAgendamentor", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ProjectObjectId = value.ProjectObjectId
				Else
					Me._ProjectObjectId = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins ProjectServiceId to the service's ProjectServiceId. Clearing it writes
	''' NULL.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectService_DormeVelAgendamentor", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectService() As DormeVelProjectService
		Get
			Return Me._DormeVelProjectService.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectService = Me._DormeVelProjectService.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectService.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectService.Entity = Nothing
					previousValue.DormeVelAgendamentors.Remove(Me)
				End If
				Me._DormeVelProjectService.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors.Add(Me)
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					Me._ProjectServiceId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectService")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This reference joins TechnicoId to EmployeeId and keeps the employee's
	''' DormeVelAgendamentors2 collection in step.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_DormeVelAgendamentor2", Storage:="_DormeVelEmployeeBasic2", ThisKey:="TechnicoId", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic2() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic2.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic2.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic2.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic2.Entity = Nothing
					previousValue.DormeVelAgendamentors2.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic2.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelAgendamentors2.Add(Me)
					' TechnicoId follows DormeVelEmployeeBasic2. Assigning DormeVelEmployeeBasic
					' changes ScheduledTechnicoId, not this key.
					Me._TechnicoId = value.EmployeeId
				Else
					Me._TechnicoId = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic2")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The context subscribes to PropertyChanging when it starts tracking this entity. With no
	''' subscriber attached, every SendPropertyChanging call does nothing.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' PropertyChangingEvent is the hidden delegate field that VB creates for the event, and the
	''' test skips raising when no handler is attached. The method is Overridable: an override that
	''' does not call the base stops the changing notifications from every setter and callback in
	''' this class.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Each call builds a new args object carrying the given name. Scalar setters pass their own
	''' property name, while navigation setters pass only the navigation name, never the key name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The Timings EntitySet calls this when an item is added. The method raises changing on this
	''' parent first, then assigns Me to the child's DormeVelAgendamentor so the child side of the
	''' association matches the collection.
	''' </summary>
	Private Sub attach_DormeVelAgendamentorTimings(ByVal entity As DormeVelAgendamentorTiming)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	''' <summary>
	''' The EntitySet calls this when an item is removed, and it sets the child's back-reference to
	''' Nothing. Nothing in this callback deletes the child; the child's own property decides what
	''' happens to its key.
	''' </summary>
	Private Sub detach_DormeVelAgendamentorTimings(ByVal entity As DormeVelAgendamentorTiming)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	''' <summary>
	''' This callback must set DormeVelAgendamentor1 to match the association this set belongs to.
	''' Pointing it at DormeVelAgendamentor would attach the child through the first association
	''' instead.
	''' </summary>
	Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor1 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor1 = Nothing
	End Sub
	
	''' <summary>
	''' The third set pairs with DormeVelAgendamentor2 on the child. Its attach and detach callbacks
	''' must both use that same property.
	''' </summary>
	Private Sub attach_DormeVelServiceExecutions2(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor2 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions2(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor2 = Nothing
	End Sub
	
	Private Sub attach_PI_AdHocExecutions(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_AdHocExecutions(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	''' <summary>
	''' The second ad hoc set pairs with DormeVelAgendamentor1 on the child, in the same way as the
	''' second service execution set.
	''' </summary>
	Private Sub attach_PI_AdHocExecutions1(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor1 = Me
	End Sub
	
	Private Sub detach_PI_AdHocExecutions1(ByVal entity As PI_AdHocExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor1 = Nothing
	End Sub
	
	Private Sub attach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_INSP_IMPORT_DETAILs(ByVal entity As PI_INSP_IMPORT_DETAIL)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_Notificationlogs(ByVal entity As PI_Notificationlog)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_Notificationlogs(ByVal entity As PI_Notificationlog)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_INSPECTIONCOMMENTs(ByVal entity As INSPECTIONCOMMENT)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_ScheduleConfirmationLetters(ByVal entity As PI_ScheduleConfirmationLetter)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_ScheduleConfirmationLetters(ByVal entity As PI_ScheduleConfirmationLetter)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionLetters(ByVal entity As PI_InspectionLetter)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_InspectionLetters(ByVal entity As PI_InspectionLetter)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionCommunication_Logs(ByVal entity As PI_InspectionCommunication_Log)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunication_Logs(ByVal entity As PI_InspectionCommunication_Log)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	''' <summary>
	''' PI_ActivityTracker joins through ScheduleID, but the callback still goes through the child's
	''' DormeVelAgendamentor property rather than writing the key.
	''' </summary>
	Private Sub attach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_ActivityTrackers(ByVal entity As PI_ActivityTracker)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_ERP_Stagings(ByVal entity As PI_ERP_Staging)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_ERP_Stagings(ByVal entity As PI_ERP_Staging)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutions(ByVal entity As PI_ChecklistExecution)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	Private Sub attach_PI_DocumentHeaders(ByVal entity As PI_DocumentHeader)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_DocumentHeaders(ByVal entity As PI_DocumentHeader)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
	
	''' <summary>
	''' Each collection created in New has exactly one attach and detach pair in this class. A new
	''' collection needs both callbacks, a constructor line and an association property.
	''' </summary>
	Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Me
	End Sub
	
	Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
		Me.SendPropertyChanging
		entity.DormeVelAgendamentor = Nothing
	End Sub
End Class
