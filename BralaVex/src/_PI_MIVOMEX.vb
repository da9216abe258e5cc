' Maps two database tables to LINQ to SQL entity classes that report changes: an employee-section
' row, and a company row that owns a set of those sections and links to one client address. Every
' column setter runs in a fixed order: skip when the value is equal, call the partial Changing
' hook, raise PropertyChanging, write the field, raise PropertyChanged, then call the partial
' Changed hook. Each link is stored twice, as a nullable key column and as an EntityRef. The
' reference setters keep both in step and update the other side's collection. The company's
' EntitySet attach and detach callbacks route collection edits back through the section's
' reference setter, so either end can be edited and the other follows.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_MivoMex_EmployeeSection")> _
Public Partial Class PI_MivoMex_EmployeeSection
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every PropertyChanging notification in this class, so listeners
	''' get an empty property name and cannot tell which member is about to change; only
	''' PropertyChanged carries the name.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	''' <summary>
	''' Nullable key of the owning company row. It is written either through its own guarded setter
	''' or directly by the PI_MivoMex_CompanyInfo setter, which copies the company's ID.
	''' </summary>
	Private _ID_PI_MivoMex_CompanyInfo As System.Nullable(Of Long)
	
	''' <summary>
	''' Integer key that pairs with the EmployeeId of the linked DormeVelEmployeeBasic. Nothing
	''' means the section is linked to no employee.
	''' </summary>
	Private _EmployeeId_DormeVelEmployeeBasics As System.Nullable(Of Integer)
	
	Private _SectionId As String
	
	Private _Section_Description As String
	
	''' <summary>
	''' Holds the loaded or assigned company. Its HasLoadedOrAssignedValue flag decides whether the
	''' raw key setter may still run.
	''' </summary>
	Private _PI_MivoMex_CompanyInfo As EntityRef(Of PI_MivoMex_CompanyInfo)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnIDChanging(value As Long)
    End Sub
	Partial Private Sub OnIDChanged()
    End Sub
	Partial Private Sub OnID_PI_MivoMex_CompanyInfoChanging(value As System.Nullable(Of Long))
    End Sub
	Partial Private Sub OnID_PI_MivoMex_CompanyInfoChanged()
    End Sub
	Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnEmployeeId_DormeVelEmployeeBasicsChanged()
    End Sub
	Partial Private Sub OnSectionIdChanging(value As String)
    End Sub
	Partial Private Sub OnSectionIdChanged()
    End Sub
	Partial Private Sub OnSection_DescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnSection_DescriptionChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		' Both references start empty with nothing assigned, so the key setters accept values
		' until a reference is loaded or set. They are created before OnCreated so that hook sees
		' usable references.
		Me._PI_MivoMex_CompanyInfo = New EntityRef(Of PI_MivoMex_CompanyInfo)
		Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)
		Me.OnCreated
	End Sub
	
	''' <summary>
	''' IsDbGenerated with AutoSync.OnInsert means the database picks the value on insert and LINQ
	''' to SQL copies it back into _ID. A new instance holds 0 until then.
	''' </summary>
	<Column(Storage:="_ID", DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true, AutoSync:=AutoSync.OnInsert)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' An equal assignment returns before any hook or event, so writing the current value
			' again reports nothing and records no change.
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				' PropertyChanging is raised before the field is written so that listeners, such
				' as a DataContext's change tracker, observe the value before the change.
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ID_PI_MivoMex_CompanyInfo", DbType:="BigInt")>  _
	Public Property ID_PI_MivoMex_CompanyInfo() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_MivoMex_CompanyInfo
		End Get
		Set
			' Nullable equality treats two Nothing values as equal, while Nothing versus a number
			' is unequal. Going from Nothing to 7 passes this test and reaches the reference
			' guard.
			If (Me._ID_PI_MivoMex_CompanyInfo.Equals(value) = false) Then
				' The key column and the loaded or assigned reference must agree. Once the
				' reference holds a value, the key can only change through the PI_MivoMex_CompanyInfo
				' property, which rewrites both together.
				If Me._PI_MivoMex_CompanyInfo.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				' The hook runs only after the guard, so an assignment rejected by the exception
				' reaches no hook and raises no event.
				Me.OnID_PI_MivoMex_CompanyInfoChanging(value)
				Me.SendPropertyChanging
				Me._ID_PI_MivoMex_CompanyInfo = value
				Me.SendPropertyChanged("ID_PI_MivoMex_CompanyInfo")
				Me.OnID_PI_MivoMex_CompanyInfoChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_EmployeeId_DormeVelEmployeeBasics", DbType:="Int")>  _
	Public Property EmployeeId_DormeVelEmployeeBasics() As System.Nullable(Of Integer)
		Get
			Return Me._EmployeeId_DormeVelEmployeeBasics
		End Get
		Set
			If (Me._EmployeeId_DormeVelEmployeeBasics.Equals(value) = false) Then
				' Same rule as the company key: once DormeVelEmployeeBasic is loaded or assigned,
				' this key changes only through that property.
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnEmployeeId_DormeVelEmployeeBasicsChanging(value)
				Me.SendPropertyChanging
				Me._EmployeeId_DormeVelEmployeeBasics = value
				Me.SendPropertyChanged("EmployeeId_DormeVelEmployeeBasics")
				Me.OnEmployeeId_DormeVelEmployeeBasicsChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_SectionId", DbType:="VarChar(10)")>  _
	Public Property SectionId() As String
		Get
			Return Me._SectionId
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, but Nothing and an empty
			' string compare unequal, so switching between them raises the full change sequence.
			' The VarChar(10) length lives only in the mapping; this setter accepts any length.
			If (String.Equals(Me._SectionId, value) = false) Then
				Me.OnSectionIdChanging(value)
				Me.SendPropertyChanging
				Me._SectionId = value
				Me.SendPropertyChanged("SectionId")
				Me.OnSectionIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Section_Description", DbType:="VarChar(200)")>  _
	Public Property Section_Description() As String
		Get
			Return Me._Section_Description
		End Get
		Set
			' Same shared comparison as SectionId, so Nothing and an empty string count as
			' different descriptions.
			If (String.Equals(Me._Section_Description, value) = false) Then
				Me.OnSection_DescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Section_Description = value
				Me.SendPropertyChanged("Section_Description")
				Me.OnSection_DescriptionChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' This name matches the collection side on PI_MivoMex_CompanyInfo, which pairs the two ends of
	''' one link.
	''' </summary>
	<Association(Name:="PI_MivoMex_CompanyInfo_PI_MivoMex_EmployeeSection", Storage:="_PI_MivoMex_CompanyInfo", ThisKey:="ID_PI_MivoMex_CompanyInfo", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_MivoMex_CompanyInfo() As PI_MivoMex_CompanyInfo
		Get
			Return Me._PI_MivoMex_CompanyInfo.Entity
		End Get
		Set
			' The old company is captured before anything changes, because the reference is
			' cleared before it is detached from that company's collection.
			Dim previousValue As PI_MivoMex_CompanyInfo = Me._PI_MivoMex_CompanyInfo.Entity
			' Runs when the company differs, or when the reference was never loaded or assigned.
			' For example, with key 7 and nothing loaded, assigning Nothing still runs: it marks
			' the reference assigned and clears the key to Nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_MivoMex_CompanyInfo.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue Is Nothing) = false Then
					' The reference is cleared before Remove. Removing fires the old company's
					' detach callback, which assigns Nothing back through this setter; that nested
					' call finds Nothing already assigned and stops at the equality test instead
					' of recursing.
					Me._PI_MivoMex_CompanyInfo.Entity = Nothing
					previousValue.PI_MivoMex_EmployeeSections.Remove(Me)
				End If
				' The new company is stored before Add. The attach callback then sets this
				' property to the same company, which the equality test turns into a no-op.
				Me._PI_MivoMex_CompanyInfo.Entity = value
				If (value Is Nothing) = false Then
					value.PI_MivoMex_EmployeeSections.Add(Me)
					' The key is copied from the company's ID without raising its own change
					' event. A company that has not been inserted yet still has ID 0 here.
					Me._ID_PI_MivoMex_CompanyInfo = value.ID
				Else
					' Clearing the company also clears the key, so the row will carry a null
					' company key.
					Me._ID_PI_MivoMex_CompanyInfo = CType(Nothing,Global.System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_MivoMex_CompanyInfo")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelEmployeeBasic_PI_MivoMex_EmployeeSection", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId_DormeVelEmployeeBasics", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			' Same procedure as the company reference, applied to the employee link and its
			' EmployeeId key.
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' Clearing Entity before Remove, and setting it before Add, means any callback
				' that writes back through this setter finds nothing left to change.
				If (previousValue Is Nothing) = false Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.PI_MivoMex_EmployeeSections.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (value Is Nothing) = false Then
					value.PI_MivoMex_EmployeeSections.Add(Me)
					' Copied straight into the field, so no EmployeeId_DormeVelEmployeeBasics change
					' event is raised; only DormeVelEmployeeBasic is reported.
					Me._EmployeeId_DormeVelEmployeeBasics = value.EmployeeId
				Else
					' With no employee assigned, the key becomes Nothing; the
					' DormeVelEmployeeBasic change event is still raised below.
					Me._EmployeeId_DormeVelEmployeeBasics = CType(Nothing,Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden backing field of the event. Checking it skips
		' raising the event when nobody is subscribed.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' Unlike the changing event, a new argument object is built on each call so that it
			' can carry the property name.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Table(Name:="dbo.PI_MivoMex_CompanyInfo")> _
Public Partial Class PI_MivoMex_CompanyInfo
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	''' <summary>
	''' Nullable key that pairs with ClientAddressId on the linked DormeVelClientAddress. It is
	''' guarded by the same rule as the section's keys.
	''' </summary>
	Private _ClientAddressId_DormeVelClientAddress As System.Nullable(Of Integer)
	
	Private _CompanyId As String
	
	Private _Company_Description As String
	
	Private _WorkshopId As String
	
	Private _Workshop_Description As String
	
	Private _SectionId As System.Nullable(Of Long)
	
	Private _Section_Description As String
	
	Private _CreatedUserId As System.Nullable(Of Integer)
	
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Collection side of the company-section link. It is built with callbacks, so adding or
	''' removing a section rewrites that section's company reference and key.
	''' </summary>
	Private _PI_MivoMex_EmployeeSections As EntitySet(Of PI_MivoMex_EmployeeSection)
	
	Private _DormeVelClientAddress As EntityRef(Of DormeVelClientAddress)
	
	#Region "Extensibility Method Definitions"
	Partial Private Sub OnLoaded()
    End Sub
	Partial Private Sub OnValidate(action As System.Data.Linq.ChangeAction)
    End Sub
	Partial Private Sub OnCreated()
    End Sub
	Partial Private Sub OnIDChanging(value As Long)
    End Sub
	Partial Private Sub OnIDChanged()
    End Sub
	Partial Private Sub OnClientAddressId_DormeVelClientAddressChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnClientAddressId_DormeVelClientAddressChanged()
    End Sub
	Partial Private Sub OnCompanyIdChanging(value As String)
    End Sub
	Partial Private Sub OnCompanyIdChanged()
    End Sub
	Partial Private Sub OnCompany_DescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnCompany_DescriptionChanged()
    End Sub
	Partial Private Sub OnWorkshopIdChanging(value As String)
    End Sub
	Partial Private Sub OnWorkshopIdChanged()
    End Sub
	Partial Private Sub OnWorkshop_DescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnWorkshop_DescriptionChanged()
    End Sub
	Partial Private Sub OnSectionIdChanging(value As System.Nullable(Of Long))
    End Sub
	Partial Private Sub OnSectionIdChanged()
    End Sub
	Partial Private Sub OnSection_DescriptionChanging(value As String)
    End Sub
	Partial Private Sub OnSection_DescriptionChanged()
    End Sub
	Partial Private Sub OnCreatedUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnCreatedUserIdChanged()
    End Sub
	Partial Private Sub OnCreatedDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnCreatedDateChanged()
    End Sub
	Partial Private Sub OnModifiedUserIdChanging(value As System.Nullable(Of Integer))
    End Sub
	Partial Private Sub OnModifiedUserIdChanged()
    End Sub
	Partial Private Sub OnModifiedDateChanging(value As System.Nullable(Of Date))
    End Sub
	Partial Private Sub OnModifiedDateChanged()
    End Sub
	#End Region
	
	Public Sub New()
		MyBase.New
		' The attach and detach delegates are bound here. Without them, Add and Remove would
		' change only this list and would leave each section's key and reference untouched.
		Me._PI_MivoMex_EmployeeSections = New EntitySet(Of PI_MivoMex_EmployeeSection)(AddressOf Me.attach_PI_MivoMex_EmployeeSections, AddressOf Me.detach_PI_MivoMex_EmployeeSections)
		Me._DormeVelClientAddress = New EntityRef(Of DormeVelClientAddress)
		Me.OnCreated
	End Sub
	
	''' <summary>
	''' Sections copy this value into their company key when they are attached. Before insert it is
	''' 0.
	''' </summary>
	<Column(Storage:="_ID", DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true, AutoSync:=AutoSync.OnInsert)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			If ((Me._ID = value)  _
						= false) Then
				Me.OnIDChanging(value)
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
				Me.OnIDChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ClientAddressId_DormeVelClientAddress", DbType:="Int")>  _
	Public Property ClientAddressId_DormeVelClientAddress() As System.Nullable(Of Integer)
		Get
			Return Me._ClientAddressId_DormeVelClientAddress
		End Get
		Set
			' Nullable equality, so only a real change of address key reaches the guard and the
			' hooks.
			If (Me._ClientAddressId_DormeVelClientAddress.Equals(value) = false) Then
				' Once the address reference is loaded or assigned, this key can change only
				' through the DormeVelClientAddress property.
				If Me._DormeVelClientAddress.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.OnClientAddressId_DormeVelClientAddressChanging(value)
				Me.SendPropertyChanging
				Me._ClientAddressId_DormeVelClientAddress = value
				Me.SendPropertyChanged("ClientAddressId_DormeVelClientAddress")
				Me.OnClientAddressId_DormeVelClientAddressChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CompanyId", DbType:="VarChar(10)")>  _
	Public Property CompanyId() As String
		Get
			Return Me._CompanyId
		End Get
		Set
			' Uses the same Nothing-safe string comparison as every string column here; Nothing
			' and an empty string are different.
			If (String.Equals(Me._CompanyId, value) = false) Then
				Me.OnCompanyIdChanging(value)
				Me.SendPropertyChanging
				Me._CompanyId = value
				Me.SendPropertyChanged("CompanyId")
				Me.OnCompanyIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Company_Description", DbType:="VarChar(200)")>  _
	Public Property Company_Description() As String
		Get
			Return Me._Company_Description
		End Get
		Set
			If (String.Equals(Me._Company_Description, value) = false) Then
				Me.OnCompany_DescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Company_Description = value
				Me.SendPropertyChanged("Company_Description")
				Me.OnCompany_DescriptionChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_WorkshopId", DbType:="VarChar(10)")>  _
	Public Property WorkshopId() As String
		Get
			Return Me._WorkshopId
		End Get
		Set
			' Setting WorkshopId changes no other column; nothing here links it to
			' Workshop_Description.
			If (String.Equals(Me._WorkshopId, value) = false) Then
				Me.OnWorkshopIdChanging(value)
				Me.SendPropertyChanging
				Me._WorkshopId = value
				Me.SendPropertyChanged("WorkshopId")
				Me.OnWorkshopIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Workshop_Description", DbType:="VarChar(200)")>  _
	Public Property Workshop_Description() As String
		Get
			Return Me._Workshop_Description
		End Get
		Set
			If (String.Equals(Me._Workshop_Description, value) = false) Then
				Me.OnWorkshop_DescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Workshop_Description = value
				Me.SendPropertyChanged("Workshop_Description")
				Me.OnWorkshop_DescriptionChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' This SectionId is a nullable BigInt. The SectionId on PI_MivoMex_EmployeeSection is a
	''' VarChar(10) string, and no association joins the two.
	''' </summary>
	<Column(Storage:="_SectionId", DbType:="BigInt")>  _
	Public Property SectionId() As System.Nullable(Of Long)
		Get
			Return Me._SectionId
		End Get
		Set
			' Nullable(Of Long) comparison: Nothing to 0 counts as a change, while 0 to 0 does
			' not.
			If (Me._SectionId.Equals(value) = false) Then
				Me.OnSectionIdChanging(value)
				Me.SendPropertyChanging
				Me._SectionId = value
				Me.SendPropertyChanged("SectionId")
				Me.OnSectionIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_Section_Description", DbType:="VarChar(200)")>  _
	Public Property Section_Description() As String
		Get
			Return Me._Section_Description
		End Get
		Set
			If (String.Equals(Me._Section_Description, value) = false) Then
				Me.OnSection_DescriptionChanging(value)
				Me.SendPropertyChanging
				Me._Section_Description = value
				Me.SendPropertyChanged("Section_Description")
				Me.OnSection_DescriptionChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatedUserId", DbType:="Int")>  _
	Public Property CreatedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedUserId
		End Get
		Set
			' No code here fills the audit columns automatically; callers must set the created and
			' modified fields themselves.
			If (Me._CreatedUserId.Equals(value) = false) Then
				Me.OnCreatedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._CreatedUserId = value
				Me.SendPropertyChanged("CreatedUserId")
				Me.OnCreatedUserIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			' Date equality compares ticks only, so assigning the same instant with a different
			' Kind is treated as no change and raises nothing.
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.OnCreatedDateChanging(value)
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
				Me.OnCreatedDateChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.OnModifiedUserIdChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
				Me.OnModifiedUserIdChanged
			End If
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As System.Nullable(Of Date)
		Get
			Return Me._ModifiedDate
		End Get
		Set
			' Same Date comparison as CreatedDate; only a different tick count raises the change
			' sequence.
			If (Me._ModifiedDate.Equals(value) = false) Then
				Me.OnModifiedDateChanging(value)
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
				Me.OnModifiedDateChanged
			End If
		End Set
	End Property
	
	''' <summary>
	''' This end carries no IsForeignKey, because the key column lives on the section table. ThisKey
	''' ID pairs with each section's ID_PI_MivoMex_CompanyInfo.
	''' </summary>
	<Association(Name:="PI_MivoMex_CompanyInfo_PI_MivoMex_EmployeeSection", Storage:="_PI_MivoMex_EmployeeSections", ThisKey:="ID", OtherKey:="ID_PI_MivoMex_CompanyInfo")>  _
	Public Property PI_MivoMex_EmployeeSections() As EntitySet(Of PI_MivoMex_EmployeeSection)
		Get
			Return Me._PI_MivoMex_EmployeeSections
		End Get
		Set
			' Assign replaces the set's contents instead of the set object. Removed sections go
			' through the detach callback and added ones through attach, so their keys follow.
			Me._PI_MivoMex_EmployeeSections.Assign(value)
		End Set
	End Property
	
	<Association(Name:="DormeVelClientAddress_PI_MivoMex_CompanyInfo", Storage:="_DormeVelClientAddress", ThisKey:="ClientAddressId_DormeVelClientAddress", OtherKey:="ClientAddressId", IsForeignKey:=true)>  _
	Public Property DormeVelClientAddress() As DormeVelClientAddress
		Get
			Return Me._DormeVelClientAddress.Entity
		End Get
		Set
			' Mirrors the section's reference setters: the old address is captured, the reference
			' is cleared before removal from that address's collection, then the new one is stored
			' before Add.
			Dim previousValue As DormeVelClientAddress = Me._DormeVelClientAddress.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelClientAddress.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue Is Nothing) = false Then
					Me._DormeVelClientAddress.Entity = Nothing
					previousValue.PI_MivoMex_CompanyInfos.Remove(Me)
				End If
				Me._DormeVelClientAddress.Entity = value
				If (value Is Nothing) = false Then
					' Registers this company in the new address's collection after the reference
					' already points there, so any write-back through this setter stops at the
					' equality test.
					value.PI_MivoMex_CompanyInfos.Add(Me)
					' Copied into the field directly, so only the DormeVelClientAddress change is
					' reported, not the key.
					Me._ClientAddressId_DormeVelClientAddress = value.ClientAddressId
				Else
					' No address means a null address key. The DormeVelClientAddress change is
					' still reported.
					Me._ClientAddressId_DormeVelClientAddress = CType(Nothing,Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelClientAddress")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			' Like the section class, every changing notification here carries an empty property
			' name.
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' Each call builds fresh arguments carrying the name of the property that changed.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' This runs when a section is added to PI_MivoMex_EmployeeSections. The company reports a pending
	''' change first. The section's setter then unhooks it from any earlier company and takes this
	''' one's ID.
	''' </summary>
	Private Sub attach_PI_MivoMex_EmployeeSections(ByVal entity As PI_MivoMex_EmployeeSection)
		Me.SendPropertyChanging
		' Example: a section in company 5 is added to company 12. The section's setter removes it
		' from company 5's set, points it at this company, and sets its key to 12.
		entity.PI_MivoMex_CompanyInfo = Me
	End Sub
	
	''' <summary>
	''' Runs when a section leaves PI_MivoMex_EmployeeSections, either by Remove or by Assign
	''' replacing the contents.
	''' </summary>
	Private Sub detach_PI_MivoMex_EmployeeSections(ByVal entity As PI_MivoMex_EmployeeSection)
		Me.SendPropertyChanging
		' Clearing the reference also sets the section's company key to Nothing. The section row
		' is left in place with no company rather than deleted.
		entity.PI_MivoMex_CompanyInfo = Nothing
	End Sub
End Class
