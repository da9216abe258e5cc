' Maps two database objects to LINQ to SQL entity classes through attributes from
' System.Data.Linq.Mapping, so a DataContext can read rows into them. CH_dvGetElementsForMapping
' is a flat row of element, parameter, execution, diagnostic and zone columns; it raises no change
' events and declares no primary key, so LINQ to SQL can query it but will not insert, update or
' delete it. PI_TblServiceExecutionResult raises events around each real change so a DataContext
' can track it. Each of its three nullable foreign keys is paired with an EntityRef association,
' and the setters keep each key and its reference in step.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


''' <summary>
''' Each Column attribute below names a private Storage field, so LINQ to SQL writes the fields
''' directly when it materializes a row and skips the property setters; the setters only run when
''' application code assigns a value.
''' </summary>
<Table(Name:="dbo.CH_dvGetElementsForMapping")>  _
Public Class CH_dvGetElementsForMapping
	
	''' <summary>
	''' Nullable fields map columns declared without NOT NULL, so a database NULL arrives as a
	''' Nullable with no value rather than as zero or False.
	''' </summary>
	Private _RowNo As System.Nullable(Of Integer)
	
	''' <summary>
	''' Plain Integer fields map NOT NULL columns; in an instance built by code rather than loaded
	''' from a query they stay 0 until assigned.
	''' </summary>
	Private _ElementID As Integer
	
	Private _ServiceId As Integer
	
	Private _NaturezaId As Integer
	
	Private _ElementDescription As String
	
	Private _ElementWeightage As System.Nullable(Of Decimal)
	
	Private _ElementIsActive As System.Nullable(Of Boolean)
	
	Private _ElementRowno As System.Nullable(Of Integer)
	
	Private _ElementImportId As System.Nullable(Of Integer)
	
	Private _ParameterElements As Integer
	
	Private _ParameterIds As Integer
	
	Private _ParameterDescription As String
	
	Private _CriteriaHelp As String
	
	Private _ParameterWeightage As System.Nullable(Of Decimal)
	
	Private _IsParameterActive As System.Nullable(Of Boolean)
	
	Private _ParameterRowNo As System.Nullable(Of Integer)
	
	Private _ParameterImportId As System.Nullable(Of Integer)
	
	Private _ProjectExecutionID As Integer
	
	Private _AgendamentorId As Integer
	
	Private _ProjectServiceId As Integer
	
	Private _ProjectServiceExcelFilePath As String
	
	Private _ProjectExecutionElementId As Integer
	
	''' <summary>
	''' ProjectExecutionParameterId and ProjectExecutionDiagonisticId are nullable while
	''' ProjectExecutionElementId is not, so a row can carry an element entry with no parameter or
	''' diagnostic id.
	''' </summary>
	Private _ProjectExecutionParameterId As System.Nullable(Of Integer)
	
	Private _ProjectExecutionDiagonisticId As System.Nullable(Of Integer)
	
	Private _DiagnosticoDescription As String
	
	Private _MedidasDescription As String
	
	''' <summary>
	''' NCType and NCLevel map Char(1) columns to Nullable(Of Char), so each holds one character or
	''' nothing at all.
	''' </summary>
	Private _NCType As System.Nullable(Of Char)
	
	Private _NCLevel As System.Nullable(Of Char)
	
	Private _MedidasID As System.Nullable(Of Integer)
	
	Private _PhotoNames As String
	
	Private _AttachmentPath As String
	
	Private _ZonaId As Integer
	
	Private _Projectid As Integer
	
	Private _ZonaName As String
	
	Private _ServiceType As String
	
	Private _ANC As System.Nullable(Of Boolean)
	
	Private _ProjectObjectid As Integer
	
	Private _Photocomment As String
	
	Private _IsParametersRequired As System.Nullable(Of Boolean)
	
	''' <summary>
	''' LINQ to SQL needs this parameterless constructor to create one instance per row before
	''' filling its fields.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	<Column(Storage:="_RowNo", DbType:="Int")>  _
	Public Property RowNo() As System.Nullable(Of Integer)
		Get
			Return Me._RowNo
		End Get
		Set
			' Nullable.Equals treats two empty values as equal and otherwise compares the wrapped
			' values, so assigning Nothing over Nothing, or 3 over 3, leaves the field untouched.
			' This class raises no events, so the test only skips a redundant write.
			If (Me._RowNo.Equals(value) = false) Then
				Me._RowNo = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ElementID", DbType:="Int NOT NULL")>  _
	Public Property ElementID() As Integer
		Get
			Return Me._ElementID
		End Get
		Set
			' For a plain Integer the = test is enough because the value cannot be missing; the
			' same compare-then-assign shape repeats in each Integer property below.
			If ((Me._ElementID = value)  _
						= false) Then
				Me._ElementID = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ServiceId", DbType:="Int NOT NULL")>  _
	Public Property ServiceId() As Integer
		Get
			Return Me._ServiceId
		End Get
		Set
			If ((Me._ServiceId = value)  _
						= false) Then
				Me._ServiceId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_NaturezaId", DbType:="Int NOT NULL")>  _
	Public Property NaturezaId() As Integer
		Get
			Return Me._NaturezaId
		End Get
		Set
			If ((Me._NaturezaId = value)  _
						= false) Then
				Me._NaturezaId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ElementDescription", DbType:="VarChar(100)")>  _
	Public Property ElementDescription() As String
		Get
			Return Me._ElementDescription
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side, so comparing an empty field
			' with a new string, or a string with Nothing, does not throw.
			If (String.Equals(Me._ElementDescription, value) = false) Then
				Me._ElementDescription = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(5,2) allows five digits with two after the point, so values read from this column go
	''' up to 999.99.
	''' </summary>
	<Column(Storage:="_ElementWeightage", DbType:="Decimal(5,2)")>  _
	Public Property ElementWeightage() As System.Nullable(Of Decimal)
		Get
			Return Me._ElementWeightage
		End Get
		Set
			If (Me._ElementWeightage.Equals(value) = false) Then
				Me._ElementWeightage = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ElementIsActive", DbType:="Bit")>  _
	Public Property ElementIsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._ElementIsActive
		End Get
		Set
			If (Me._ElementIsActive.Equals(value) = false) Then
				Me._ElementIsActive = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ElementRowno", DbType:="Int")>  _
	Public Property ElementRowno() As System.Nullable(Of Integer)
		Get
			Return Me._ElementRowno
		End Get
		Set
			If (Me._ElementRowno.Equals(value) = false) Then
				Me._ElementRowno = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ElementImportId", DbType:="Int")>  _
	Public Property ElementImportId() As System.Nullable(Of Integer)
		Get
			Return Me._ElementImportId
		End Get
		Set
			If (Me._ElementImportId.Equals(value) = false) Then
				Me._ElementImportId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ParameterElements", DbType:="Int NOT NULL")>  _
	Public Property ParameterElements() As Integer
		Get
			Return Me._ParameterElements
		End Get
		Set
			If ((Me._ParameterElements = value)  _
						= false) Then
				Me._ParameterElements = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ParameterIds", DbType:="Int NOT NULL")>  _
	Public Property ParameterIds() As Integer
		Get
			Return Me._ParameterIds
		End Get
		Set
			If ((Me._ParameterIds = value)  _
						= false) Then
				Me._ParameterIds = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The VarChar lengths in the DbType strings describe the column only; the setter stores
	''' whatever string it is given without checking or trimming its length.
	''' </summary>
	<Column(Storage:="_ParameterDescription", DbType:="VarChar(200)")>  _
	Public Property ParameterDescription() As String
		Get
			Return Me._ParameterDescription
		End Get
		Set
			If (String.Equals(Me._ParameterDescription, value) = false) Then
				Me._ParameterDescription = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_CriteriaHelp", DbType:="VarChar(2000)")>  _
	Public Property CriteriaHelp() As String
		Get
			Return Me._CriteriaHelp
		End Get
		Set
			If (String.Equals(Me._CriteriaHelp, value) = false) Then
				Me._CriteriaHelp = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ParameterWeightage", DbType:="Decimal(5,2)")>  _
	Public Property ParameterWeightage() As System.Nullable(Of Decimal)
		Get
			Return Me._ParameterWeightage
		End Get
		Set
			If (Me._ParameterWeightage.Equals(value) = false) Then
				Me._ParameterWeightage = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsParameterActive", DbType:="Bit")>  _
	Public Property IsParameterActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsParameterActive
		End Get
		Set
			If (Me._IsParameterActive.Equals(value) = false) Then
				Me._IsParameterActive = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ParameterRowNo", DbType:="Int")>  _
	Public Property ParameterRowNo() As System.Nullable(Of Integer)
		Get
			Return Me._ParameterRowNo
		End Get
		Set
			If (Me._ParameterRowNo.Equals(value) = false) Then
				Me._ParameterRowNo = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ParameterImportId", DbType:="Int")>  _
	Public Property ParameterImportId() As System.Nullable(Of Integer)
		Get
			Return Me._ParameterImportId
		End Get
		Set
			If (Me._ParameterImportId.Equals(value) = false) Then
				Me._ParameterImportId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectExecutionID", DbType:="Int NOT NULL")>  _
	Public Property ProjectExecutionID() As Integer
		Get
			Return Me._ProjectExecutionID
		End Get
		Set
			If ((Me._ProjectExecutionID = value)  _
						= false) Then
				Me._ProjectExecutionID = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_AgendamentorId", DbType:="Int NOT NULL")>  _
	Public Property AgendamentorId() As Integer
		Get
			Return Me._AgendamentorId
		End Get
		Set
			If ((Me._AgendamentorId = value)  _
						= false) Then
				Me._AgendamentorId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectServiceId", DbType:="Int NOT NULL")>  _
	Public Property ProjectServiceId() As Integer
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If ((Me._ProjectServiceId = value)  _
						= false) Then
				Me._ProjectServiceId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectServiceExcelFilePath", DbType:="VarChar(255)")>  _
	Public Property ProjectServiceExcelFilePath() As String
		Get
			Return Me._ProjectServiceExcelFilePath
		End Get
		Set
			If (String.Equals(Me._ProjectServiceExcelFilePath, value) = false) Then
				Me._ProjectServiceExcelFilePath = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectExecutionElementId", DbType:="Int NOT NULL")>  _
	Public Property ProjectExecutionElementId() As Integer
		Get
			Return Me._ProjectExecutionElementId
		End Get
		Set
			If ((Me._ProjectExecutionElementId = value)  _
						= false) Then
				Me._ProjectExecutionElementId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectExecutionParameterId", DbType:="Int")>  _
	Public Property ProjectExecutionParameterId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectExecutionParameterId
		End Get
		Set
			If (Me._ProjectExecutionParameterId.Equals(value) = false) Then
				Me._ProjectExecutionParameterId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectExecutionDiagonisticId", DbType:="Int")>  _
	Public Property ProjectExecutionDiagonisticId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectExecutionDiagonisticId
		End Get
		Set
			If (Me._ProjectExecutionDiagonisticId.Equals(value) = false) Then
				Me._ProjectExecutionDiagonisticId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_DiagnosticoDescription", DbType:="VarChar(1500)")>  _
	Public Property DiagnosticoDescription() As String
		Get
			Return Me._DiagnosticoDescription
		End Get
		Set
			If (String.Equals(Me._DiagnosticoDescription, value) = false) Then
				Me._DiagnosticoDescription = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_MedidasDescription", DbType:="VarChar(1500)")>  _
	Public Property MedidasDescription() As String
		Get
			Return Me._MedidasDescription
		End Get
		Set
			If (String.Equals(Me._MedidasDescription, value) = false) Then
				Me._MedidasDescription = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_NCType", DbType:="Char(1)")>  _
	Public Property NCType() As System.Nullable(Of Char)
		Get
			Return Me._NCType
		End Get
		Set
			If (Me._NCType.Equals(value) = false) Then
				Me._NCType = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_NCLevel", DbType:="Char(1)")>  _
	Public Property NCLevel() As System.Nullable(Of Char)
		Get
			Return Me._NCLevel
		End Get
		Set
			If (Me._NCLevel.Equals(value) = false) Then
				Me._NCLevel = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_MedidasID", DbType:="Int")>  _
	Public Property MedidasID() As System.Nullable(Of Integer)
		Get
			Return Me._MedidasID
		End Get
		Set
			If (Me._MedidasID.Equals(value) = false) Then
				Me._MedidasID = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_PhotoNames", DbType:="VarChar(100)")>  _
	Public Property PhotoNames() As String
		Get
			Return Me._PhotoNames
		End Get
		Set
			If (String.Equals(Me._PhotoNames, value) = false) Then
				Me._PhotoNames = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_AttachmentPath", DbType:="VarChar(255)")>  _
	Public Property AttachmentPath() As String
		Get
			Return Me._AttachmentPath
		End Get
		Set
			If (String.Equals(Me._AttachmentPath, value) = false) Then
				Me._AttachmentPath = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ZonaId", DbType:="Int NOT NULL")>  _
	Public Property ZonaId() As Integer
		Get
			Return Me._ZonaId
		End Get
		Set
			If ((Me._ZonaId = value)  _
						= false) Then
				Me._ZonaId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_Projectid", DbType:="Int NOT NULL")>  _
	Public Property Projectid() As Integer
		Get
			Return Me._Projectid
		End Get
		Set
			If ((Me._Projectid = value)  _
						= false) Then
				Me._Projectid = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ZonaName", DbType:="VarChar(100)")>  _
	Public Property ZonaName() As String
		Get
			Return Me._ZonaName
		End Get
		Set
			If (String.Equals(Me._ZonaName, value) = false) Then
				Me._ZonaName = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull:=false tells LINQ to SQL the column never holds NULL, but the String field itself
	''' can still be set to Nothing by code.
	''' </summary>
	<Column(Storage:="_ServiceType", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property ServiceType() As String
		Get
			Return Me._ServiceType
		End Get
		Set
			If (String.Equals(Me._ServiceType, value) = false) Then
				Me._ServiceType = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ANC", DbType:="Bit")>  _
	Public Property ANC() As System.Nullable(Of Boolean)
		Get
			Return Me._ANC
		End Get
		Set
			If (Me._ANC.Equals(value) = false) Then
				Me._ANC = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectObjectid", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectid() As Integer
		Get
			Return Me._ProjectObjectid
		End Get
		Set
			If ((Me._ProjectObjectid = value)  _
						= false) Then
				Me._ProjectObjectid = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_Photocomment", DbType:="VarChar(1500)")>  _
	Public Property Photocomment() As String
		Get
			Return Me._Photocomment
		End Get
		Set
			If (String.Equals(Me._Photocomment, value) = false) Then
				Me._Photocomment = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsParametersRequired", DbType:="Bit")>  _
	Public Property IsParametersRequired() As System.Nullable(Of Boolean)
		Get
			Return Me._IsParametersRequired
		End Get
		Set
			If (Me._IsParametersRequired.Equals(value) = false) Then
				Me._IsParametersRequired = value
			End If
		End Set
	End Property
	
End Class

''' <summary>
''' Unlike the class above, every setter here brackets the field write with SendPropertyChanging and
''' SendPropertyChanged, and ServiceresultId is the primary key, so a DataContext can insert, update
''' and delete these rows.
''' </summary>
<Table(Name:="dbo.PI_TblServiceExecutionResult")>  _
Public Class PI_TblServiceExecutionResult
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' A single shared args object with an empty property name serves every PropertyChanging event,
	''' so no allocation happens per change; handlers learn only that something on this row is about
	''' to change, not which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ServiceresultId As Integer
	
	Private _ProjectId As System.Nullable(Of Integer)
	
	Private _ObjectId As System.Nullable(Of Integer)
	
	Private _ServiceTypeId As System.Nullable(Of Integer)
	
	Private _CodeServiceExecution As String
	
	Private _IsSelected As System.Nullable(Of Boolean)
	
	Private _Description As String
	
	Private _Observation As String
	
	Private _RedTypeValue As System.Nullable(Of Double)
	
	Private _GreenTypeValue As System.Nullable(Of Double)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	Public Sub New()
		MyBase.New
		' Creating the three EntityRef holders here lets the association getters and setters call
		' Entity and HasLoadedOrAssignedValue without checking for Nothing.
		Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)()
		Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)()
		Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)()
	End Sub
	
	''' <summary>
	''' IDENTITY with IsDbGenerated means the database assigns this key on insert, and
	''' AutoSync.OnInsert copies it back into _ServiceresultId after SubmitChanges; a new row reads
	''' 0 until then.
	''' </summary>
	<Column(Storage:="_ServiceresultId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ServiceresultId() As Integer
		Get
			Return Me._ServiceresultId
		End Get
		Set
			If ((Me._ServiceresultId = value)  _
						= false) Then
				' Changing fires before the field moves so a tracking DataContext can capture the
				' row as it was; raising it after the write would record the new value as the
				' original.
				Me.SendPropertyChanging
				Me._ServiceresultId = value
				Me.SendPropertyChanged("ServiceresultId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectId", DbType:="Int")>  _
	Public Property ProjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectId
		End Get
		Set
			If (Me._ProjectId.Equals(value) = false) Then
				' Once the project reference has been loaded or assigned, the key can no longer be
				' set directly. Change DormeVelProjectBasic instead, or set the key before the
				' reference is touched.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ObjectId", DbType:="Int")>  _
	Public Property ObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ObjectId
		End Get
		Set
			If (Me._ObjectId.Equals(value) = false) Then
				' Same rule as ProjectId. After DormeVelProjectObject has been loaded or assigned,
				' only that association may change the key.
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ObjectId = value
				Me.SendPropertyChanged("ObjectId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ServiceTypeId", DbType:="Int")>  _
	Public Property ServiceTypeId() As System.Nullable(Of Integer)
		Get
			Return Me._ServiceTypeId
		End Get
		Set
			If (Me._ServiceTypeId.Equals(value) = false) Then
				' Same guard as ProjectId and ObjectId, tied here to the PI_TblMasterServiceType
				' reference.
				If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeId = value
				Me.SendPropertyChanged("ServiceTypeId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CodeServiceExecution", DbType:="Char(10)")>  _
	Public Property CodeServiceExecution() As String
		Get
			Return Me._CodeServiceExecution
		End Get
		Set
			' CodeServiceExecution maps a fixed-width Char(10) column, so a shorter value written
			' to the database may come back padded with trailing spaces and then differ from the
			' stored string in this comparison.
			If (String.Equals(Me._CodeServiceExecution, value) = false) Then
				Me.SendPropertyChanging
				Me._CodeServiceExecution = value
				Me.SendPropertyChanged("CodeServiceExecution")
			End If
		End Set
	End Property
	
	<Column(Storage:="_IsSelected", DbType:="Bit")>  _
	Public Property IsSelected() As System.Nullable(Of Boolean)
		Get
			Return Me._IsSelected
		End Get
		Set
			If (Me._IsSelected.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsSelected = value
				Me.SendPropertyChanged("IsSelected")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(300)")>  _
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
	
	<Column(Storage:="_Observation", DbType:="VarChar(300)")>  _
	Public Property Observation() As String
		Get
			Return Me._Observation
		End Get
		Set
			If (String.Equals(Me._Observation, value) = false) Then
				Me.SendPropertyChanging
				Me._Observation = value
				Me.SendPropertyChanged("Observation")
			End If
		End Set
	End Property
	
	<Column(Storage:="_RedTypeValue", DbType:="Float")>  _
	Public Property RedTypeValue() As System.Nullable(Of Double)
		Get
			Return Me._RedTypeValue
		End Get
		Set
			' Nullable(Of Double).Equals compares the wrapped doubles, so two empty values count
			' as equal and no events fire when Nothing is assigned over Nothing.
			If (Me._RedTypeValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RedTypeValue = value
				Me.SendPropertyChanged("RedTypeValue")
			End If
		End Set
	End Property
	
	<Column(Storage:="_GreenTypeValue", DbType:="Float")>  _
	Public Property GreenTypeValue() As System.Nullable(Of Double)
		Get
			Return Me._GreenTypeValue
		End Get
		Set
			If (Me._GreenTypeValue.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._GreenTypeValue = value
				Me.SendPropertyChanged("GreenTypeValue")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ObjectId on this row matches ProjectObjectId on DormeVelProjectObject. The key and the
	''' reference must stay consistent, which the setter below enforces.
	''' </summary>
	<Association(Name:="DormeVelProjectObject_PI_TblServiceExecutionResult", Storage:="_DormeVelProjectObject", ThisKey:="ObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectObject() As DormeVelProjectObject
		Get
			' Reading Entity may make LINQ to SQL load the related row on demand when this row
			' came from a DataContext with deferred loading, which also marks the reference as
			' loaded for the ObjectId guard.
			Return Me._DormeVelProjectObject.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
			' The OrElse lets the first assignment through even when old and new are both Nothing,
			' so assigning Nothing to an untouched reference still marks it assigned and clears
			' ObjectId.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' This side is cleared before the row leaves the old parent's collection, so
					' by the time that collection drops the row, the row no longer points back at
					' it.
					Me._DormeVelProjectObject.Entity = Nothing
					previousValue.PI_TblServiceExecutionResults.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					' Adding the row to the new parent's collection keeps both ends of the
					' relation consistent in memory before any SubmitChanges.
					value.PI_TblServiceExecutionResults.Add(Me)
					' The key is written to the field rather than through ObjectId, because that
					' setter would throw now that the reference holds an assigned value; no
					' ObjectId change event is raised. Example: assigning an object whose
					' ProjectObjectId is 42 leaves ObjectId at 42.
					Me._ObjectId = value.ProjectObjectId
				Else
					' Clearing the reference clears the key too, so the row would be saved with a
					' NULL ObjectId.
					Me._ObjectId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	<Association(Name:="PI_TblMasterServiceType_PI_TblServiceExecutionResult", Storage:="_PI_TblMasterServiceType", ThisKey:="ServiceTypeId", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
		Get
			Return Me._PI_TblMasterServiceType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
			' Same flow as DormeVelProjectObject: the old parent is unlinked first, then the new
			' one is linked and its key copied.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMasterServiceType.Entity = Nothing
					previousValue.PI_TblServiceExecutionResults.Remove(Me)
				End If
				Me._PI_TblMasterServiceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblServiceExecutionResults.Add(Me)
					' Written to the field to bypass the ServiceTypeId guard; a service type whose
					' PIServiceTypeId is 3 gives this row ServiceTypeId 3.
					Me._ServiceTypeId = value.PIServiceTypeId
				Else
					Me._ServiceTypeId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("PI_TblMasterServiceType")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ProjectId on this row matches ProjectId on DormeVelProjectBasic.
	''' </summary>
	<Association(Name:="DormeVelProjectBasic_PI_TblServiceExecutionResult", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			' Same order as the other two associations, and on the first assignment the OrElse
			' again admits Nothing so ProjectId is cleared.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.PI_TblServiceExecutionResults.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblServiceExecutionResults.Add(Me)
					' The field is set directly to bypass the ProjectId guard; a project whose
					' ProjectId is 12 gives this row ProjectId 12, and both sides use the same
					' column name.
					Me._ProjectId = value.ProjectId
				Else
					Me._ProjectId = CType(Nothing,Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the hidden delegate field VB generates for the event; it is
		' Nothing when no handler is attached, and then nothing is raised.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, PI_TblServiceExecutionResult.emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		' A new args object is built on each call with the name the setter passes; those names are
		' literal strings, so renaming a property means renaming its string as well or listeners
		' will watch a name that never fires.
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
End Class
