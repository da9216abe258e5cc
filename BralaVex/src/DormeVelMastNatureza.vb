Option Strict On
Option Explicit On


Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.DormeVelMastNatureza")>  _
Partial Public Class DormeVelMastNatureza
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared args object with an empty property name serves every changing notification, so
	''' raising it allocates nothing. Listeners learn only that some property on this entity is
	''' about to change, not which one.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Backing field for the identity key. It stays 0 on a new object until an insert reads the
	''' generated value back.
	''' </summary>
	Private _NaturezaId As Integer
	
	Private _Description As String
	
	Private _ValdidtyDuration As System.Nullable(Of Integer)
	
	''' <summary>
	''' Maps a Char(1) column, so at most one character is stored. Nothing stands for SQL NULL.
	''' </summary>
	Private _ValdidtyType As System.Nullable(Of Char)
	
	Private _BookMarkText As String
	
	''' <summary>
	''' Key column for the DormeVelClientBasic association. The DormeVelClientBasic setter writes
	''' this field directly to keep it in step with the referenced object.
	''' </summary>
	Private _ClientID As System.Nullable(Of Integer)
	
	Private _ERP_Code As String
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	''' <summary>
	''' Key column for the PI_DGEG_InstallationType association. The PI_DGEG_InstallationType setter
	''' keeps it equal to the referenced object's ID, or Nothing when no object is referenced.
	''' </summary>
	Private _ID_PI_DGEG_InstalltionType As System.Nullable(Of Long)
	
	''' <summary>
	''' Child collections for the one-to-many associations below. Each one is built in the
	''' constructor with attach and detach callbacks, which keep every child's back-reference
	''' pointing at this object.
	''' </summary>
	Private _DormeVelMastElements As EntitySet(Of DormeVelMastElement)
	
	Private _DormeVelMastServiceClasses As EntitySet(Of DormeVelMastServiceClass)
	
	Private _DormeVelRelatorioSubTemplates As EntitySet(Of DormeVelRelatorioSubTemplate)
	
	Private _PI_ProjectDefaultValues As EntitySet(Of PI_ProjectDefaultValue)
	
	Private _PI_ChecklistManagements As EntitySet(Of PI_ChecklistManagement)
	
	Private _PI_Establishments As EntitySet(Of PI_Establishment)
	
	Private _DormeVelProjectObjects As EntitySet(Of DormeVelProjectObject)
	
	''' <summary>
	''' EntityRef is a structure. Until an entity is loaded or assigned, HasLoadedOrAssignedValue is
	''' False, and both the key setters and the reference setters below depend on that flag.
	''' </summary>
	Private _PI_DGEG_InstallationType As EntityRef(Of PI_DGEG_InstallationType)
	
	Private _DormeVelClientBasic As EntityRef(Of DormeVelClientBasic)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnNaturezaIdChanging(value As Integer)
    End Sub
	Partial Private Sub OnNaturezaIdChanged()
    End Sub
	Partial Private Sub OnDescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnDescriptionChanged()
    End Sub
	Partial Private Sub OnValdidtyDurationChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnValdidtyDurationChanged()
    End Sub
	Partial Private Sub OnValdidtyTypeChanging(value As System.Nullable(Of Char))
    End Sub
	Partial Private Sub OnValdidtyTypeChanged()
    End Sub
	Partial Private Sub OnBookMarkTextChanging(value As String)
    End Sub
	Partial Private Sub OnBookMarkTextChanged()
    End Sub
	Partial Private Sub OnClientIDChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnClientIDChanged()
    End Sub
	Partial Private Sub OnERP_CodeChanging(value As String)
    End Sub
	Partial Private Sub OnERP_CodeChanged()
    End Sub
	Partial Private Sub OnIsActiveChanging(value As System.Nullable(Of Boolean))
    End Sub
	Partial Private Sub OnIsActiveChanged()
    End Sub
	Partial Private Sub OnID_PI_DGEG_InstalltionTypeChanging(value As System.Nullable(Of Long))
    End Sub
	Partial Private Sub OnID_PI_DGEG_InstalltionTypeChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		' Each EntitySet receives this object's attach and detach handlers. For example, adding an
		' item to DormeVelMastElements runs attach_DormeVelMastElements for that item. The sets
		' must exist before OnCreated runs or any association property is read.
		Me._DormeVelMastElements = New EntitySet(Of DormeVelMastElement)(AddressOf Me.attach_DormeVelMastElements, AddressOf Me.detach_DormeVelMastElements)
		Me._DormeVelMastServiceClasses = New EntitySet(Of DormeVelMastServiceClass)(AddressOf Me.attach_DormeVelMastServiceClasses, AddressOf Me.detach_DormeVelMastServiceClasses)
		Me._DormeVelRelatorioSubTemplates = New EntitySet(Of DormeVelRelatorioSubTemplate)(AddressOf Me.attach_DormeVelRelatorioSubTemplates, AddressOf Me.detach_DormeVelRelatorioSubTemplates)
		Me._PI_ProjectDefaultValues = New EntitySet(Of PI_ProjectDefaultValue)(AddressOf Me.attach_PI_ProjectDefaultValues, AddressOf Me.detach_PI_ProjectDefaultValues)
		Me._PI_ChecklistManagements = New EntitySet(Of PI_ChecklistManagement)(AddressOf Me.attach_PI_ChecklistManagements, AddressOf Me.detach_PI_ChecklistManagements)
		Me._PI_Establishments = New EntitySet(Of PI_Establishment)(AddressOf Me.attach_PI_Establishments, AddressOf Me.detach_PI_Establishments)
		Me._DormeVelProjectObjects = New EntitySet(Of DormeVelProjectObject)(AddressOf Me.attach_DormeVelProjectObjects, AddressOf Me.detach_DormeVelProjectObjects)
		' Resetting both references to their default leaves them neither loaded nor assigned. The
		' ClientID and ID_PI_DGEG_InstalltionType setters therefore accept raw key values until a
		' related object is set.
		Me._PI_DGEG_InstallationType = CType(Nothing, EntityRef(Of PI_DGEG_InstallationType))
		Me._DormeVelClientBasic = CType(Nothing, EntityRef(Of DormeVelClientBasic))
		' Partial hook for extra initialisation. With no implementing body elsewhere in the
		' partial class, the call does nothing.
		OnCreated
	End Sub
	
	''' <summary>
	''' The key is generated by the database. AutoSync.OnInsert copies the generated value back into
	''' _NaturezaId after the row is inserted, so any value set on a new object is replaced.
	''' </summary>
	<Column(Storage:="_NaturezaId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property NaturezaId() As Integer
		Get
			Return Me._NaturezaId
		End Get
		Set
			' Every scalar setter follows the same order. It skips unchanged values, then calls
			' the Changing hook, raises PropertyChanging before the field is written so a change
			' tracker can still see the old value, writes the field, raises PropertyChanged and
			' calls the Changed hook. Assigning the current value raises nothing.
			If ((Me._NaturezaId = value)  _
						= false) Then
				Me.OnNaturezaIdChanging(value)
				Me.SendPropertyChanging
				Me._NaturezaId = value
				Me.SendPropertyChanged("NaturezaId")
				Me.OnNaturezaIdChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is NOT NULL and CanBeNull is False. The setter itself still accepts Nothing; the
	''' rule applies when the row is written.
	''' </summary>
	<Column(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals handles Nothing on either side. Going from Nothing to ""
			' counts as a change, while Nothing to Nothing does not.
			If (String.Equals(Me._Description, value) = false) Then
				Me.OnDescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
				Me.OnDescriptionChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ValdidtyDuration", DbType:="Int")>  _
	Public Property ValdidtyDuration() As System.Nullable(Of Integer)
		Get
			Return Me._ValdidtyDuration
		End Get
		Set
			' Nullable Equals treats two empty values as equal and an empty value as different
			' from 0. So setting Nothing over 0 still raises both events.
			If (Me._ValdidtyDuration.Equals(value) = false) Then
				Me.OnValdidtyDurationChanging(value)
				Me.SendPropertyChanging
				Me._ValdidtyDuration = value
				Me.SendPropertyChanged("ValdidtyDuration")
				Me.OnValdidtyDurationChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ValdidtyType", DbType:="Char(1)")>  _
	Public Property ValdidtyType() As System.Nullable(Of Char)
		Get
			Return Me._ValdidtyType
		End Get
		Set
			If (Me._ValdidtyType.Equals(value) = false) Then
				Me.OnValdidtyTypeChanging(value)
				Me.SendPropertyChanging
				Me._ValdidtyType = value
				Me.SendPropertyChanged("ValdidtyType")
				Me.OnValdidtyTypeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_BookMarkText", DbType:="NVarChar(200)")>  _
	Public Property BookMarkText() As String
		Get
			Return Me._BookMarkText
		End Get
		Set
			If (String.Equals(Me._BookMarkText, value) = false) Then
				Me.OnBookMarkTextChanging(value)
				Me.SendPropertyChanging
				Me._BookMarkText = value
				Me.SendPropertyChanged("BookMarkText")
				Me.OnBookMarkTextChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ClientID", DbType:="Int")>  _
	Public Property ClientID() As System.Nullable(Of Integer)
		Get
			Return Me._ClientID
		End Get
		Set
			If (Me._ClientID.Equals(value) = false) Then
				' Once the client object is loaded or assigned, a differing ClientID throws
				' ForeignKeyReferenceAlreadyHasValueException; from then on the key changes only
				' through DormeVelClientBasic. Assigning the same value is skipped by the outer
				' check and never reaches this throw.
				If Me._DormeVelClientBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnClientIDChanging(value)
				Me.SendPropertyChanging
				Me._ClientID = value
				Me.SendPropertyChanged("ClientID")
				Me.OnClientIDChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ERP_Code", DbType:="VarChar(20)")>  _
	Public Property ERP_Code() As String
		Get
			Return Me._ERP_Code
		End Get
		Set
			If (String.Equals(Me._ERP_Code, value) = false) Then
				Me.OnERP_CodeChanging(value)
				Me.SendPropertyChanging
				Me._ERP_Code = value
				Me.SendPropertyChanged("ERP_Code")
				Me.OnERP_CodeChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			If (Me._IsActive.Equals(value) = false) Then
				Me.OnIsActiveChanging(value)
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
				Me.OnIsActiveChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_DGEG_InstalltionType", DbType:="BigInt")>  _
	Public Property ID_PI_DGEG_InstalltionType() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_DGEG_InstalltionType
		End Get
		Set
			If (Me._ID_PI_DGEG_InstalltionType.Equals(value) = false) Then
				' The same guard applies here: once PI_DGEG_InstallationType holds a loaded or
				' assigned entity, a different raw key throws instead of silently disagreeing with
				' that entity.
				If Me._PI_DGEG_InstallationType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnID_PI_DGEG_InstalltionTypeChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_DGEG_InstalltionType = value
				Me.SendPropertyChanged("ID_PI_DGEG_InstalltionType")
				Me.OnID_PI_DGEG_InstalltionTypeChanged
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_DormeVelMastElement", Storage:="_DormeVelMastElements", ThisKey:="NaturezaId", OtherKey:="NaturezaId")>  _
	Public Property DormeVelMastElements() As EntitySet(Of DormeVelMastElement)
		Get
			Return Me._DormeVelMastElements
		End Get
		Set
			' Assign replaces the contents of the existing set rather than swapping the set
			' object. The attach and detach handlers therefore still run for the items that enter
			' and leave.
			Me._DormeVelMastElements.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_DormeVelMastServiceClass", Storage:="_DormeVelMastServiceClasses", ThisKey:="NaturezaId", OtherKey:="NaturezaId")>  _
	Public Property DormeVelMastServiceClasses() As EntitySet(Of DormeVelMastServiceClass)
		Get
			Return Me._DormeVelMastServiceClasses
		End Get
		Set
			Me._DormeVelMastServiceClasses.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_DormeVelRelatorioSubTemplate", Storage:="_DormeVelRelatorioSubTemplates", ThisKey:="NaturezaId", OtherKey:="NaturezaId")>  _
	Public Property DormeVelRelatorioSubTemplates() As EntitySet(Of DormeVelRelatorioSubTemplate)
		Get
			Return Me._DormeVelRelatorioSubTemplates
		End Get
		Set
			Me._DormeVelRelatorioSubTemplates.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' For this association and the next two, the child's matching column is
	''' NaturezaId_DormeVelMastNatureza rather than NaturezaId.
	''' </summary>
	<Association(Name:="DormeVelMastNatureza_PI_ProjectDefaultValue", Storage:="_PI_ProjectDefaultValues", ThisKey:="NaturezaId", OtherKey:="NaturezaId_DormeVelMastNatureza")>  _
	Public Property PI_ProjectDefaultValues() As EntitySet(Of PI_ProjectDefaultValue)
		Get
			Return Me._PI_ProjectDefaultValues
		End Get
		Set
			Me._PI_ProjectDefaultValues.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_PI_ChecklistManagement", Storage:="_PI_ChecklistManagements", ThisKey:="NaturezaId", OtherKey:="NaturezaId_DormeVelMastNatureza")>  _
	Public Property PI_ChecklistManagements() As EntitySet(Of PI_ChecklistManagement)
		Get
			Return Me._PI_ChecklistManagements
		End Get
		Set
			Me._PI_ChecklistManagements.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_PI_Establishment", Storage:="_PI_Establishments", ThisKey:="NaturezaId", OtherKey:="NaturezaId_DormeVelMastNatureza")>  _
	Public Property PI_Establishments() As EntitySet(Of PI_Establishment)
		Get
			Return Me._PI_Establishments
		End Get
		Set
			Me._PI_Establishments.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelMastNatureza_DormeVelProjectObject", Storage:="_DormeVelProjectObjects", ThisKey:="NaturezaId", OtherKey:="NaturezaId")>  _
	Public Property DormeVelProjectObjects() As EntitySet(Of DormeVelProjectObject)
		Get
			Return Me._DormeVelProjectObjects
		End Get
		Set
			Me._DormeVelProjectObjects.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_DGEG_InstallationType_DormeVelMastNatureza", Storage:="_PI_DGEG_InstallationType", ThisKey:="ID_PI_DGEG_InstalltionType", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_DGEG_InstallationType() As PI_DGEG_InstallationType
		Get
			Return Me._PI_DGEG_InstallationType.Entity
		End Get
		Set
			Dim previousValue As PI_DGEG_InstallationType = Me._PI_DGEG_InstallationType.Entity
			' The OrElse lets the first assignment run even when both the old and new values are
			' Nothing. That marks an unloaded reference as explicitly assigned, which also makes
			' the key setter guard apply from then on.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_DGEG_InstallationType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue IsNot Nothing) Then
					' The reference is cleared before Remove for a reason. Remove runs the old
					' type's detach handler, which assigns Nothing to this property again. Because
					' Entity is already Nothing and counts as assigned, that nested call fails the
					' test above and returns without recursing.
					Me._PI_DGEG_InstallationType.Entity = Nothing
					previousValue.DormeVelMastNaturezas.Remove(Me)
				End If
				' Setting Entity before Add works the same way. Add runs the new type's attach
				' handler, which assigns value to this property again; since Entity already equals
				' value and is assigned, the nested call does nothing.
				Me._PI_DGEG_InstallationType.Entity = value
				If (value IsNot Nothing) Then
					value.DormeVelMastNaturezas.Add(Me)
					' The key field is written directly, bypassing the ID_PI_DGEG_InstalltionType
					' setter, which would throw now that the reference is assigned. For example,
					' assigning a type whose ID is 7 sets the key to 7, and assigning Nothing
					' clears it. Only "PI_DGEG_InstallationType" is reported in PropertyChanged.
					Me._ID_PI_DGEG_InstalltionType = value.ID
				Else
					Me._ID_PI_DGEG_InstalltionType = CType(Nothing,System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_DGEG_InstallationType")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelClientBasic_DormeVelMastNatureza", Storage:="_DormeVelClientBasic", ThisKey:="ClientID", OtherKey:="ClientID", IsForeignKey:=true)>  _
	Public Property DormeVelClientBasic() As DormeVelClientBasic
		Get
			Return Me._DormeVelClientBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelClientBasic = Me._DormeVelClientBasic.Entity
			' The client reference follows the same steps as PI_DGEG_InstallationType. It clears
			' the old entity and then removes itself from the old client's set, assigns the new
			' one and adds itself to it. Finally it copies value.ClientID into _ClientID, or
			' Nothing when value is Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue IsNot Nothing) Then
					Me._DormeVelClientBasic.Entity = Nothing
					previousValue.DormeVelMastNaturezas.Remove(Me)
				End If
				Me._DormeVelClientBasic.Entity = value
				If (value IsNot Nothing) Then
					value.DormeVelMastNaturezas.Add(Me)
					Me._ClientID = value.ClientID
				Else
					Me._ClientID = CType(Nothing,System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelClientBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging() 
		' PropertyChangingEvent is the event's hidden backing delegate. It is Nothing when no
		' handler is attached, and the raise is then skipped.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String) 
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' A new args object is made per call, because each one carries the changed property's
			' name.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' Adding a DormeVelMastElement to DormeVelMastElements lands here and points the element's
	''' back-reference at this object. PropertyChanging is raised first, so this entity is marked as
	''' touched even though none of its own columns change.
	''' </summary>
	Private Sub attach_DormeVelMastElements(ByVal entity As DormeVelMastElement) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	''' <summary>
	''' Runs when an element leaves the set and clears its back-reference, the mirror of the attach
	''' handler above.
	''' </summary>
	Private Sub detach_DormeVelMastElements(ByVal entity As DormeVelMastElement) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	Private Sub attach_DormeVelMastServiceClasses(ByVal entity As DormeVelMastServiceClass) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_DormeVelMastServiceClasses(ByVal entity As DormeVelMastServiceClass) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	Private Sub attach_DormeVelRelatorioSubTemplates(ByVal entity As DormeVelRelatorioSubTemplate) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_DormeVelRelatorioSubTemplates(ByVal entity As DormeVelRelatorioSubTemplate) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	''' <summary>
	''' These handlers have the same attach and detach shape as the ones above, but serve the sets
	''' keyed on NaturezaId_DormeVelMastNatureza.
	''' </summary>
	Private Sub attach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_PI_ProjectDefaultValues(ByVal entity As PI_ProjectDefaultValue) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_PI_ChecklistManagements(ByVal entity As PI_ChecklistManagement) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	Private Sub attach_PI_Establishments(ByVal entity As PI_Establishment) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_PI_Establishments(ByVal entity As PI_Establishment) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
	''' <summary>
	''' This is the last pair, for DormeVelProjectObjects, which are matched on NaturezaId like the
	''' first three sets.
	''' </summary>
	Private Sub attach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Me
	End Sub
	
	Private Sub detach_DormeVelProjectObjects(ByVal entity As DormeVelProjectObject) 
		Me.SendPropertyChanging
		entity.DormeVelMastNatureza = Nothing
	End Sub
	
End Class
