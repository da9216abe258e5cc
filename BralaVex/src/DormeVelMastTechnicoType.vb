' Maps one DormeVelMastTechnicoType row to an object with change notification. Its ID and
' Description setters raise PropertyChanging and PropertyChanged around a real change, and an
' EntitySet of DormeVelEmployeeBasic rows built in the constructor calls attach and detach to
' assign this object, or Nothing, to an employee's DormeVelMastTechnicoType property.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' Entity for one row of dbo.DormeVelMastTechnicoType. It reports edits so a DataContext can track
''' and save them.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.DormeVelMastTechnicoType")>  _
Public Class DormeVelMastTechnicoType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' Reused for every changing notification; because its name is empty, listeners cannot tell
	''' which property is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _TechnicoTypeId As Integer
	
	Private _Description As String
	
	Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)
	
	Public Sub New()
		MyBase.New
		' The attach and detach callbacks passed here run on each add or remove, and they are
		' where the employee's reference to this type is set or cleared.
		_DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicoTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property TechnicoTypeId() As Integer
		Get
			Return Me._TechnicoTypeId
		End Get
		Set
			' Example: changing 3 to 7 raises PropertyChanging while 3 is stored, writes 7, then
			' raises PropertyChanged("TechnicoTypeId"); assigning 7 again is ignored.
			If ((Me._TechnicoTypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TechnicoTypeId = value
				Me.SendPropertyChanged("TechnicoTypeId")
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
	
	''' <summary>
	''' Employees belong to this type when their TechnicoTypeId equals this TechnicoTypeId.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastTechnicoType_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="TechnicoTypeId", OtherKey:="TechnicoTypeId")>  _
	Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
		Get
			Return Me._DormeVelEmployeeBasics
		End Get
		Set
			Me._DormeVelEmployeeBasics.Assign(value)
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
	
	''' <summary>
	''' Overridable, so a subclass can change how notifications go out; all notifications in this
	''' class pass through this method or SendPropertyChanging.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					AndAlso (Not (Me.PropertyChangedEvent) Is Nothing)) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastTechnicoType = Me
	End Sub
	
	''' <summary>
	''' Called on removal from the set: PropertyChanging fires here, then the employee's
	''' DormeVelMastTechnicoType is set to Nothing.
	''' </summary>
	Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging()
        entity.DormeVelMastTechnicoType = Nothing
	End Sub
End Class
