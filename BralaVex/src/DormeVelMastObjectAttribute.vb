' Maps one row of the master object-attribute table to an object that reports its own edits. Both
' scalar setters compare the new value with the field and, only on a difference, raise
' PropertyChanging, write the field, then raise PropertyChanged by name, all through the two Send
' methods. The constructor wires the child EntitySet to attach and detach callbacks, which assign
' this object, or Nothing, to an added or removed child's DormeVelMastObjectAttribute property.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' Entity for one row of dbo.DormeVelMastObjectAttributes. The two change events let a LINQ to SQL
''' DataContext track edits and save them on SubmitChanges.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastObjectAttributes")>  _
Public Class DormeVelMastObjectAttribute
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared empty-name instance serves every PropertyChanging raised by any instance, so
	''' raising it allocates nothing and reports no property name.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ObjectAttributeId As Integer
	
	Private _Description As String
	
	Private _DormeVelProjectObjectAttributes As EntitySet(Of DormeVelProjectObjectAttribute)
	
	Public Sub New()
		MyBase.New
		_DormeVelProjectObjectAttributes = New EntitySet(Of DormeVelProjectObjectAttribute)(AddressOf Me.attach_DormeVelProjectObjectAttributes, AddressOf Me.detach_DormeVelProjectObjectAttributes)
	End Sub
	
	''' <summary>
	''' The database assigns this identity on insert and AutoSync.OnInsert copies it back into the
	''' field, so a new unsaved object holds 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectAttributeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ObjectAttributeId() As Integer
		Get
			Return Me._ObjectAttributeId
		End Get
		Set
			' Example: setting 5 over 0 raises PropertyChanging while the field still holds 0,
			' then PropertyChanged with "ObjectAttributeId"; setting 5 over 5 raises nothing.
			If ((Me._ObjectAttributeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ObjectAttributeId = value
				Me.SendPropertyChanged("ObjectAttributeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastObjectAttribute_DormeVelProjectObjectAttribute", Storage:="_DormeVelProjectObjectAttributes", ThisKey:="ObjectAttributeId", OtherKey:="ObjectAttributeId")>  _
	Public Property DormeVelProjectObjectAttributes() As EntitySet(Of DormeVelProjectObjectAttribute)
		Get
			Return Me._DormeVelProjectObjectAttributes
		End Get
		Set
			' Assign refills the existing set instead of replacing it, so the callbacks given in
			' the constructor stay attached.
			Me._DormeVelProjectObjectAttributes.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangingEvent) Is Nothing)) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangedEvent) Is Nothing)) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Raises this object's PropertyChanging before pointing the added child at this object.
	''' </summary>
	Private Sub attach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging()
        entity.DormeVelMastObjectAttribute = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging()
        entity.DormeVelMastObjectAttribute = Nothing
	End Sub
End Class
