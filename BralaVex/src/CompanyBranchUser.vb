' Maps one row of dbo.CompanyBranchUsers for LINQ to SQL. The row ties an employee row to a client
' address row and records who created it and when. Every setter compares first and, only on a real
' change, raises PropertyChanging before writing and PropertyChanged after, which is how a
' DataContext tracks edits. Each foreign key integer is paired with an EntityRef. Assigning the
' reference rewrites the key and moves this object between the parents' CompanyBranchUsers
' collections, while the raw key setter refuses to run once that reference is loaded or assigned.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table([Name]:="dbo.CompanyBranchUsers")> _
Public Class CompanyBranchUser
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name serves every changing notification, so no
	''' argument object is allocated per edit; listeners learn only that something is about to
	''' change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _EmployeeId_DormeVelEmployeeBasics As Integer
	
	Private _ClientAddressId_DormeVelClientAddress As Integer
	
	Private _CreatorUserID As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Holds the employee entity, loaded on demand or assigned; HasLoadedOrAssignedValue separates
	''' a reference never touched from one deliberately set to Nothing.
	''' </summary>
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelClientAddress As EntityRef(Of DormeVelClientAddress)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)
		Me._DormeVelClientAddress = New EntityRef(Of DormeVelClientAddress)
	End Sub
	
	''' <summary>
	''' Identity column filled in by the database; AutoSync.OnInsert copies the generated value back
	''' after insert, so a new object reads 0 until changes are submitted.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set
			' Writing the current value again raises no events, so the change tracker records no
			' change.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int NOT NULL")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics() As Integer
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics
		End Get
		Set
			If ((Me._EmployeeId_DormeVelEmployeeBasics = value)  _
						= false) Then
				' A loaded or assigned employee reference already fixes this key, so changing the
				' raw id here would leave key and reference disagreeing. Set DormeVelEmployeeBasic
				' instead, which updates the key itself.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ClientAddressId_DormeVelClientAddress", DbType:="Int NOT NULL")>  _
	Public Property ClientAddressId_DormeVelClientAddress() As Integer
		Get
			Return Me._ClientAddressId_DormeVelClientAddress
		End Get
		Set
			If ((Me._ClientAddressId_DormeVelClientAddress = value)  _
						= false) Then
				' Same rule as the employee key: once the address reference is loaded or assigned,
				' change the address through DormeVelClientAddress.
				If Me._DormeVelClientAddress.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ClientAddressId_DormeVelClientAddress = value
				Me.SendPropertyChanged("ClientAddressId_DormeVelClientAddress")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserID", DbType:="Int")>  _
	Public Property CreatorUserID() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get
		Set
			' Nullable Equals treats Nothing as equal to Nothing, so clearing an empty value is
			' silent, while 5 against Nothing counts as a change.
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
	
	<Association(Name:="DormeVelEmployeeBasic_CompanyBranchUser", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' Runs when the entity differs or when the reference was never loaded or assigned, so
			' assigning Nothing to an untouched reference still marks it assigned and zeroes the
			' key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' The reference is cleared before leaving the old employee's collection, so if
				' that removal calls back into this setter it finds Nothing already stored and
				' stops.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.CompanyBranchUsers.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.CompanyBranchUsers.Add(Me)
					' The key is taken from the new parent, e.g. an employee with EmployeeId 42
					' sets this key to 42; writing the field directly bypasses the key setter's
					' exception.
					Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
				Else
					' CType(Nothing, Integer) is 0, so a cleared reference leaves key 0.
					Me._EmployeeId_DormeVelEmployeeBasics = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelClientAddress_CompanyBranchUser", Storage:="_DormeVelClientAddress", ThisKey:="ClientAddressId_DormeVelClientAddress", OtherKey:="ClientAddressId", IsForeignKey:=true)>  _
	Public Property DormeVelClientAddress() As DormeVelClientAddress
		Get
			Return Me._DormeVelClientAddress.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientAddress = Me._DormeVelClientAddress.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientAddress.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelClientAddress.Entity = Nothing
					previousValue.CompanyBranchUsers.Remove(Me)
				End If
				Me._DormeVelClientAddress.Entity = value
				If (Not (value) Is Nothing) Then
					value.CompanyBranchUsers.Add(Me)
					Me._ClientAddressId_DormeVelClientAddress = value.ClientAddressId
				Else
					Me._ClientAddressId_DormeVelClientAddress = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelClientAddress")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden delegate field VB declares for the event; it is
		' Nothing when no handler is attached, and then nothing is raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
