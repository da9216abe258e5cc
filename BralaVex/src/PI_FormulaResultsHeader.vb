' Maps one row of dbo.PI_FormulaResultsHeader for LINQ to SQL. The row holds a nullable result
' value, audit fields, and keys to a formula header, a client and a business vertical. Scalar
' setters raise PropertyChanging before a real change and PropertyChanged after it, so a data
' context can track edits. Each foreign key has an EntityRef kept in step with its key column: the
' reference setter writes the key, and the key setter refuses a change once the reference is
' loaded or assigned. Two EntitySet collections of child rows call back into attach and detach
' methods that point each child at this header or clear it.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.Collections.Generic
Imports System.ComponentModel

<Table(Name:="dbo.PI_FormulaResultsHeader")> _
Public Class PI_FormulaResultsHeader
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance is reused for every PropertyChanging this class raises, on any object,
	''' so the changing notification never names the property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ID_PI_FormulaHeader As Long
	
	Private _ResultValue As System.Nullable(Of Decimal)
	
	Private _CreatorUserID As Integer
	
	Private _CreationDate As Date
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _ClientID_DormeVelClientBasic As System.Nullable(Of Integer)
	
	Private _ID_BusinessVerticals As System.Nullable(Of Long)
	
	Private _PI_FormulaResultsDetails As EntitySet(Of PI_FormulaResultsDetail)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	Private _BUSINESSVERTICAL As EntityRef(Of BUSINESSVERTICAL)
	
	Private _PI_FormulaHeader As EntityRef(Of PI_FormulaHeader)
	
	''' <summary>
	''' The EntitySet callbacks wired here make adding or removing a child in either collection
	''' update that child's back-reference through the attach and detach methods below.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_FormulaResultsDetails = New EntitySet(Of PI_FormulaResultsDetail)(AddressOf Me.attach_PI_FormulaResultsDetails, AddressOf Me.detach_PI_FormulaResultsDetails)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		Me._DormeVelClientBasic = New EntityRef(Of DormeVelClientBasic)
		Me._BUSINESSVERTICAL = New EntityRef(Of BUSINESSVERTICAL)
		Me._PI_FormulaHeader = New EntityRef(Of PI_FormulaHeader)
	End Sub
	
	''' <summary>
	''' The database generates the identity key, and AutoSync.OnInsert reads the generated value
	''' back into _ID after an insert.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Notifications fire only when the value actually differs, so assigning the current
			' value leaves change tracking untouched.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_FormulaHeader", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_FormulaHeader() As Long
		Get
			Return Me._ID_PI_FormulaHeader
		End Get
		Set
			If ((Me._ID_PI_FormulaHeader = value)  _
						= false) Then
				' After the PI_FormulaHeader reference has been loaded or assigned, the raw key is
				' locked. Change the header through the PI_FormulaHeader property, which rewrites
				' this key itself.
				If Me._PI_FormulaHeader.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_FormulaHeader = value
				Me.SendPropertyChanged("ID_PI_FormulaHeader")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ResultValue", DbType:="Decimal(16,3)")>  _
	Public Property ResultValue() As System.Nullable(Of Decimal)
		Get
			Return Me._ResultValue
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing against 2.5 as
			' different, so clearing an already empty value raises no events.
			If (Me._ResultValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ResultValue = value
				Me.SendPropertyChanged("ResultValue")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserID", DbType:="Int NOT NULL")>  _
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
	
	<Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>  _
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
	
	<Column(Storage:="_ModifierUserID", DbType:="Int")>  _
	Public Property ModifierUserID() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get
		Set
			If (Me._ModifierUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	<Column(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int")>  _
	Public Property ClientID_DormeVelClientBasic() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set
			If (Me._ClientID_DormeVelClientBasic.Equals(value) = false) Then
				' The key cannot change on its own once the client reference is loaded or
				' assigned. Set DormeVelClientBasic instead.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_BusinessVerticals", DbType:="BigInt")>  _
	Public Property ID_BusinessVerticals() As System.Nullable(Of Long)
		Get
			Return Me._ID_BusinessVerticals
		End Get
		Set
			If (Me._ID_BusinessVerticals.Equals(value) = false) Then
				' The same lock applies here: once BUSINESSVERTICAL holds a loaded or assigned
				' entity, only that property may change this key.
				If Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_BusinessVerticals = value
				Me.SendPropertyChanged("ID_BusinessVerticals")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Links this header's ID to ID_PI_FormulaResultsHeader on detail rows. The setter's Assign
	''' replaces the collection's contents, which runs the detach and attach callbacks for the rows
	''' removed and added.
	''' </summary>
	<Association(Name:="PI_FormulaResultsHeader_PI_FormulaResultsDetail", Storage:="_PI_FormulaResultsDetails", ThisKey:="ID", OtherKey:="ID_PI_FormulaResultsHeader")>  _
	Public Property PI_FormulaResultsDetails() As EntitySet(Of PI_FormulaResultsDetail)
		Get
			Return Me._PI_FormulaResultsDetails
		End Get
		Set
			Me._PI_FormulaResultsDetails.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' Same shape as the details collection. Checklist execution rows join on
	''' ID_PI_FormulaResultsHeader, and Assign drives the callbacks for this set.
	''' </summary>
	<Association(Name:="PI_FormulaResultsHeader_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_FormulaResultsHeader")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelClientBasic_PI_FormulaResultsHeader", Storage:="_DormeVelClientBasic", ThisKey:="ClientID_DormeVelClientBasic", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			' The body runs when the client differs, or when the reference was never loaded. That
			' way assigning Nothing to an untouched reference still marks it as assigned.
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Entity is cleared before the old client's collection drops this header. A
					' re-entrant set of this property during that removal then finds Nothing
					' already stored and does nothing.
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.PI_FormulaResultsHeaders.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_FormulaResultsHeaders.Add(Me)
					' The key is written to the field, not the property. The property's guard
					' would throw now that the reference is assigned.
					Me._ClientID_DormeVelClientBasic = value.ClientID
				Else
					Me._ClientID_DormeVelClientBasic = Nothing
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Association(Name:="BUSINESSVERTICAL_PI_FormulaResultsHeader", Storage:="_BUSINESSVERTICAL", ThisKey:="ID_BusinessVerticals", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property BUSINESSVERTICAL() As BUSINESSVERTICAL
		Get
			Return Me._BUSINESSVERTICAL.Entity
		End Get
		Set
			' Same sequence as the client reference: unlink from the old vertical, link to the new
			' one, then copy its ID into the nullable key, or Nothing when cleared.
			Dim previousValue As BUSINESSVERTICAL = Me._BUSINESSVERTICAL.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._BUSINESSVERTICAL.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._BUSINESSVERTICAL.Entity = Nothing
					previousValue.PI_FormulaResultsHeaders.Remove(Me)
				End If
				Me._BUSINESSVERTICAL.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_FormulaResultsHeaders.Add(Me)
					Me._ID_BusinessVerticals = value.ID
				Else
					Me._ID_BusinessVerticals = Nothing
				End If
				Me.SendPropertyChanged("BUSINESSVERTICAL")
			End If
		End Set
	End Property
	
	<Association(Name:="PI_FormulaHeader_PI_FormulaResultsHeader", Storage:="_PI_FormulaHeader", ThisKey:="ID_PI_FormulaHeader", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_FormulaHeader() As PI_FormulaHeader
		Get
			Return Me._PI_FormulaHeader.Entity
		End Get
		Set
			' Unlike the other two references, this key column is NOT NULL, so the clearing branch
			' below cannot store Nothing.
			Dim previousValue As PI_FormulaHeader = Me._PI_FormulaHeader.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_FormulaHeader.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_FormulaHeader.Entity = Nothing
					previousValue.PI_FormulaResultsHeaders.Remove(Me)
				End If
				Me._PI_FormulaHeader.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_FormulaResultsHeaders.Add(Me)
					Me._ID_PI_FormulaHeader = value.ID
				Else
					' CType(Nothing, Long) yields 0. Setting PI_FormulaHeader to Nothing therefore
					' leaves ID_PI_FormulaHeader at 0, not empty.
					Me._ID_PI_FormulaHeader = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("PI_FormulaHeader")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the backing delegate VB creates for the event. Checking it
		' avoids raising the event when nothing is subscribed.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the changing event, each call builds new args that carry the property name. For
	''' example, after ResultValue changes, listeners receive "ResultValue".
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Raises this header's changing event, then points the added detail row at this header, so the
	''' child's side of the association matches the collection.
	''' </summary>
	Private Sub attach_PI_FormulaResultsDetails(ByVal entity As PI_FormulaResultsDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaResultsHeader = Me
	End Sub
	
	''' <summary>
	''' Clears the removed detail row's back-reference, after raising this header's changing event.
	''' </summary>
	Private Sub detach_PI_FormulaResultsDetails(ByVal entity As PI_FormulaResultsDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaResultsHeader = Nothing
	End Sub
	
	''' <summary>
	''' Mirrors the detail attach for checklist execution rows, pointing the added row at this
	''' header.
	''' </summary>
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaResultsHeader = Me
	End Sub
	
	''' <summary>
	''' Clears the checklist execution row's back-reference when it leaves this header's collection.
	''' </summary>
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_FormulaResultsHeader = Nothing
	End Sub
End Class
