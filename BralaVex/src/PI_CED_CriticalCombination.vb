' Maps rows of dbo.PI_CED_CriticalCombination to LINQ to SQL objects that tie together one
' checklist execution, one execution detail, one pass cutoff configuration, one corrective actions
' group and one corrective actions entry, with a creator, a creation date and a comment. Each of
' the five links is kept both as a key column and as an EntityRef. A reference setter updates its
' key and moves this object between the matching parents' PI_CED_CriticalCombinations collections;
' a key setter given a different value throws once its reference is loaded or assigned. Every
' write raises PropertyChanging before the field changes and PropertyChanged after it, and scalar
' setters skip equal values.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.PI_CED_CriticalCombination")> _
Public Class PI_CED_CriticalCombination
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One instance is shared across all objects, so PropertyChanging never says which member is
	''' changing.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	''' <summary>
	''' ID_PI_ChecklistExecution, ID_PI_ChecklistExecutionDetails and ID_PI_PassCutoffConfiguration
	''' are BigInt (Long); the two corrective-action keys are Int (Integer).
	''' </summary>
	Private _ID_PI_ChecklistExecution As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _ID_PI_PassCutoffConfiguration As Long
	
	Private _ID_PI_CorrectiveActionsGroup As Integer
	
	Private _ID_PI_TblCorrectiveActions As Integer
	
	Private _CreatorUserID As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _Comment As String
	
	''' <summary>
	''' There are five EntityRefs, one per key above. Each holds the loaded parent object, and its
	''' state decides whether the matching key can still be set.
	''' </summary>
	Private _PI_CorrectiveActionsGroup As EntityRef(Of PI_CorrectiveActionsGroup)
	
	Private _PI_PassCutoffConfiguration As EntityRef(Of PI_PassCutoffConfiguration)
	
	Private _PI_TblCorrectiveActions As EntityRef(Of PI_TblCorrectiveActions)
	
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)
	
	''' <summary>
	''' Each CType(Nothing, ...) yields a default EntityRef with nothing loaded or assigned, which
	''' leaves all five keys writable on a new object.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_CorrectiveActionsGroup = CType(Nothing,EntityRef(Of PI_CorrectiveActionsGroup))
		Me._PI_PassCutoffConfiguration = CType(Nothing,EntityRef(Of PI_PassCutoffConfiguration))
		Me._PI_TblCorrectiveActions = CType(Nothing,EntityRef(Of PI_TblCorrectiveActions))
		Me._PI_ChecklistExecution = CType(Nothing,EntityRef(Of PI_ChecklistExecution))
		Me._PI_ChecklistExecutionDetail = CType(Nothing,EntityRef(Of PI_ChecklistExecutionDetail))
	End Sub
	
	''' <summary>
	''' IsDbGenerated keeps ID out of the INSERT, and AutoSync.OnInsert reads the new identity back
	''' into _ID after the row is inserted.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set
			' Equal values return without raising either event.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				' Guarded by _PI_ChecklistExecution: after that reference is loaded or assigned, a
				' new key would point at a different row than the object held, so the setter
				' throws instead.
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				' This key, named with Details, is guarded by the reference
				' _PI_ChecklistExecutionDetail; the association below pairs the two through
				' ThisKey.
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_PassCutoffConfiguration", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_PassCutoffConfiguration() As Long
		Get
			Return Me._ID_PI_PassCutoffConfiguration
		End Get
		Set
			If ((Me._ID_PI_PassCutoffConfiguration = value)  _
						= false) Then
				' The pass cutoff link has the same guard. On a new object, setting this key to 12
				' before any reference is touched succeeds and raises the usual events.
				If Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_PassCutoffConfiguration = value
				Me.SendPropertyChanged("ID_PI_PassCutoffConfiguration")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_CorrectiveActionsGroup", DbType:="Int NOT NULL")>  _
	Public Property ID_PI_CorrectiveActionsGroup() As Integer
		Get
			Return Me._ID_PI_CorrectiveActionsGroup
		End Get
		Set
			If ((Me._ID_PI_CorrectiveActionsGroup = value)  _
						= false) Then
				If Me._PI_CorrectiveActionsGroup.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_CorrectiveActionsGroup = value
				Me.SendPropertyChanged("ID_PI_CorrectiveActionsGroup")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_TblCorrectiveActions", DbType:="Int NOT NULL")>  _
	Public Property ID_PI_TblCorrectiveActions() As Integer
		Get
			Return Me._ID_PI_TblCorrectiveActions
		End Get
		Set
			If ((Me._ID_PI_TblCorrectiveActions = value)  _
						= false) Then
				If Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_TblCorrectiveActions = value
				Me.SendPropertyChanged("ID_PI_TblCorrectiveActions")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserID", DbType:="Int")>  _
	Public Property CreatorUserID() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get
		Set
			' Nullable Equals treats Nothing against Nothing as equal, so clearing an empty
			' creator raises no events, while going from 3 to Nothing does.
			If (Me._CreatorUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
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
	
	<Column(Storage:="_Comment", DbType:="NVarChar(2000)")>  _
	Public Property Comment() As String
		Get
			Return Me._Comment
		End Get
		Set
			' Shared String.Equals tolerates Nothing and is case-sensitive, so a value is written
			' only if it differs in some character or in being Nothing. The 2000-character limit
			' belongs to the column and is not checked here.
			If (String.Equals(Me._Comment, value) = false) Then
				Me.SendPropertyChanging
				Me._Comment = value
				Me.SendPropertyChanged("Comment")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey is ID_PI_CorrectiveActionsGroup and OtherKey is the group's ID; IsForeignKey puts
	''' the key column on this side.
	''' </summary>
	<Association(Name:="PI_CorrectiveActionsGroup_PI_CED_CriticalCombination", Storage:="_PI_CorrectiveActionsGroup", ThisKey:="ID_PI_CorrectiveActionsGroup", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_CorrectiveActionsGroup() As PI_CorrectiveActionsGroup
		Get
			Return Me._PI_CorrectiveActionsGroup.Entity
		End Get
		Set
			Dim previousValue As PI_CorrectiveActionsGroup = Me._PI_CorrectiveActionsGroup.Entity
			' Passes on a real change or on the first assignment, even of Nothing or the same
			' group, so the reference becomes assigned and the key is set from it.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_CorrectiveActionsGroup.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' Clearing Entity before Remove(Me) means that if the removal calls back into this
				' setter with Nothing, the guard sees Nothing already assigned and stops the
				' recursion.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_CorrectiveActionsGroup.Entity = Nothing
					previousValue.PI_CED_CriticalCombinations.Remove(Me)
				End If
				Me._PI_CorrectiveActionsGroup.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_CriticalCombinations.Add(Me)
					' Set on the field because the key property would now throw. Assigning a group
					' whose ID is 4 leaves this object in that group's collection with
					' ID_PI_CorrectiveActionsGroup = 4.
					Me._ID_PI_CorrectiveActionsGroup = value.ID
				Else
					' Assigning Nothing resets the key to 0.
					Me._ID_PI_CorrectiveActionsGroup = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_CorrectiveActionsGroup")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same pattern as the group link, but the key is Long (BigInt).
	''' </summary>
	<Association(Name:="PI_PassCutoffConfiguration_PI_CED_CriticalCombination", Storage:="_PI_PassCutoffConfiguration", ThisKey:="ID_PI_PassCutoffConfiguration", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_PassCutoffConfiguration() As PI_PassCutoffConfiguration
		Get
			Return Me._PI_PassCutoffConfiguration.Entity
		End Get
		Set
			Dim previousValue As PI_PassCutoffConfiguration = Me._PI_PassCutoffConfiguration.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_PassCutoffConfiguration.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_PassCutoffConfiguration.Entity = Nothing
					previousValue.PI_CED_CriticalCombinations.Remove(Me)
				End If
				Me._PI_PassCutoffConfiguration.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_CriticalCombinations.Add(Me)
					Me._ID_PI_PassCutoffConfiguration = value.ID
				Else
					' CType(Nothing, Long) is 0, so detaching the cutoff configuration leaves the
					' key at 0.
					Me._ID_PI_PassCutoffConfiguration = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_PassCutoffConfiguration")
			End If
		End Set
	End Property
	
	''' <summary>
	''' OtherKey is Id, not ID; it names the member on PI_TblCorrectiveActions that this key
	''' matches.
	''' </summary>
	<Association(Name:="PI_TblCorrectiveActions_PI_CED_CriticalCombination", Storage:="_PI_TblCorrectiveActions", ThisKey:="ID_PI_TblCorrectiveActions", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_TblCorrectiveActions() As PI_TblCorrectiveActions
		Get
			Return Me._PI_TblCorrectiveActions.Entity
		End Get
		Set
			Dim previousValue As PI_TblCorrectiveActions = Me._PI_TblCorrectiveActions.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblCorrectiveActions.Entity = Nothing
					previousValue.PI_CED_CriticalCombinations.Remove(Me)
				End If
				Me._PI_TblCorrectiveActions.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_CriticalCombinations.Add(Me)
					' Read from value.Id to match that OtherKey.
					Me._ID_PI_TblCorrectiveActions = value.Id
				Else
					Me._ID_PI_TblCorrectiveActions = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblCorrectiveActions")
			End If
		End Set
	End Property
	
	''' <summary>
	''' This is the execution link, with a Long key. Any call back from Add(Me) with the same
	''' execution stops at the guard, because previousValue already equals value.
	''' </summary>
	<Association(Name:="PI_ChecklistExecution_PI_CED_CriticalCombination", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_CED_CriticalCombinations.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_CriticalCombinations.Add(Me)
					' For example, an execution with ID 1001 sets ID_PI_ChecklistExecution to 1001
					' and adds this object to its PI_CED_CriticalCombinations.
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The reference PI_ChecklistExecutionDetail is tied by ThisKey to
	''' ID_PI_ChecklistExecutionDetails; both names must stay matched when either is changed.
	''' </summary>
	<Association(Name:="PI_ChecklistExecutionDetail_PI_CED_CriticalCombination", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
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
					previousValue.PI_CED_CriticalCombinations.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_CriticalCombinations.Add(Me)
					' Written directly to the field, as in the other references, because the key
					' property would throw here.
					Me._ID_PI_ChecklistExecutionDetails = value.ID
				Else
					Me._ID_PI_ChecklistExecutionDetails = CType(Nothing,Long)
				End If
				' No separate change event is raised for ID_PI_ChecklistExecutionDetails; this
				' pair covers both.
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Called before each write so that listeners, including LINQ to SQL's change tracking, can
	''' still read the old values.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Creates new args on each call so that PropertyChanged carries the member name.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
