''' <summary>
''' Maps one row of the dbo.PI_FormulaDetails table for LINQ to SQL. Each row holds a
''' single-character expression, a text value and audit columns, and sits under a parent
''' PI_FormulaHeader and over a set of PI_FormulaResultsDetail rows. Every column setter compares
''' the old and new values, and only when they differ does it raise PropertyChanging, store the
''' field and raise PropertyChanged, so a DataContext can track edits. The two associations keep
''' both sides consistent: setting PI_FormulaHeader moves this row between the headers'
''' PI_FormulaDetails collections and copies the header's ID into the foreign key. The result-detail
''' set calls attach and detach so each child points back at this row.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_FormulaDetails")> _
Public Class PI_FormulaDetail
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Shared by all instances and passed with every PropertyChanging event; its empty property
	''' name tells listeners that the object is about to change but not which member.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_FormulaHeader As Long
	
	Private _Expressions As Char
	
	Private _Value As String
	
	Private _CreatorUserID As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Child rows whose ID_PI_FormulaDetails matches this ID; the constructor wires it to attach
	''' and detach, so adding or removing a child also updates that child's back-reference.
	''' </summary>
	Private _PI_FormulaResultsDetails As Global.System.Data.Linq.EntitySet(Of PI_FormulaResultsDetail)
	
	''' <summary>
	''' Holds the loaded or assigned parent; its HasLoadedOrAssignedValue flag is what blocks direct
	''' writes to ID_PI_FormulaHeader.
	''' </summary>
	Private _PI_FormulaHeader As Global.System.Data.Linq.EntityRef(Of PI_FormulaHeader)
	
    Public Sub New()
		MyBase.New
		' Both association holders are created here because their getters hand back these fields
		' directly and would otherwise return Nothing.
		Me._PI_FormulaResultsDetails = New Global.System.Data.Linq.EntitySet(Of PI_FormulaResultsDetail)(AddressOf Me.attach_PI_FormulaResultsDetails, AddressOf Me.detach_PI_FormulaResultsDetails)
		Me._PI_FormulaHeader = New Global.System.Data.Linq.EntityRef(Of PI_FormulaHeader)
	End Sub
	
	''' <summary>
	''' Identity column: a new row holds 0, the Long default, until the database assigns a value,
	''' which AutoSync.OnInsert copies back after the insert.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_FormulaHeader", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_FormulaHeader() As Long
		Get
			Return Me._ID_PI_FormulaHeader
		End Get
		Set
			If ((Me._ID_PI_FormulaHeader = value)  _
						= false) Then
				' Once a header object is loaded or assigned, the key must be changed through
				' PI_FormulaHeader, so a direct write throws instead of letting the key and the
				' object disagree.
				If Me._PI_FormulaHeader.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ID_PI_FormulaHeader = value
				Me.SendPropertyChanged("ID_PI_FormulaHeader")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Expressions", DbType:="Char(1) NOT NULL")>  _
	Public Property Expressions() As Char
		Get
			Return Me._Expressions
		End Get
		Set
			If ((Me._Expressions = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Expressions = value
				Me.SendPropertyChanged("Expressions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Value", DbType:="VarChar(50)")>  _
	Public Property Value() As String
		Get
			Return Me._Value
		End Get
		Set
			' String.Equals treats two Nothing values as equal but Nothing and "" as different, so
			' replacing Nothing with an empty string still raises both events.
			If (String.Equals(Me._Value, value) = false) Then
				Me.SendPropertyChanging
				Me._Value = value
				Me.SendPropertyChanged("Value")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>  _
	Public Property CreatorUserID() As Integer
		Get
			Return Me._CreatorUserID
		End Get
		Set
			If ((Me._CreatorUserID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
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
				Me.SendPropertyChanging
				Me._CreationDate = value
				Me.SendPropertyChanged("CreationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
	Public Property ModifierUserID() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get
		Set
			' Nullable Equals counts Nothing to Nothing as no change, while Nothing to 5 counts as
			' a change.
			If (Me._ModifierUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_FormulaDetail_PI_FormulaResultsDetail", Storage:="_PI_FormulaResultsDetails", ThisKey:="ID", OtherKey:="ID_PI_FormulaDetails")>  _
	Public Property PI_FormulaResultsDetails() As Global.System.Data.Linq.EntitySet(Of PI_FormulaResultsDetail)
		Get
			Return Me._PI_FormulaResultsDetails
		End Get
		Set
			' Assign replaces the contents of the existing EntitySet rather than swapping the
			' object, so the attach and detach callbacks from the constructor stay registered.
			Me._PI_FormulaResultsDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_FormulaHeader_PI_FormulaDetail", Storage:="_PI_FormulaHeader", ThisKey:="ID_PI_FormulaHeader", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_FormulaHeader() As PI_FormulaHeader
		Get
			Return Me._PI_FormulaHeader.Entity
		End Get
		Set
			Dim previousValue As PI_FormulaHeader = Me._PI_FormulaHeader.Entity
			' Also runs when both values are equal but nothing has been loaded or assigned yet, so
			' even a first assignment of Nothing is recorded.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_FormulaHeader.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the old header's collection is changed, so
					' any call back into this setter from that collection finds Nothing already
					' set and does no more.
					Me._PI_FormulaHeader.Entity = Nothing
					previousValue.PI_FormulaDetails.Remove(Me)
				End If
				Me._PI_FormulaHeader.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_FormulaDetails.Add(Me)
					' Written to the field, not the property, because the reference now has a
					' value and the property's check would throw; a header with ID 42 sets the key
					' to 42.
					Me._ID_PI_FormulaHeader = value.ID
				Else
					' With no header the key falls back to 0, because the column is NOT NULL and a
					' Long cannot hold Nothing.
					Me._ID_PI_FormulaHeader = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_FormulaHeader")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
	End Sub
	
	''' <summary>
	''' Runs when a child joins the set: it raises PropertyChanging on this row and then points the
	''' child here, and detach below does the reverse with Nothing.
	''' </summary>
	Private Sub attach_PI_FormulaResultsDetails(ByVal entity As PI_FormulaResultsDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaDetail = Me
	End Sub
	
	Private Sub detach_PI_FormulaResultsDetails(ByVal entity As PI_FormulaResultsDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaDetail = Nothing
	End Sub
End Class
