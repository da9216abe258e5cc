' Maps dbo.PI_TblMastTypes to objects for LINQ to SQL, with scalar properties that raise changing
' and changed notifications. Each of the three child collections, joined on TypeId, is an
' EntitySet built with an attach and a detach callback. Adding a child sets that child's
' PI_TblMastType to this object, and removing it sets the reference to Nothing, so the child's
' back reference follows collection membership. Both callbacks first raise PropertyChanging on
' this parent, because its collection is about to change.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_TblMastTypes")> _
Public Class PI_TblMastType
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every PropertyChanging event; its empty name reports no
	''' particular property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _TypeId As Integer
	
	Private _Description As String
	
	Private _Type As System.Nullable(Of Boolean)
	
	Private _DormeVelMastDiagnosticos As EntitySet(Of DormeVelMastDiagnostico)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
    Public Sub New()
        MyBase.New
        ' The callbacks are wired at construction, so every later Add or Remove on these sets runs
        ' them.
        Me._DormeVelMastDiagnosticos = New EntitySet(Of DormeVelMastDiagnostico)(AddressOf Me.attach_DormeVelMastDiagnosticos, AddressOf Me.detach_DormeVelMastDiagnosticos)
        Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
        Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
    End Sub
	
	''' <summary>
	''' This identity key is what every child collection matches against its own key column.
	''' </summary>
	<Column(Storage:="_TypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property TypeId() As Integer
		Get
			Return Me._TypeId
		End Get
		Set
			' Setting the same value skips both events.
			If ((Me._TypeId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TypeId = value
				Me.SendPropertyChanged("TypeId")
			End If
		End Set
    End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(100)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' Nothing and an empty string count as different values.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
		End Set
    End Property
	
	''' <summary>
	''' This nullable Bit column has three states: True, False and Nothing. Two Nothing values
	''' compare as equal in the setter.
	''' </summary>
	<Column(Storage:="_Type", DbType:="Bit")>  _
	Public Property Type() As System.Nullable(Of Boolean)
		Get
			Return Me._Type
		End Get
		Set
			If (Me._Type.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Type = value
				Me.SendPropertyChanged("Type")
			End If
		End Set
    End Property
	
	''' <summary>
	''' This association has no IsForeignKey, so it is the one-to-many parent side matched on the
	''' child's IDCheckListType.
	''' </summary>
	<Association(Name:="PI_TblMastType_DormeVelMastDiagnostico", Storage:="_DormeVelMastDiagnosticos", ThisKey:="TypeId", OtherKey:="IDCheckListType")>  _
	Public Property DormeVelMastDiagnosticos() As EntitySet(Of DormeVelMastDiagnostico)
		Get
			Return Me._DormeVelMastDiagnosticos
		End Get
		Set
			' Assign fills the existing EntitySet instead of replacing it, so the callbacks wired
			' in the constructor stay attached.
			Me._DormeVelMastDiagnosticos.Assign(value)
		End Set
    End Property
	
	<Association(Name:="PI_TblMastType_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="TypeId", OtherKey:="TypeID_PI_TblMastTypes")>  _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			' Keeps the same EntitySet instance, as in the other collection setters.
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_TblMastType_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="TypeId", OtherKey:="TypeId_PI_tblMastTypes")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			' Keeps the same EntitySet instance, as in the other collection setters.
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Also called from the attach and detach callbacks, not only from the scalar setters.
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
	
	''' <summary>
	''' The parent raises PropertyChanging before the child's reference is set. No PropertyChanged
	''' follows on this parent.
	''' </summary>
	Private Sub attach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Me
	End Sub
	
	''' <summary>
	''' Clearing the child's reference undoes what the attach callback did.
	''' </summary>
	Private Sub detach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Nothing
	End Sub
	
	''' <summary>
	''' Follows the same order as the other attach callbacks: notify first, then point the child
	''' here.
	''' </summary>
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Me
	End Sub
	
	''' <summary>
	''' Clears the back reference of a configuration that is leaving this collection.
	''' </summary>
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Nothing
	End Sub
	
	''' <summary>
	''' Points the execution detail back at this type after raising PropertyChanging.
	''' </summary>
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Me
	End Sub
	
	''' <summary>
	''' Clears the back reference of a detail that is leaving this collection.
	''' </summary>
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastType = Nothing
	End Sub
End Class
