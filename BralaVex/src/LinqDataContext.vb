' These classes map three database tables to LINQ to SQL entities. Each scalar setter compares the
' new value with the stored one, raises PropertyChanging, stores the value, then raises
' PropertyChanged, so a DataContext watching these events records only real edits. Child
' collections are EntitySets whose attach and detach callbacks point each added child back at its
' parent, or clear that link on removal. Single references are EntityRefs whose setters keep the
' reference and the scalar foreign key in step, and a key's own setter refuses changes once its
' reference has been loaded or assigned. Apart from one shared empty PropertyChangingEventArgs per
' class, no state is shared between instances.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

''' <summary>
''' Article row, parent of configurations and execution details; both sets match this ID against the
''' child's ID_PI_Articles column.
''' </summary>
<Table(Name:="dbo.PI_Articles")> _
Public Class PI_Article
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private Fields"
	Private _ID As Long
	
	Private _Description As String
	
	Private _CreatedUserId As Integer
	
	Private _CreatedDate As Date
	
	Private _ModifiedUserId As Integer?
	
	Private _ModifiedDate As Date?
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	#End Region
	
	Public Sub New()
		MyBase.New
		' The sets exist from construction, so the getters never return Nothing. Adding a child to
		' a set calls the attach callback and removing one calls detach, which keeps the child's
		' PI_Article link consistent with set membership.
		Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
	End Sub
	
	''' <summary>
	''' The database generates the value; AutoSync.OnInsert copies the generated number back into
	''' _ID after the row is inserted.
	''' </summary>
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' Events fire only on a real change: assigning 5 to an ID that is already 5 raises
			' nothing, so the change tracker does not record an edit.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="NVarChar(400)")> _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side. Nothing equals Nothing, but
			' Nothing and an empty string count as different, so switching between them raises
			' events.
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")> _
	Public Property CreatedUserId() As Integer
		Get
			Return Me._CreatedUserId
		End Get
		Set
			If ((Me._CreatedUserId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
	Public Property CreatedDate() As Date
		Get
			Return Me._CreatedDate
		End Get
		Set
			If ((Me._CreatedDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")> _
	Public Property ModifiedUserId() As Integer?
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			' Nullable Equals treats two empty values as equal and an empty value as unequal to
			' any number, so Nothing to Nothing raises nothing while Nothing to 0 does.
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
	Public Property ModifiedDate() As Date?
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
	
	<Association(Name:="PI_Article_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ID", OtherKey:="ID_PI_Articles")> _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			' Assign reloads the existing set rather than replacing the field, so attach and
			' detach run for each entity that enters or leaves it.
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_Article_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_Articles")> _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' One instance is reused for every changing notification; its empty name reports that the
	''' object is about to change without naming which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' PropertyChangingEvent is the hidden delegate VB backs the event with and stays Nothing until
	''' a handler subscribes. This is called before every mutation, including attach and detach of
	''' children.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			' Unlike the changing notification, each changed notification gets new args carrying
			' the exact property name.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	''' <summary>
	''' Runs when a configuration is added to this article's set; setting the child's PI_Article
	''' points it at this article.
	''' </summary>
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_Article = Me
	End Sub
	
	''' <summary>
	''' Runs when a configuration is removed from the set; the child's PI_Article is cleared.
	''' </summary>
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_Article = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_Article = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_Article = Nothing
	End Sub
End Class

''' <summary>
''' Corrective-action group, parent of corrective actions and critical combinations by ID, and child
''' of a master service type through Id_Product matched against PIServiceTypeId.
''' </summary>
<Table(Name:="dbo.PI_CorrectiveActionsGroup")> _
Public Class PI_CorrectiveActionsGroup
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private Fields"
	Private _ID As Integer
	
	Private _Code As Integer?
	
	Private _Description As String
	
	Private _PIServiceGroup As String
	
	Private _GroupType As String
	
	Private _Id_Product As Integer?
	
	Private _PI_TblCorrectiveActions As EntitySet(Of PI_TblCorrectiveActions)
	
	Private _PI_CED_CriticalCombinations As EntitySet(Of PI_CED_CriticalCombination)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._PI_TblCorrectiveActions = New EntitySet(Of PI_TblCorrectiveActions)(AddressOf Me.attach_PI_TblCorrectiveActions, AddressOf Me.detach_PI_TblCorrectiveActions)
		Me._PI_CED_CriticalCombinations = New EntitySet(Of PI_CED_CriticalCombination)(AddressOf Me.attach_PI_CED_CriticalCombinations, AddressOf Me.detach_PI_CED_CriticalCombinations)
		' The reference starts empty; HasLoadedOrAssignedValue stays False until it is loaded or
		' assigned, and the Id_Product setter depends on that flag.
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
	Public Property ID() As Integer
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
	
	<Column(Storage:="_Code", DbType:="Int")> _
	Public Property Code() As Integer?
		Get
			Return Me._Code
		End Get
		Set
			If (Me._Code.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
			
		End Set
	End Property
	
	''' <summary>
	''' The mapping marks this column as not nullable, matching NOT NULL in its DbType, unlike the
	''' Description of PI_Article.
	''' </summary>
	<Column(Storage:="_Description", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)> _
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
	''' SQL Server pads a fixed-length Char column with spaces. For example, "AB" is read back as
	''' "AB ", and assigning "AB" afterwards compares unequal and raises change events.
	''' </summary>
	<Column(Storage:="_PIServiceGroup", DbType:="Char(3)")> _
	Public Property PIServiceGroup() As String
		Get
			Return Me._PIServiceGroup
		End Get
		Set
			If (String.Equals(Me._PIServiceGroup, value) = false) Then
				Me.SendPropertyChanging
				Me._PIServiceGroup = value
				Me.SendPropertyChanged("PIServiceGroup")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_GroupType", DbType:="Char(2)")> _
	Public Property GroupType() As String
		Get
			Return Me._GroupType
		End Get
		Set
			If (String.Equals(Me._GroupType, value) = false) Then
				Me.SendPropertyChanging
				Me._GroupType = value
				Me.SendPropertyChanged("GroupType")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Id_Product", DbType:="Int")> _
	Public Property Id_Product() As Integer?
		Get
			Return Me._Id_Product
		End Get
		Set
			If (Me._Id_Product.Equals(value) = false) Then
				' With the service type reference in place, the raw key cannot be edited; assign
				' PI_TblMasterServiceType instead, which updates _Id_Product itself.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._Id_Product = value
				Me.SendPropertyChanged("Id_Product")
			End If
			
		End Set
	End Property
	
	<Association(Name:="PI_CorrectiveActionsGroup_PI_TblCorrectiveActions", Storage:="_PI_TblCorrectiveActions", ThisKey:="ID", OtherKey:="ID_PI_CorrectiveActionsGroup")> _
	Public Property PI_TblCorrectiveActions() As EntitySet(Of PI_TblCorrectiveActions)
		Get
			Return Me._PI_TblCorrectiveActions
		End Get
		Set
			Me._PI_TblCorrectiveActions.Assign(value)
		End Set
	End Property
	
	<Association(Name:="PI_CorrectiveActionsGroup_PI_CED_CriticalCombination", Storage:="_PI_CED_CriticalCombinations", ThisKey:="ID", OtherKey:="ID_PI_CorrectiveActionsGroup")> _
	Public Property PI_CED_CriticalCombinations() As EntitySet(Of PI_CED_CriticalCombination)
		Get
			Return Me._PI_CED_CriticalCombinations
		End Get
		Set
			Me._PI_CED_CriticalCombinations.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' IsForeignKey marks this side as holding the key. ThisKey Id_Product links to the service
	''' type's PIServiceTypeId.
	''' </summary>
	<Association(Name:="PI_TblMasterServiceType_PI_CorrectiveActionsGroup", Storage:="_PI_TblMasterServiceType", ThisKey:="Id_Product", OtherKey:="PIServiceTypeId", IsForeignKey:=true)> _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			' The second condition lets a first assignment run even when it equals the current
			' value. For example, setting Nothing on a new object still runs, stores Nothing and
			' marks the reference as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before leaving the old parent's collection. If that
					' removal sets this property back to Nothing, the setter then finds equal,
					' assigned values and returns instead of recursing.
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_CorrectiveActionsGroups.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					' Joins the new parent's collection, then copies its key through the field
					' rather than the Id_Product property, whose guard would throw now that the
					' reference is assigned. For example, a service type with PIServiceTypeId 7
					' leaves _Id_Product at 7.
					value.PI_CorrectiveActionsGroups.Add(Me)
					Me._Id_Product = value.PIServiceTypeId
				Else
					' With no parent the nullable key loses its value, so the row is saved with no
					' service type.
					Me._Id_Product = Nothing
				End If
				' Only the reference name is reported; _Id_Product changed too, but no
				' PropertyChanged is raised for Id_Product.
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
			
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	''' <summary>
	''' Runs when a corrective action is added to this group; the action's PI_CorrectiveActionsGroup
	''' is pointed at this group.
	''' </summary>
	Private Sub attach_PI_TblCorrectiveActions(ByVal entity As PI_TblCorrectiveActions)
		Me.SendPropertyChanging
		entity.PI_CorrectiveActionsGroup = Me
	End Sub
	
	''' <summary>
	''' Runs on removal from the set; the action's link to this group is cleared.
	''' </summary>
	Private Sub detach_PI_TblCorrectiveActions(ByVal entity As PI_TblCorrectiveActions)
		Me.SendPropertyChanging
		entity.PI_CorrectiveActionsGroup = Nothing
	End Sub
	
	''' <summary>
	''' Same linking for critical combinations added to this group.
	''' </summary>
	Private Sub attach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
		Me.SendPropertyChanging
		entity.PI_CorrectiveActionsGroup = Me
	End Sub
	
	''' <summary>
	''' Clears a removed critical combination's link to this group.
	''' </summary>
	Private Sub detach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
		Me.SendPropertyChanging
		entity.PI_CorrectiveActionsGroup = Nothing
	End Sub
End Class

''' <summary>
''' Row linking a report template to an employee through two foreign keys. Each key has a matching
''' EntityRef kept in step by its setter.
''' </summary>
<Table(Name:="dbo.PI_tblRelatorioTemplateUsers")> _
Public Class PI_tblRelatorioTemplateUser
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private Fields"
	Private _ID As Long
	
	''' <summary>
	''' Plain Integer, matching the NOT NULL column, so this key can never be empty.
	''' </summary>
	Private _RelatorioTemplateId_DormeVelRelatorioTemplate As Integer
	
	''' <summary>
	''' Nullable, so a row can exist without an employee.
	''' </summary>
	Private _EmployeeId_DormeVelEmployeeBasics As Integer?
	
	Private _DormeVelRelatorioTemplate As EntityRef(Of DormeVelRelatorioTemplate)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	#End Region
	
	Public Sub New()
		MyBase.New
		Me._DormeVelRelatorioTemplate = New EntityRef(Of DormeVelRelatorioTemplate)
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)
	End Sub
	
	<Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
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
	
	<Column(Storage:="_RelatorioTemplateId_DormeVelRelatorioTemplate", DbType:="Int NOT NULL")> _
	Public Property RelatorioTemplateId_DormeVelRelatorioTemplate() As Integer
		Get
			Return Me._RelatorioTemplateId_DormeVelRelatorioTemplate
		End Get
		Set
			If ((Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value)  _
						= false) Then
				' Once the template reference is loaded or assigned, the key can only change
				' through DormeVelRelatorioTemplate. Otherwise the key and the linked object
				' would disagree.
				If Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value
				Me.SendPropertyChanged("RelatorioTemplateId_DormeVelRelatorioTemplate")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int")> _
	Public Property EmployeeId_DormeVelEmployeeBasics() As Integer?
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics
		End Get
		Set
			If (Me._EmployeeId_DormeVelEmployeeBasics.Equals(value) = false) Then
				' Once the employee reference is loaded or assigned, the key can only change
				' through DormeVelEmployeeBasic. Otherwise the key and the linked object would
				' disagree.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
			End If
			
		End Set
	End Property
	
	<Association(Name:="DormeVelRelatorioTemplate_PI_tblRelatorioTemplateUser", Storage:="_DormeVelRelatorioTemplate", ThisKey:="RelatorioTemplateId_DormeVelRelatorioTemplate", OtherKey:="RelatorioTemplateId", IsForeignKey:=true)> _
	Public Property DormeVelRelatorioTemplate() As DormeVelRelatorioTemplate
		Get
			Return Me._DormeVelRelatorioTemplate.Entity
		End Get
		Set
			Dim previousValue As DormeVelRelatorioTemplate = Me._DormeVelRelatorioTemplate.Entity
			' Same rule as the other reference setters: proceed on a different value, or on any
			' first assignment, even of Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelRelatorioTemplate.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Cleared before removal from the old template's collection, so any re-entrant
					' set of this property finds nothing left to change.
					Me._DormeVelRelatorioTemplate.Entity = Nothing
					previousValue.PI_tblRelatorioTemplateUsers.Remove(Me)
				End If
				Me._DormeVelRelatorioTemplate.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_tblRelatorioTemplateUsers.Add(Me)
					' Copied through the field to bypass the guard in
					' RelatorioTemplateId_DormeVelRelatorioTemplate, which would throw now that
					' the reference is assigned.
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = value.RelatorioTemplateId
				Else
					' Assigning Nothing to a non-nullable Integer stores 0, so clearing the
					' template leaves the key at 0 rather than empty.
					Me._RelatorioTemplateId_DormeVelRelatorioTemplate = Nothing
				End If
				Me.SendPropertyChanged("DormeVelRelatorioTemplate")
			End If
			
		End Set
	End Property
	
	<Association(Name:="DormeVelEmployeeBasic_PI_tblRelatorioTemplateUser", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)> _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			' Runs on a changed employee or on the first assignment, including Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Cleared first so that removal from the old employee's collection cannot
					' recurse into this setter.
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_tblRelatorioTemplateUsers.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_tblRelatorioTemplateUsers.Add(Me)
					' The employee's key is copied through the field, bypassing the guarded
					' EmployeeId_DormeVelEmployeeBasics setter.
					Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
				Else
					' The nullable key loses its value here, unlike the template key above, which
					' falls to 0.
					Me._EmployeeId_DormeVelEmployeeBasics = Nothing
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
			
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Shared by all instances of this class; it carries no property name, so one instance is
	''' enough.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Raises the shared empty args only when a handler is subscribed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	''' <summary>
	''' Raises the changed notification with the property's name, only when a handler is subscribed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
End Class
