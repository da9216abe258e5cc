' Maps one row of dbo.PI_TblObservationDetails to an object for LINQ to SQL, each property bound
' to a column through its backing field. Setters raise PropertyChanging, store the value and raise
' PropertyChanged only when the value actually differs. ObserId_PI_TblMastObservation holds the
' parent's ObserId, and the PI_TblMastObservation reference setter keeps that key, and the
' parent's PI_TblObservationDetails collection, in step with the assigned parent.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblObservationDetails")> _
Public Class PI_TblObservationDetail
	Implements INotifyPropertyChanging, INotifyPropertyChanged

	''' <summary>
	''' Shared across all instances, since PropertyChanging is raised with an empty name and the
	''' arguments never vary.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

	Private _ID As Integer
	Private _ObserId_PI_TblMastObservation As Integer
	Private _ListItem As String
	Private _CreatorUserID As System.Nullable(Of Integer)
	Private _CreationDate As System.Nullable(Of DateTime)
	Private _ModifierUserID As System.Nullable(Of Integer)
	Private _ModifiedDate As System.Nullable(Of DateTime)
	''' <summary>
	''' Parent reference joined from ObserId_PI_TblMastObservation to the parent's ObserId column.
	''' </summary>
	Private _PI_TblMastObservation As EntityRef(Of PI_TblMastObservation)

	Public Sub New()
		' Starts with no loaded or assigned parent, which keeps the key column writable.
		Me._PI_TblMastObservation = CType(Nothing, EntityRef(Of PI_TblMastObservation))
	End Sub


	''' <summary>
	''' AutoSync.OnInsert reads the identity value back into _ID after insertion.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get

		Set(ByVal value As Integer)
			If ((Me._ID = value) _
						= False) Then
				Me.SendPropertyChanging()
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObserId_PI_TblMastObservation", DbType:="Int NOT NULL")> _
	Public Property ObserId_PI_TblMastObservation() As Integer
		Get
			Return Me._ObserId_PI_TblMastObservation
		End Get

		Set(ByVal value As Integer)
			If ((Me._ObserId_PI_TblMastObservation = value) _
						= False) Then
				' Direct key edits are refused once a parent is loaded or assigned; the key then
				' changes only by assigning a different parent below.
				If Me._PI_TblMastObservation.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._ObserId_PI_TblMastObservation = value
				Me.SendPropertyChanged("ObserId_PI_TblMastObservation")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ListItem", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
	Public Property ListItem() As String
		Get
			Return Me._ListItem
		End Get

		Set(ByVal value As String)
			If (String.Equals(Me._ListItem, value) = False) Then
				Me.SendPropertyChanging()
				Me._ListItem = value
				Me.SendPropertyChanged("ListItem")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")> _
	Public Property CreatorUserID() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get

		Set(ByVal value As System.Nullable(Of Integer))
			' Nullable Equals counts Nothing to Nothing as no change and Nothing to 5 as a change.
			If (Me._CreatorUserID.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")> _
	Public Property CreationDate() As System.Nullable(Of DateTime)
		Get
			Return Me._CreationDate
		End Get

		Set(ByVal value As System.Nullable(Of DateTime))
			If (Me._CreationDate.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")> _
	Public Property ModifierUserID() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get

		Set(ByVal value As System.Nullable(Of Integer))
			If (Me._ModifierUserID.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")> _
	Public Property ModifiedDate() As System.Nullable(Of DateTime)
		Get
			Return Me._ModifiedDate
		End Get

		Set(ByVal value As System.Nullable(Of DateTime))
			If (Me._ModifiedDate.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
		End Set
	End Property


	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastObservation_PI_TblObservationDetail", Storage:="_PI_TblMastObservation", ThisKey:="ObserId_PI_TblMastObservation", OtherKey:="ObserId", IsForeignKey:=True)> _
	Public Property PI_TblMastObservation() As PI_TblMastObservation
		Get
			Return Me._PI_TblMastObservation.Entity
		End Get

		Set(ByVal value As PI_TblMastObservation)
			Dim previousValue As PI_TblMastObservation = Me._PI_TblMastObservation.Entity
			' A first assignment proceeds even if equal, so the reference becomes assigned and the
			' key setter starts refusing edits.
			If ((Object.Equals(previousValue, value) = False) _
						OrElse (Me._PI_TblMastObservation.HasLoadedOrAssignedValue = False)) Then
				Me.SendPropertyChanging()
				If (Not (previousValue) Is Nothing) Then
					' Detaching happens with the reference already cleared, so this row has no
					' parent while the old collection changes.
					Me._PI_TblMastObservation.Entity = Nothing
					previousValue.PI_TblObservationDetails.Remove(Me)
				End If
				Me._PI_TblMastObservation.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblObservationDetails.Add(Me)
					' Bypasses the key property, which would now throw. For example, reassigning
					' from parent ObserId 4 to 9 moves the row between collections and stores 9.
					Me._ObserId_PI_TblMastObservation = value.ObserId
				Else
					' Nothing assigned to an Integer stores 0, because the field cannot hold a
					' null for the Int NOT NULL column.
					Me._ObserId_PI_TblMastObservation = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMastObservation")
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

	''' <summary>
	''' Sends the changed property's name so listeners can tell which member moved.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
