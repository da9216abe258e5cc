' Maps one row of dbo.DormeVelServiceExecution to an object that LINQ to SQL can read, track and
' write back. Each column property compares the incoming value with its backing field. Only on a
' real change does it raise PropertyChanging, store the value and raise PropertyChanged with the
' property name. Key columns that a parent reference also uses refuse direct changes once any such
' reference is loaded or assigned, so a key is set either before the references or through them.
' Each reference setter moves this object from the old parent's collection to the new one's and
' copies the parent's key into the shared key field. The photo collection reaches back into this
' object through attach and detach handlers set up in the constructor.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

''' <summary>
''' Maps one row of dbo.DormeVelServiceExecution. The primary key is made of five columns:
''' ProjectExecutionID, AgendamentorId, ProjectServiceId, ElementId and ZonaId. A row is identified
''' only by all five together, so two rows may share any four of them.
''' </summary>
<Table(Name:="dbo.DormeVelServiceExecution")>  _
Public Class DormeVelServiceExecution
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every object and every call, because SendPropertyChanging never
	''' names a property; a PropertyChanging handler therefore always sees an empty property name
	''' and cannot tell which member is about to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' Part of the five-column key. No parent reference in this class keys on it, so its setter has
	''' no foreign-key guard; it only feeds the first position of the photo collection's key.
	''' </summary>
	Private _ProjectExecutionID As Integer
	
	''' <summary>
	''' Written by the AgendamentorId setter, by the DormeVelZona setter and by all three
	''' DormeVelAgendamentor setters; whichever of these runs last decides the stored value.
	''' </summary>
	Private _AgendamentorId As Integer
	
	''' <summary>
	''' Shared by the three DormeVelProjectService references; each of their setters writes straight
	''' into this field rather than through the ProjectServiceId property.
	''' </summary>
	Private _ProjectServiceId As Integer
	
	''' <summary>
	''' Shared by DormeVelMastElement and DormeVelMastElement1; clearing either reference stores 0
	''' here, since an Integer cannot hold Nothing.
	''' </summary>
	Private _ElementId As Integer
	
	''' <summary>
	''' Written by the ZonaId setter and by the DormeVelZona setter, which writes it together with
	''' _AgendamentorId.
	''' </summary>
	Private _ZonaId As Integer
	
	Private _ProjectServiceExcelFilePath As String
	
	''' <summary>
	''' Nothing stands for a row with no parameter; the two parameter reference setters store
	''' Nothing here when they are set to Nothing.
	''' </summary>
	Private _ParameterId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nullable, so clearing either diagnostico reference leaves Nothing here rather than 0.
	''' </summary>
	Private _DiagnosticoId As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nullable key for the two medida references; Nothing when neither points at a parent row.
	''' </summary>
	Private _MedidasID As System.Nullable(Of Integer)
	
	Private _DiagnosticoDescription As String
	
	Private _MedidasDescription As String
	
	''' <summary>
	''' A Char(1) column mapped to a nullable Char, so a missing value is Nothing rather than a
	''' space.
	''' </summary>
	Private _NCType As System.Nullable(Of Char)
	
	Private _NCLevel As System.Nullable(Of Char)
	
	Private _AttachmentPath As String
	
	Private _PhotoNames As String
	
	''' <summary>
	''' Bit column mapped to a three-state value: True, False or Nothing for NULL.
	''' </summary>
	Private _ANC As System.Nullable(Of Boolean)
	
	Private _CreatedBy As System.Nullable(Of Integer)
	
	''' <summary>
	''' Nothing in this class fills this or the other audit fields; callers must set them before the
	''' row is submitted.
	''' </summary>
	Private _CreatedDate As System.Nullable(Of Date)
	
	Private _ModifiedBy As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _Photocomment As String
	
	''' <summary>
	''' Shared by the PI_TblMastScale and PI_TblMastScale1 references, both matched on the parent's
	''' ScaleId.
	''' </summary>
	Private _IDScale As System.Nullable(Of Integer)
	
	Private _Code As String
	
	''' <summary>
	''' Created once in the constructor and never replaced; the property setter only changes its
	''' contents, so the attach and detach handlers stay wired.
	''' </summary>
	Private _DormeVelPhotoManagements As EntitySet(Of DormeVelPhotoManagement)
	
	''' <summary>
	''' Starts as an empty EntityRef, so HasLoadedOrAssignedValue is False and the DiagnosticoId
	''' setter may change the key until this reference is loaded or assigned.
	''' </summary>
	Private _DormeVelMastDiagnostico As EntityRef(Of DormeVelMastDiagnostico)
	
	Private _DormeVelMastElement As EntityRef(Of DormeVelMastElement)
	
	Private _DormeVelMastMedida As EntityRef(Of DormeVelMastMedida)
	
	Private _DormeVelMastParameter As EntityRef(Of DormeVelMastParameter)
	
	Private _DormeVelZona As EntityRef(Of DormeVelZona)
	
	''' <summary>
	''' A second reference over the same DiagnosticoId key and the same parent type; it is kept in
	''' the parent's DormeVelServiceExecutions1 collection instead of DormeVelServiceExecutions.
	''' </summary>
	Private _DormeVelMastDiagnostico1 As EntityRef(Of DormeVelMastDiagnostico)
	
	Private _DormeVelMastElement1 As EntityRef(Of DormeVelMastElement)
	
	Private _DormeVelMastMedida1 As EntityRef(Of DormeVelMastMedida)
	
	Private _DormeVelMastParameter1 As EntityRef(Of DormeVelMastParameter)
	
	''' <summary>
	''' Two scale references over one key; either one being loaded or assigned blocks the IDScale
	''' setter.
	''' </summary>
	Private _PI_TblMastScale As EntityRef(Of PI_TblMastScale)
	
	Private _PI_TblMastScale1 As EntityRef(Of PI_TblMastScale)
	
	''' <summary>
	''' Three references to the same parent type over ProjectServiceId, each tied to a different
	''' numbered collection on that parent.
	''' </summary>
	Private _DormeVelProjectService As EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelProjectService1 As EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelProjectService2 As EntityRef(Of DormeVelProjectService)
	
	''' <summary>
	''' Three references over AgendamentorId; together with DormeVelZona they give four references
	''' that can block the AgendamentorId setter.
	''' </summary>
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
	Private _DormeVelAgendamentor1 As EntityRef(Of DormeVelAgendamentor)
	
	Private _DormeVelAgendamentor2 As EntityRef(Of DormeVelAgendamentor)
	
	'''<summary>
	'''There are no comments for ProjectExecutionID in the schema.
	'''</summary>
	<Column(Storage:="_ProjectExecutionID", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ProjectExecutionID() As Integer
		Get
			' The getter returns the field with no lazy work, unlike the reference getters.
			Return Me._ProjectExecutionID
		End Get
		Set
			' Assigning the value already held does nothing: no event is raised and the tracker
			' sees no change.
			If ((Me._ProjectExecutionID = value)  _
						= false) Then
				' PropertyChanging is raised before the field is written, so a listener that keeps
				' original values still sees the old key.
				Me.SendPropertyChanging
				Me._ProjectExecutionID = value
				' Raised only after the new value is stored, so handlers reading the property get
				' the new key.
				Me.SendPropertyChanged("ProjectExecutionID")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for AgendamentorId in the schema.
	'''</summary>
	<Column(Storage:="_AgendamentorId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property AgendamentorId() As Integer
		Get
			Return Me._AgendamentorId
		End Get
		Set
			' The reference guard below runs only on a real change, so assigning the current value
			' back never throws, even when references are loaded.
			If ((Me._AgendamentorId = value)  _
						= false) Then
				' Zona is checked here too because the DormeVelZona association keys on the pair
				' ZonaId,AgendamentorId. Changing either half would make that link point at a
				' different zona.
				If Me._DormeVelZona.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelAgendamentor.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelAgendamentor1.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelAgendamentor2.HasLoadedOrAssignedValue Then
					' The exception leaves the field and the events untouched. To move the row to
					' another agendamentor, set one of the references instead, which rewrites this
					' field directly.
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				' Written only after the guard passes, so a throw leaves the entity exactly as it
				' was.
				Me._AgendamentorId = value
				Me.SendPropertyChanged("AgendamentorId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ProjectServiceId in the schema.
	'''</summary>
	<Column(Storage:="_ProjectServiceId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ProjectServiceId() As Integer
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			' Integers compare by value, so for example setting 42 over 42 returns at once.
			If ((Me._ProjectServiceId = value)  _
						= false) Then
				' Any one of the three project-service references being loaded or assigned is
				' enough to block the change, even if the other two are still empty.
				If Me._DormeVelProjectService.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelProjectService1.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelProjectService2.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceId = value
				Me.SendPropertyChanged("ProjectServiceId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ElementId in the schema.
	'''</summary>
	<Column(Storage:="_ElementId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ElementId() As Integer
		Get
			Return Me._ElementId
		End Get
		Set
			If ((Me._ElementId = value)  _
						= false) Then
				' Both element references are checked because both map ElementId; an unloaded pair
				' lets a new object receive its key here before either reference is set.
				If Me._DormeVelMastElement.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelMastElement1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ElementId = value
				Me.SendPropertyChanged("ElementId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ZonaId in the schema.
	'''</summary>
	<Column(Storage:="_ZonaId", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ZonaId() As Integer
		Get
			Return Me._ZonaId
		End Get
		Set
			If ((Me._ZonaId = value)  _
						= false) Then
				' Only the zona reference is checked, as no other reference in this class keys on
				' ZonaId.
				If Me._DormeVelZona.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ZonaId = value
				Me.SendPropertyChanged("ZonaId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ProjectServiceExcelFilePath in the schema.
	'''</summary>
	<Column(Storage:="_ProjectServiceExcelFilePath", DbType:="VarChar(255)")>  _
	Public Property ProjectServiceExcelFilePath() As String
		Get
			Return Me._ProjectServiceExcelFilePath
		End Get
		Set
			' The static String.Equals compares ordinally and accepts Nothing on either side;
			' Nothing and an empty string count as different, so changing one to the other raises
			' both events.
			If (String.Equals(Me._ProjectServiceExcelFilePath, value) = false) Then
				Me.SendPropertyChanging
				Me._ProjectServiceExcelFilePath = value
				Me.SendPropertyChanged("ProjectServiceExcelFilePath")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ParameterId in the schema.
	'''</summary>
	<Column(Storage:="_ParameterId", DbType:="Int")>  _
	Public Property ParameterId() As System.Nullable(Of Integer)
		Get
			Return Me._ParameterId
		End Get
		Set
			' Nullable Equals treats two Nothing values as equal and Nothing against 5 as
			' different, so clearing a set key still counts as a change.
			If (Me._ParameterId.Equals(value) = false) Then
				' Only the reference check ties this column to its parents; the value itself is
				' not tested against any parameter row here.
				If Me._DormeVelMastParameter.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelMastParameter1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ParameterId = value
				Me.SendPropertyChanged("ParameterId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DiagnosticoId in the schema.
	'''</summary>
	<Column(Storage:="_DiagnosticoId", DbType:="Int")>  _
	Public Property DiagnosticoId() As System.Nullable(Of Integer)
		Get
			Return Me._DiagnosticoId
		End Get
		Set
			If (Me._DiagnosticoId.Equals(value) = false) Then
				If Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelMastDiagnostico1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._DiagnosticoId = value
				Me.SendPropertyChanged("DiagnosticoId")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for MedidasID in the schema.
	'''</summary>
	<Column(Storage:="_MedidasID", DbType:="Int")>  _
	Public Property MedidasID() As System.Nullable(Of Integer)
		Get
			Return Me._MedidasID
		End Get
		Set
			If (Me._MedidasID.Equals(value) = false) Then
				If Me._DormeVelMastMedida.HasLoadedOrAssignedValue _
							OrElse Me._DormeVelMastMedida1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._MedidasID = value
				Me.SendPropertyChanged("MedidasID")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DiagnosticoDescription in the schema.
	'''</summary>
	<Column(Storage:="_DiagnosticoDescription", DbType:="VarChar(1500)")>  _
	Public Property DiagnosticoDescription() As String
		Get
			Return Me._DiagnosticoDescription
		End Get
		Set
			' Nothing here checks the 1500-character column width; the string is stored as given.
			If (String.Equals(Me._DiagnosticoDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._DiagnosticoDescription = value
				Me.SendPropertyChanged("DiagnosticoDescription")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for MedidasDescription in the schema.
	'''</summary>
	<Column(Storage:="_MedidasDescription", DbType:="VarChar(1500)")>  _
	Public Property MedidasDescription() As String
		Get
			Return Me._MedidasDescription
		End Get
		Set
			' Same change test as the other strings: a different case or trailing space counts as
			' a change.
			If (String.Equals(Me._MedidasDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._MedidasDescription = value
				Me.SendPropertyChanged("MedidasDescription")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for NCType in the schema.
	'''</summary>
	<Column(Storage:="_NCType", DbType:="Char(1)")>  _
	Public Property NCType() As System.Nullable(Of Char)
		Get
			Return Me._NCType
		End Get
		Set
			' A Char compares by its code, so "a" and "A" are different values here.
			If (Me._NCType.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NCType = value
				Me.SendPropertyChanged("NCType")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for NCLevel in the schema.
	'''</summary>
	<Column(Storage:="_NCLevel", DbType:="Char(1)")>  _
	Public Property NCLevel() As System.Nullable(Of Char)
		Get
			Return Me._NCLevel
		End Get
		Set
			If (Me._NCLevel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NCLevel = value
				Me.SendPropertyChanged("NCLevel")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for AttachmentPath in the schema.
	'''</summary>
	<Column(Storage:="_AttachmentPath", DbType:="VarChar(255)")>  _
	Public Property AttachmentPath() As String
		Get
			Return Me._AttachmentPath
		End Get
		Set
			' Nothing here checks the 255-character column width or whether the path exists.
			If (String.Equals(Me._AttachmentPath, value) = false) Then
				Me.SendPropertyChanging
				Me._AttachmentPath = value
				Me.SendPropertyChanged("AttachmentPath")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for PhotoNames in the schema.
	'''</summary>
	<Column(Storage:="_PhotoNames", DbType:="VarChar(200)")>  _
	Public Property PhotoNames() As String
		Get
			Return Me._PhotoNames
		End Get
		Set
			' The names are held as one string; this class does not split or check them.
			If (String.Equals(Me._PhotoNames, value) = false) Then
				Me.SendPropertyChanging
				Me._PhotoNames = value
				Me.SendPropertyChanged("PhotoNames")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ANC in the schema.
	'''</summary>
	<Column(Storage:="_ANC", DbType:="Bit")>  _
	Public Property ANC() As System.Nullable(Of Boolean)
		Get
			Return Me._ANC
		End Get
		Set
			' Moving from Nothing to False counts as a change, since Nullable Equals tells NULL
			' and False apart.
			If (Me._ANC.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ANC = value
				Me.SendPropertyChanged("ANC")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for CreatedBy in the schema.
	'''</summary>
	<Column(Storage:="_CreatedBy", DbType:="Int")>  _
	Public Property CreatedBy() As System.Nullable(Of Integer)
		Get
			Return Me._CreatedBy
		End Get
		Set
			If (Me._CreatedBy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedBy = value
				Me.SendPropertyChanged("CreatedBy")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for CreatedDate in the schema.
	'''</summary>
	<Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
	Public Property CreatedDate() As System.Nullable(Of Date)
		Get
			Return Me._CreatedDate
		End Get
		Set
			' Date values compare to the tick, so a time differing by any fraction of a second
			' raises both events.
			If (Me._CreatedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatedDate = value
				Me.SendPropertyChanged("CreatedDate")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ModifiedBy in the schema.
	'''</summary>
	<Column(Storage:="_ModifiedBy", DbType:="Int")>  _
	Public Property ModifiedBy() As System.Nullable(Of Integer)
		Get
			Return Me._ModifiedBy
		End Get
		Set
			If (Me._ModifiedBy.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedBy = value
				Me.SendPropertyChanged("ModifiedBy")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for ModifiedDate in the schema.
	'''</summary>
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
	
	'''<summary>
	'''There are no comments for Photocomment in the schema.
	'''</summary>
	<Column(Storage:="_Photocomment", DbType:="VarChar(1500)")>  _
	Public Property Photocomment() As String
		Get
			Return Me._Photocomment
		End Get
		Set
			If (String.Equals(Me._Photocomment, value) = false) Then
				Me.SendPropertyChanging
				Me._Photocomment = value
				Me.SendPropertyChanged("Photocomment")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for IDScale in the schema.
	'''</summary>
	<Column(Storage:="_IDScale", DbType:="Int")>  _
	Public Property IDScale() As System.Nullable(Of Integer)
		Get
			Return Me._IDScale
		End Get
		Set
			' Either scale reference being loaded or assigned blocks the change, the same rule as
			' the other shared keys.
			If (Me._IDScale.Equals(value) = false) Then
				If Me._PI_TblMastScale.HasLoadedOrAssignedValue _
							OrElse Me._PI_TblMastScale1.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._IDScale = value
				Me.SendPropertyChanged("IDScale")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for Code in the schema.
	'''</summary>
	<Column(Storage:="_Code", DbType:="Char(10)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			' A value read back from the Char(10) column may carry trailing spaces, so assigning
			' the same text without them counts as a change.
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelPhotoManagement in the schema.
	'''</summary>
	<Association(Name:="DormeVelServiceExecution_DormeVelPhotoManagement", Storage:="_DormeVelPhotoManagements", ThisKey:="ProjectExecutionID,AgendamentorId,ProjectServiceId,ZonaId,ElementId", OtherKey:="ServiceExecutionId,AgendamentorId,ProjectServiceId,ZonaId,ElementId")>  _
	Public Property DormeVelPhotoManagements() As EntitySet(Of DormeVelPhotoManagement)
		Get
			' Returns the same EntitySet every time; callers add or remove items on it instead of
			' replacing it.
			Return Me._DormeVelPhotoManagements
		End Get
		Set
			' Assign replaces the contents of the existing set. Each item that is added or removed
			' goes through the attach or detach handler, which sets that photo's back reference.
			Me._DormeVelPhotoManagements.Assign(value)
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastDiagnostico in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastDiagnostico_DormeVelServiceExecution", Storage:="_DormeVelMastDiagnostico", ThisKey:="DiagnosticoId", OtherKey:="DiagnosticoID", IsForeignKey:=true)>  _
	Public Property DormeVelMastDiagnostico() As DormeVelMastDiagnostico
		Get
			' Reading Entity may make LINQ to SQL load the parent on first access when deferred
			' loading is in use; otherwise it returns the assigned object or Nothing.
			Return Me._DormeVelMastDiagnostico.Entity
		End Get
		Set
			' Captured before anything changes, so the old parent can still be found after the
			' reference is cleared.
			Dim previousValue As DormeVelMastDiagnostico = Me._DormeVelMastDiagnostico.Entity
			' Runs when the parent differs or the reference was never loaded or assigned. Example:
			' setting Nothing on a fresh object still runs once, stores Nothing as the key and
			' marks the reference as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastDiagnostico.HasLoadedOrAssignedValue = false)) Then
				' Raised before any field moves, so change tracking records the state while it is
				' still whole.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Cleared before the old parent's collection is touched. If removing this
					' object from that collection sets this property to Nothing again, the guard
					' sees Nothing equal to Nothing on an assigned reference and does nothing.
					Me._DormeVelMastDiagnostico.Entity = Nothing
					' Keeps the old parent's collection in step; without it that parent would
					' still list this row.
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Assigning Entity marks the reference as assigned, which from now on makes the
				' DiagnosticoId setter throw.
				Me._DormeVelMastDiagnostico.Entity = value
				If (Not (value) Is Nothing) Then
					' Added only after Entity is set, so a matching back-assignment from the
					' parent finds an equal value and stops.
					value.DormeVelServiceExecutions.Add(Me)
					' The key is copied into the field directly, skipping the DiagnosticoId
					' setter, its guard and its PropertyChanged. Example: a parent with
					' DiagnosticoID 12 leaves DiagnosticoId at 12.
					Me._DiagnosticoId = value.DiagnosticoID
				Else
					' A nullable key, so clearing the reference stores NULL for the column.
					Me._DiagnosticoId = Nothing
				End If
				' The event names the reference, not the key column, although the key column
				' changed as well.
				Me.SendPropertyChanged("DormeVelMastDiagnostico")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastElement in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastElement_DormeVelServiceExecution", Storage:="_DormeVelMastElement", ThisKey:="ElementId", OtherKey:="ElementID", IsForeignKey:=true)>  _
	Public Property DormeVelMastElement() As DormeVelMastElement
		Get
			' DormeVelMastElement and DormeVelMastElement1 both write ElementId. Setting either one
			' changes the key that the other maps.
			Return Me._DormeVelMastElement.Entity
		End Get
		Set
			' Same capture as the other reference setters; the old element is needed to remove
			' this row from its collection.
			Dim previousValue As DormeVelMastElement = Me._DormeVelMastElement.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastElement.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastElement.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Once assigned, this reference blocks the ElementId setter, whether or not
				' DormeVelMastElement1 is set.
				Me._DormeVelMastElement.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' Writes the key used by both element references, so this and
					' DormeVelMastElement1 may end up naming parents with different IDs while the
					' field holds only the last one.
					Me._ElementId = value.ElementID
				Else
					' ElementId is a non-nullable Integer, so Nothing stores 0 in this part of the
					' primary key.
					Me._ElementId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastElement")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastMedida in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastMedida_DormeVelServiceExecution", Storage:="_DormeVelMastMedida", ThisKey:="MedidasID", OtherKey:="MedidasID", IsForeignKey:=true)>  _
	Public Property DormeVelMastMedida() As DormeVelMastMedida
		Get
			Return Me._DormeVelMastMedida.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastMedida = Me._DormeVelMastMedida.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastMedida.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastMedida.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Marks the medida reference as assigned; from here on, MedidasID can change only
				' through a medida reference.
				Me._DormeVelMastMedida.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' Copies the parent's MedidasID without raising a MedidasID change event.
					Me._MedidasID = value.MedidasID
				Else
					Me._MedidasID = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastMedida")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastParameter in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastParameter_DormeVelServiceExecution", Storage:="_DormeVelMastParameter", ThisKey:="ParameterId", OtherKey:="ParameterID", IsForeignKey:=true)>  _
	Public Property DormeVelMastParameter() As DormeVelMastParameter
		Get
			Return Me._DormeVelMastParameter.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastParameter = Me._DormeVelMastParameter.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastParameter.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastParameter.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Same pattern as the other references; assigning Nothing here marks the reference
				' as assigned and stores a NULL ParameterId.
				Me._DormeVelMastParameter.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' Example: a parameter with ParameterID 4 sets ParameterId to 4 no matter what
					' the DormeVelMastParameter1 reference holds.
					Me._ParameterId = value.ParameterID
				Else
					Me._ParameterId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastParameter")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelZona in the schema.
	'''</summary>
	<Association(Name:="DormeVelZona_DormeVelServiceExecution", Storage:="_DormeVelZona", ThisKey:="ZonaId,AgendamentorId", OtherKey:="ZonaID,AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelZona() As DormeVelZona
		Get
			Return Me._DormeVelZona.Entity
		End Get
		Set
			' The zona reference is the only one keyed on two columns, so it writes two parts of
			' the primary key at once.
			Dim previousValue As DormeVelZona = Me._DormeVelZona.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelZona.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelZona.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				Me._DormeVelZona.Entity = value
				If (Not (value) Is Nothing) Then
					' Joins this row to the new zona's DormeVelServiceExecutions before the key
					' fields move.
					value.DormeVelServiceExecutions.Add(Me)
					' Example: a zona with ZonaID 7 and AgendamentorId 3 gives ZonaId 7 and
					' AgendamentorId 3, with no guard or change event for either column.
					Me._ZonaId = value.ZonaID
					Me._AgendamentorId = value.AgendamentorId
				Else
					' Both key parts are non-nullable Integers, so clearing the zona stores 0 in
					' each.
					Me._ZonaId = Nothing
					Me._AgendamentorId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelZona")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastDiagnostico in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastDiagnostico_DormeVelServiceExecution1", Storage:="_DormeVelMastDiagnostico1", ThisKey:="DiagnosticoId", OtherKey:="DiagnosticoID", IsForeignKey:=true)>  _
	Public Property DormeVelMastDiagnostico1() As DormeVelMastDiagnostico
		Get
			Return Me._DormeVelMastDiagnostico1.Entity
		End Get
		Set
			' The same parent type as DormeVelMastDiagnostico but a separate EntityRef, so each
			' can hold a different parent object.
			Dim previousValue As DormeVelMastDiagnostico = Me._DormeVelMastDiagnostico1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastDiagnostico1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastDiagnostico1.Entity = Nothing
					' The "1" reference belongs to the parent's DormeVelServiceExecutions1
					' collection, not to DormeVelServiceExecutions. Each numbered reference must
					' stay in its own collection, or the parent's lists fall out of step.
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' Assigning marks this second reference as assigned, and either one alone now
				' blocks the DiagnosticoId setter.
				Me._DormeVelMastDiagnostico1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					' This writes the same DiagnosticoId field as DormeVelMastDiagnostico. The last
					' of the two references assigned decides the stored key.
					Me._DiagnosticoId = value.DiagnosticoID
				Else
					Me._DiagnosticoId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastDiagnostico1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastElement in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastElement_DormeVelServiceExecution1", Storage:="_DormeVelMastElement1", ThisKey:="ElementId", OtherKey:="ElementID", IsForeignKey:=true)>  _
	Public Property DormeVelMastElement1() As DormeVelMastElement
		Get
			Return Me._DormeVelMastElement1.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastElement = Me._DormeVelMastElement1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastElement1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastElement1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' Uses DormeVelServiceExecutions1 on the element, matching the Remove call above.
				Me._DormeVelMastElement1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					' Shares ElementId with DormeVelMastElement; the later assignment decides the
					' stored key.
					Me._ElementId = value.ElementID
				Else
					Me._ElementId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastElement1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastMedida in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastMedida_DormeVelServiceExecution1", Storage:="_DormeVelMastMedida1", ThisKey:="MedidasID", OtherKey:="MedidasID", IsForeignKey:=true)>  _
	Public Property DormeVelMastMedida1() As DormeVelMastMedida
		Get
			Return Me._DormeVelMastMedida1.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastMedida = Me._DormeVelMastMedida1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastMedida1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastMedida1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' Kept in the medida's DormeVelServiceExecutions1 collection, separate from the
				' unnumbered reference.
				Me._DormeVelMastMedida1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					Me._MedidasID = value.MedidasID
				Else
					Me._MedidasID = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastMedida1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelMastParameter in the schema.
	'''</summary>
	<Association(Name:="DormeVelMastParameter_DormeVelServiceExecution1", Storage:="_DormeVelMastParameter1", ThisKey:="ParameterId", OtherKey:="ParameterID", IsForeignKey:=true)>  _
	Public Property DormeVelMastParameter1() As DormeVelMastParameter
		Get
			Return Me._DormeVelMastParameter1.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastParameter = Me._DormeVelMastParameter1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastParameter1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastParameter1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' The parameter's DormeVelServiceExecutions1 collection receives this row through
				' the Add call below.
				Me._DormeVelMastParameter1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					' Overwrites any ParameterId set through DormeVelMastParameter, since both
					' write the same field.
					Me._ParameterId = value.ParameterID
				Else
					Me._ParameterId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelMastParameter1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for PI_TblMastScale in the schema.
	'''</summary>
	<Association(Name:="PI_TblMastScale_DormeVelServiceExecution", Storage:="_PI_TblMastScale", ThisKey:="IDScale", OtherKey:="ScaleId", IsForeignKey:=true)>  _
	Public Property PI_TblMastScale() As PI_TblMastScale
		Get
			Return Me._PI_TblMastScale.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastScale = Me._PI_TblMastScale.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastScale.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastScale.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Marks the scale reference as assigned, which blocks later direct changes to
				' IDScale.
				Me._PI_TblMastScale.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' The parent's ScaleId becomes this row's IDScale; clearing the reference
					' stores NULL instead.
					Me._IDScale = value.ScaleId
				Else
					Me._IDScale = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMastScale")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for PI_TblMastScale in the schema.
	'''</summary>
	<Association(Name:="PI_TblMastScale_DormeVelServiceExecution1", Storage:="_PI_TblMastScale1", ThisKey:="IDScale", OtherKey:="ScaleId", IsForeignKey:=true)>  _
	Public Property PI_TblMastScale1() As PI_TblMastScale
		Get
			Return Me._PI_TblMastScale1.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastScale = Me._PI_TblMastScale1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastScale1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastScale1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' The second scale reference keeps this row in the scale's
				' DormeVelServiceExecutions1 collection.
				Me._PI_TblMastScale1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					Me._IDScale = value.ScaleId
				Else
					Me._IDScale = Nothing
				End If
				Me.SendPropertyChanged("PI_TblMastScale1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelProjectService in the schema.
	'''</summary>
	<Association(Name:="DormeVelProjectService_DormeVelServiceExecution", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectService() As DormeVelProjectService
		Get
			Return Me._DormeVelProjectService.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectService = Me._DormeVelProjectService.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectService.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectService.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Any of the three project-service references, once assigned, makes the
				' ProjectServiceId setter throw.
				Me._DormeVelProjectService.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' Writes one part of the primary key directly; clearing the reference stores
					' 0, since the field is a non-nullable Integer.
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					Me._ProjectServiceId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectService")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelProjectService in the schema.
	'''</summary>
	<Association(Name:="DormeVelProjectService_DormeVelServiceExecution1", Storage:="_DormeVelProjectService1", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectService1() As DormeVelProjectService
		Get
			Return Me._DormeVelProjectService1.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectService = Me._DormeVelProjectService1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectService1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectService1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' Pairs with the DormeVelServiceExecutions1 collection on the project service, as
				' the Remove call above does.
				Me._DormeVelProjectService1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					Me._ProjectServiceId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectService1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelProjectService in the schema.
	'''</summary>
	<Association(Name:="DormeVelProjectService_DormeVelServiceExecution2", Storage:="_DormeVelProjectService2", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectService2() As DormeVelProjectService
		Get
			Return Me._DormeVelProjectService2.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectService = Me._DormeVelProjectService2.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectService2.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectService2.Entity = Nothing
					' The "2" reference uses the parent's DormeVelServiceExecutions2 collection.
					previousValue.DormeVelServiceExecutions2.Remove(Me)
				End If
				' The third project-service reference; all three write the same ProjectServiceId
				' field.
				Me._DormeVelProjectService2.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions2.Add(Me)
					' Example: assigning references 1 and 2 with project services 5 and 9 in that
					' order leaves ProjectServiceId at 9.
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					Me._ProjectServiceId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectService2")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelAgendamentor in the schema.
	'''</summary>
	<Association(Name:="DormeVelAgendamentor_DormeVelServiceExecution", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor.Entity = Nothing
					previousValue.DormeVelServiceExecutions.Remove(Me)
				End If
				' Assigning this also blocks the AgendamentorId setter, along with the zona
				' reference and the other two agendamentor references.
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions.Add(Me)
					' This can overwrite the AgendamentorId that the DormeVelZona setter stored,
					' as both write the same field.
					Me._AgendamentorId = value.AgendamentorId
				Else
					Me._AgendamentorId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelAgendamentor in the schema.
	'''</summary>
	<Association(Name:="DormeVelAgendamentor_DormeVelServiceExecution1", Storage:="_DormeVelAgendamentor1", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor1() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor1.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor1.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor1.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor1.Entity = Nothing
					previousValue.DormeVelServiceExecutions1.Remove(Me)
				End If
				' The first numbered agendamentor reference uses the parent's
				' DormeVelServiceExecutions1 collection.
				Me._DormeVelAgendamentor1.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions1.Add(Me)
					Me._AgendamentorId = value.AgendamentorId
				Else
					Me._AgendamentorId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor1")
			End If
		End Set
	End Property
	
	'''<summary>
	'''There are no comments for DormeVelAgendamentor in the schema.
	'''</summary>
	<Association(Name:="DormeVelAgendamentor_DormeVelServiceExecution2", Storage:="_DormeVelAgendamentor2", ThisKey:="AgendamentorId", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
	Public Property DormeVelAgendamentor2() As DormeVelAgendamentor
		Get
			Return Me._DormeVelAgendamentor2.Entity
		End Get
		Set
			Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor2.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelAgendamentor2.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelAgendamentor2.Entity = Nothing
					previousValue.DormeVelServiceExecutions2.Remove(Me)
				End If
				' The second numbered reference pairs with DormeVelServiceExecutions2 on the
				' parent.
				Me._DormeVelAgendamentor2.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelServiceExecutions2.Add(Me)
					' The last of the zona and agendamentor setters to run decides the stored
					' AgendamentorId.
					Me._AgendamentorId = value.AgendamentorId
				Else
					Me._AgendamentorId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor2")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Raised with an empty property name before every real change to a column, a reference or the
	''' photo collection.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	''' <summary>
	''' Raised after column and reference changes with the changed member's name; the photo attach
	''' and detach handlers do not raise it.
	''' </summary>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Builds an unattached entity: all columns hold their defaults and no reference is loaded or
	''' assigned.
	''' </summary>
	Public Sub New()
		MyBase.New
		' The two handlers run when a photo is added to or removed from the set, so a photo's back
		' reference always follows its membership.
		Me._DormeVelPhotoManagements = New EntitySet(Of DormeVelPhotoManagement)(AddressOf Me.attach_DormeVelPhotoManagements, AddressOf Me.detach_DormeVelPhotoManagements)
		' An empty EntityRef has HasLoadedOrAssignedValue False. That keeps the key setters open
		' and lets the first reference assignment run even when the value is Nothing.
		Me._DormeVelMastDiagnostico = CType(Nothing,EntityRef(Of DormeVelMastDiagnostico))
		Me._DormeVelMastElement = CType(Nothing,EntityRef(Of DormeVelMastElement))
		Me._DormeVelMastMedida = CType(Nothing,EntityRef(Of DormeVelMastMedida))
		Me._DormeVelMastParameter = CType(Nothing,EntityRef(Of DormeVelMastParameter))
		Me._DormeVelZona = CType(Nothing,EntityRef(Of DormeVelZona))
		Me._DormeVelMastDiagnostico1 = CType(Nothing,EntityRef(Of DormeVelMastDiagnostico))
		Me._DormeVelMastElement1 = CType(Nothing,EntityRef(Of DormeVelMastElement))
		Me._DormeVelMastMedida1 = CType(Nothing,EntityRef(Of DormeVelMastMedida))
		Me._DormeVelMastParameter1 = CType(Nothing,EntityRef(Of DormeVelMastParameter))
		Me._PI_TblMastScale = CType(Nothing,EntityRef(Of PI_TblMastScale))
		Me._PI_TblMastScale1 = CType(Nothing,EntityRef(Of PI_TblMastScale))
		Me._DormeVelProjectService = CType(Nothing,EntityRef(Of DormeVelProjectService))
		Me._DormeVelProjectService1 = CType(Nothing,EntityRef(Of DormeVelProjectService))
		Me._DormeVelProjectService2 = CType(Nothing,EntityRef(Of DormeVelProjectService))
		Me._DormeVelAgendamentor = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
		Me._DormeVelAgendamentor1 = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
		Me._DormeVelAgendamentor2 = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
	End Sub
	
	'''<summary>
	'''Attach an entity to this entity. Setting both sides of the relationship. 
	'''</summary>
	Private Sub attach_DormeVelPhotoManagements(ByVal entity As DormeVelPhotoManagement)
		' Adding a photo counts as a change to this entity, so PropertyChanging is raised before
		' the photo's back reference is set.
		Me.SendPropertyChanging
		' Points the photo back at this row; this handler is reached through the EntitySet, so
		' adding to the set is enough to link both sides.
		entity.DormeVelServiceExecution = Me
	End Sub
	
	'''<summary>
	'''Detach an entity from this entity. Setting both sides of the relationship.
	'''</summary>
	Private Sub detach_DormeVelPhotoManagements(ByVal entity As DormeVelPhotoManagement)
		' Removing a photo also raises PropertyChanging here before the link is cut.
		Me.SendPropertyChanging
		' Clears the photo's back reference so it no longer names this row after leaving the set.
		entity.DormeVelServiceExecution = Nothing
	End Sub
	
	'''<summary>
	'''Used for RAISING PropertyChanging event
	'''</summary>
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden field Visual Basic generates for the event; when no
		' handler is attached, nothing is raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	'''<summary>
	'''Used for RAISING PropertyChanged event
	'''</summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		' The check skips building a new PropertyChangedEventArgs when no handler is attached;
		' otherwise each call creates one carrying the given name.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
