' Maps one row of dbo.PI_GroupInspectionResult for LINQ to SQL and links it to a
' PI_TblMasterServiceType through a foreign key. The link is held twice, as the integer key field
' and as an EntityRef to the related object, and the two setters keep them consistent. Assigning
' the PI_TblMasterServiceType property moves this object from the old parent's
' PI_GroupInspectionResults collection to the new one and copies the parent's PIServiceTypeId into
' the key field. Once a parent is loaded or assigned, writing the key directly throws. Every
' setter raises PropertyChanging before it writes and PropertyChanged after, and only when the
' value differs.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_GroupInspectionResult")>  _
Public Class PI_GroupInspectionResult
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _PIServiceTypeId_PI_TblMasterServiceType As Integer
	
	Private _ResultPercentage As Decimal
	
	Private _Operation As Char
	
	Private _ResultType As Char
	
	Private _DisplayValue As String
	
	Private _CreatorUserID As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Holds the related object. HasLoadedOrAssignedValue becomes true once the DataContext loads
	''' it or the association setter assigns it, even when the assigned value is Nothing.
	''' </summary>
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
    Public Sub New()
		MyBase.New
		' EntityRef is a structure; the fresh instance has no entity and nothing loaded, which is
		' the state the key setter requires before it allows direct writes.
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
    End Sub
	
	''' <summary>
	''' The database generates this identity on insert and AutoSync.OnInsert copies it back; a new
	''' object holds 0 until then.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int NOT NULL")>  _
	Public Property PIServiceTypeId_PI_TblMasterServiceType() As Integer
		Get
			Return Me._PIServiceTypeId_PI_TblMasterServiceType
		End Get
		Set
			If ((Me._PIServiceTypeId_PI_TblMasterServiceType = value)  _
						= false) Then
				' Changing the key while the related object is present would leave the key and the
				' EntityRef naming different parents, so the change is refused; to switch parents,
				' assign the PI_TblMasterServiceType property. Setting the same number never
				' reaches this check because the outer comparison skips it.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._PIServiceTypeId_PI_TblMasterServiceType = value
				Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(9,2) allows seven digits before the point and two after; the setter stores the full
	''' Decimal it is given, without rounding.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultPercentage", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property ResultPercentage() As Decimal
		Get
			Return Me._ResultPercentage
		End Get
		Set
			If ((Me._ResultPercentage = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ResultPercentage = value
				Me.SendPropertyChanged("ResultPercentage")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Char(1) NOT NULL. A Char cannot be Nothing, so a new object holds ChrW(0) here until the
	''' property is set.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Operation", DbType:="Char(1) NOT NULL")>  _
	Public Property Operation() As Char
		Get
			Return Me._Operation
		End Get
		Set
			If ((Me._Operation = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._Operation = value
				Me.SendPropertyChanged("Operation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultType", DbType:="Char(1) NOT NULL")>  _
	Public Property ResultType() As Char
		Get
			Return Me._ResultType
		End Get
		Set
			If ((Me._ResultType = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ResultType = value
				Me.SendPropertyChanged("ResultType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisplayValue", DbType:="NVarChar(400)")>  _
	Public Property DisplayValue() As String
		Get
			Return Me._DisplayValue
		End Get
		Set
			If (String.Equals(Me._DisplayValue, value) = false) Then
				Me.SendPropertyChanging
				Me._DisplayValue = value
				Me.SendPropertyChanged("DisplayValue")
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
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_GroupInspectionResult", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			' Proceeds when the parent differs or when nothing has been loaded or assigned yet, so
			' the first assignment still marks the reference as assigned and raises the events,
			' even if it assigns Nothing or an equal object.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the old parent's collection is touched, so
					' at that point this object no longer points at the old parent.
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_GroupInspectionResults.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_GroupInspectionResults.Add(Me)
					' Written to the field rather than through the key property, because
					' HasLoadedOrAssignedValue is now true and that setter would throw; as a
					' result, no separate change event is raised for the key column.
					Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
				Else
					' With no parent, the key falls back to Integer's default: assigning Nothing
					' over a parent whose PIServiceTypeId is 7 leaves the key at 0.
					Me._PIServiceTypeId_PI_TblMasterServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Fires only when a handler is attached and reuses the shared empty-name argument, so
	''' listeners are not told which property is changing.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging() 
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Passes the exact property name, including PI_TblMasterServiceType for association changes.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String]) 
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
