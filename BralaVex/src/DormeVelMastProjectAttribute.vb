' Maps one project-attribute master row to a change-reporting object whose setters notify only
' when a value really changes, announcing before the write and naming the property after it. Its
' DormeVelProjectObjectAttribute children live in an EntitySet whose callbacks, wired in the
' constructor, assign this object, or Nothing, to a child's DormeVelMastProjectAttribute property
' as it joins or leaves the set.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' Entity for one row of dbo.DormeVelMastProjectAttributes. It reports edits so a DataContext can
''' track and save them.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastProjectAttributes")>  _
Public Class DormeVelMastProjectAttribute
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProjectAttributeId As Integer
	
	Private _Description As String
	
	''' <summary>
	''' Created once in the constructor and not replaced afterwards; the property setter only
	''' changes its contents.
	''' </summary>
	Private _DormeVelProjectObjectAttributes As EntitySet(Of DormeVelProjectObjectAttribute)
	
	Public Sub New()
		MyBase.New
		_DormeVelProjectObjectAttributes = New EntitySet(Of DormeVelProjectObjectAttribute)(AddressOf Me.attach_DormeVelProjectObjectAttributes, AddressOf Me.detach_DormeVelProjectObjectAttributes)
	End Sub
	
	''' <summary>
	''' Identity primary key: the database generates it on insert and AutoSync.OnInsert writes it
	''' back into the field.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectAttributeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectAttributeId() As Integer
		Get
			Return Me._ProjectAttributeId
		End Get
		Set
			If ((Me._ProjectAttributeId = value)  _
						= false) Then
				' PropertyChanging fires before the field is written, so a listener still sees the
				' old ID; PropertyChanged then reports "ProjectAttributeId".
				Me.SendPropertyChanging
				Me._ProjectAttributeId = value
				Me.SendPropertyChanged("ProjectAttributeId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' A Nothing-to-Nothing assignment counts as equal and raises no events; Nothing to "x"
			' raises both.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DormeVelProjectObjectAttribute rows also link back to an object attribute, so each one pairs a
	''' project attribute with an object attribute.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastProjectAttribute_DormeVelProjectObjectAttribute", Storage:="_DormeVelProjectObjectAttributes", ThisKey:="ProjectAttributeId", OtherKey:="ProjectAttributeId")>  _
	Public Property DormeVelProjectObjectAttributes() As EntitySet(Of DormeVelProjectObjectAttribute)
		Get
			' Returns the set built in the constructor, so callers never get Nothing.
			Return Me._DormeVelProjectObjectAttributes
		End Get
		Set
			Me._DormeVelProjectObjectAttributes.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden delegate field Visual Basic generates for the
		' PropertyChanging event; it is Nothing until a handler subscribes.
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
	''' Called by the EntitySet when a child is added: this object raises PropertyChanging, then the
	''' child is pointed at this project attribute.
	''' </summary>
	Private Sub attach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging()
        entity.DormeVelMastProjectAttribute = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjectAttributes(ByVal entity As DormeVelProjectObjectAttribute)
        Me.SendPropertyChanging()
        entity.DormeVelMastProjectAttribute = Nothing
	End Sub
End Class
