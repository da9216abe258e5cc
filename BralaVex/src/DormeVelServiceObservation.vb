' Maps rows of dbo.DormeVelServiceObservation to objects for LINQ to SQL, with each column exposed
' as a property that notifies listeners before and after a real change. The nullable
' IDObservationMaster key and the PI_TblMastObservation reference are kept in step. Setting the
' reference rewrites the key and moves this row between the parents' DormeVelServiceObservations
' collections. Setting the key directly is refused once the reference has been loaded or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelServiceObservation")>  _
Public Class DormeVelServiceObservation
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every PropertyChanging event; its empty name reports no
	''' particular property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _CodeServiceExecution As String
	
	Private _IDObservationMaster As System.Nullable(Of Integer)
	
	Private _Observation As String
	
	Private _RowId As System.Nullable(Of Integer)
	
	Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation)
	
	Public Sub New()
		MyBase.New
		' The reference starts with nothing loaded or assigned, so IDObservationMaster can be set
		' directly until the association is first touched.
		Me._PI_TblMastObservation = New EntityRef(Of PI_TblMastObservation)
	End Sub
	
	''' <summary>
	''' The database generates this value, and AutoSync.OnInsert copies it back into _ID after an
	''' insert.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Setting the current value raises no events and marks nothing as changed.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
    End Property
	
	<Column(Storage:="_CodeServiceExecution", DbType:="Char(10)")>  _
	Public Property CodeServiceExecution() As String
		Get
			Return Me._CodeServiceExecution
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, but Nothing and an empty
			' string still count as different.
			If (String.Equals(Me._CodeServiceExecution, value) = false) Then
				Me.SendPropertyChanging
				Me._CodeServiceExecution = value
				Me.SendPropertyChanged("CodeServiceExecution")
			End If
		End Set
    End Property
	
	<Column(Storage:="_IDObservationMaster", DbType:="Int")>  _
	Public Property IDObservationMaster() As System.Nullable(Of Integer)
		Get
			Return Me._IDObservationMaster
		End Get
		Set
			' Nullable Equals treats two Nothing values as equal, while Nothing and 0 differ.
			If (Me._IDObservationMaster.Equals(value) = false) Then
				' Once the reference is loaded or assigned, a raw key change would contradict it,
				' so the key must then be changed through PI_TblMastObservation.
				If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._IDObservationMaster = value
				Me.SendPropertyChanged("IDObservationMaster")
			End If
		End Set
    End Property
	
	<Column(Storage:="_Observation", DbType:="VarChar(500)")>  _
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
	
	<Column(Storage:="_RowId", DbType:="Int")>  _
	Public Property RowId() As System.Nullable(Of Integer)
		Get
			Return Me._RowId
		End Get
		Set
			If (Me._RowId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RowId = value
				Me.SendPropertyChanged("RowId")
			End If
		End Set
    End Property
	
	<Association(Name:="PI_TblMastObservation_DormeVelServiceObservation", Storage:="_PI_TblMastObservation", ThisKey:="IDObservationMaster", OtherKey:="ObserId", IsForeignKey:=true)>  _
	Public Property PI_TblMastObservation() As PI_TblMastObservation
		Get
			Return Me._PI_TblMastObservation.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
			' The second condition lets the first assignment go through even when it equals the
			' current value (for example Nothing), so the reference becomes marked as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The entity is cleared before Remove, so a re-entrant call to this setter with
				' Nothing finds equal values on an assigned reference and does nothing.
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastObservation.Entity = Nothing
					previousValue.DormeVelServiceObservations.Remove(Me)
				End If
				Me._PI_TblMastObservation.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceObservations.Add(Me)
					' The key follows the new parent: a parent with ObserId 7 gives
					' IDObservationMaster 7. The field is written directly, so no
					' IDObservationMaster events are raised.
					Me._IDObservationMaster = value.ObserId
				Else
					Me._IDObservationMaster = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMastObservation")
			End If
		End Set
    End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' With no subscribers, nothing is raised.
	''' </summary>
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
