' Maps two database tables to LINQ to SQL entity classes. The first class is a change-tracked row
' with five foreign keys, each paired with an EntityRef to the referenced entity. Its reference
' setters keep the key column and the other side's DormeVelProjectRastrabilidades collection in
' step, while its key setters refuse changes once the reference is loaded or assigned. Every
' setter raises PropertyChanging before storing and PropertyChanged after, so a DataContext
' tracking the object can record original values first. The second class maps a table with plain
' properties: no notifications, no associations and no column marked as primary key.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name := "dbo.DormeVelProjectRastrabilidade")>  _
Public Class DormeVelProjectRastrabilidade
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance is reused for every PropertyChanging raise, so no allocation happens per
	''' change. Because its property name is empty, listeners learn that something is about to
	''' change but not which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProjectRastrabilidadeId As Integer
	
	Private _ProjectId As Integer
	
	''' <summary>
	''' ProjectObjectId and ProjectServiceId are nullable to match their nullable Int columns.
	''' ProjectId, EquipmentTypeId and SerialNumberId are NOT NULL and use plain Integer, so their
	''' "no value" state is 0.
	''' </summary>
	Private _ProjectObjectId As System.Nullable(Of Integer)
	
	Private _ProjectServiceId As System.Nullable(Of Integer)
	
	Private _EquipmentTypeId As Integer
	
	Private _SerialNumberId As Integer
	
	Private _Marca As String
	
	Private _Modelo As String
	
	Private _Code As String
	
	Private _CreatorUserId As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserId As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	''' <summary>
	''' Each EntityRef holds the related entity for one association and can be filled by the
	''' DataContext when first read. Its HasLoadedOrAssignedValue flag is what the key setters check
	''' before allowing a change.
	''' </summary>
	Private _DormeVelEquipmentType As EntityRef(Of DormeVelEquipmentType)
	
	Private _DormeVelEquipmentSerialNumber As EntityRef(Of DormeVelEquipmentSerialNumber)
	
	Private _DormeVelProjectService As EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelProjectObject As EntityRef(Of DormeVelProjectObject)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	Public Sub New()
		MyBase.New
		' Fresh, empty EntityRefs start with HasLoadedOrAssignedValue false. Until a reference is
		' assigned or loaded, the matching key property can be set freely, for example when
		' building a new row from raw IDs.
		Me._DormeVelEquipmentType = New EntityRef(Of DormeVelEquipmentType)()
		Me._DormeVelEquipmentSerialNumber = New EntityRef(Of DormeVelEquipmentSerialNumber)()
		Me._DormeVelProjectService = New EntityRef(Of DormeVelProjectService)()
		Me._DormeVelProjectObject = New EntityRef(Of DormeVelProjectObject)()
		Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)()
	End Sub
	
	''' <summary>
	''' The database generates this identity key. Before insert it stays 0; AutoSync.OnInsert makes
	''' the DataContext write the generated value back into _ProjectRastrabilidadeId after
	''' SubmitChanges inserts the row.
	''' </summary>
	<Column(Storage:="_ProjectRastrabilidadeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProjectRastrabilidadeId() As Integer
		Get
			Return Me._ProjectRastrabilidadeId
		End Get
		Set
			' Comparing first means assigning the current value raises no events and marks nothing
			' as changed. The "= false" form is simply a negation.
			If ((Me._ProjectRastrabilidadeId = value)  _
						= false) Then
				' The Changing notification must come before the field write so a tracking
				' DataContext can capture the original value. The Changed notification comes after
				' the new value is in place.
				Me.SendPropertyChanging
				Me._ProjectRastrabilidadeId = value
				Me.SendPropertyChanged("ProjectRastrabilidadeId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				' An ID cannot be changed once its linked record has been loaded or assigned,
				' because the ID and the reference would then disagree. Change the link
				' through the DormeVelProjectBasic property instead. The other key setters
				' follow the same rule.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectId = value
				Me.SendPropertyChanged("ProjectId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectObjectId", DbType:="Int")>  _
	Public Property ProjectObjectId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			' Nullable Equals treats two empty values as equal and an empty value as different
			' from any number. Setting Nothing over Nothing is skipped, while Nothing to 5 counts
			' as a change.
			If (Me._ProjectObjectId.Equals(value) = false) Then
				If Me._DormeVelProjectObject.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectObjectId = value
				Me.SendPropertyChanged("ProjectObjectId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectServiceId", DbType:="Int")>  _
	Public Property ProjectServiceId() As System.Nullable(Of Integer)
		Get
			Return Me._ProjectServiceId
		End Get
		Set
			If (Me._ProjectServiceId.Equals(value) = false) Then
				If Me._DormeVelProjectService.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceId = value
				Me.SendPropertyChanged("ProjectServiceId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_EquipmentTypeId", DbType:="Int NOT NULL")>  _
	Public Property EquipmentTypeId() As Integer
		Get
			Return Me._EquipmentTypeId
		End Get
		Set
			If ((Me._EquipmentTypeId = value)  _
						= false) Then
				If Me._DormeVelEquipmentType.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._EquipmentTypeId = value
				Me.SendPropertyChanged("EquipmentTypeId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_SerialNumberId", DbType:="Int NOT NULL")>  _
	Public Property SerialNumberId() As Integer
		Get
			Return Me._SerialNumberId
		End Get
		Set
			If ((Me._SerialNumberId = value)  _
						= false) Then
				If Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._SerialNumberId = value
				Me.SendPropertyChanged("SerialNumberId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Marca", DbType:="VarChar(100)")>  _
	Public Property Marca() As String
		Get
			Return Me._Marca
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side and compares ordinally and
			' case-sensitively. "abc" to "ABC" is a change, and so is Nothing to an empty string.
			If (String.Equals(Me._Marca, value) = false) Then
				Me.SendPropertyChanging
				Me._Marca = value
				Me.SendPropertyChanged("Marca")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Modelo", DbType:="VarChar(100)")>  _
	Public Property Modelo() As String
		Get
			Return Me._Modelo
		End Get
		Set
			If (String.Equals(Me._Modelo, value) = false) Then
				Me.SendPropertyChanging
				Me._Modelo = value
				Me.SendPropertyChanged("Modelo")
			End If
		End Set
	End Property
	
	<Column(Storage:="_Code", DbType:="VarChar(100)")>  _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set
			If (String.Equals(Me._Code, value) = false) Then
				Me.SendPropertyChanging
				Me._Code = value
				Me.SendPropertyChanged("Code")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			' The audit columns have no association and no guard, and nothing in this class fills
			' them automatically. Callers must set the creator, modifier and dates themselves.
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	<Column(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Column(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserId
		End Get
		Set
			If (Me._ModifierUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserId = value
				Me.SendPropertyChanged("ModifierUserId")
			End If
		End Set
	End Property
	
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
	
	''' <summary>
	''' The link joins this row's EquipmentTypeId to the EquipmentTypeId of DormeVelEquipmentType.
	''' IsForeignKey marks this side as the one holding the key column.
	''' </summary>
	<Association(Name:="DormeVelEquipmentType_DormeVelProjectRastrabilidade", Storage:="_DormeVelEquipmentType", ThisKey:="EquipmentTypeId", OtherKey:="EquipmentTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelEquipmentType() As DormeVelEquipmentType
		Get
			Return Me._DormeVelEquipmentType.Entity
		End Get
		Set
			Dim previousValue As DormeVelEquipmentType = Me._DormeVelEquipmentType.Entity
			' The body runs when the new entity differs or when the reference was never loaded or
			' assigned. So even a first assignment of Nothing runs, marking the reference as
			' assigned and resetting the key.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEquipmentType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is emptied before the row is removed from the old parent's
					' collection, so during that removal this side no longer points at the old
					' parent.
					Me._DormeVelEquipmentType.Entity = Nothing
					previousValue.DormeVelProjectRastrabilidades.Remove(Me)
				End If
				Me._DormeVelEquipmentType.Entity = value
				If (Not (value) Is Nothing) Then
					' Adding the row to the new parent's collection keeps both directions of the
					' relationship consistent in memory without a database round trip.
					value.DormeVelProjectRastrabilidades.Add(Me)
					' The field is written directly rather than through EquipmentTypeId. That
					' setter would throw at this point because the reference has just been
					' assigned.
					Me._EquipmentTypeId = value.EquipmentTypeId
				Else
					' CType(Nothing, Integer) is 0, so clearing the reference leaves
					' EquipmentTypeId at 0 instead of an empty value.
					Me._EquipmentTypeId = CType(Nothing,Integer)
				End If
				' Only the association name is reported here. Listeners bound to EquipmentTypeId
				' receive no PropertyChanged for the key that was just rewritten.
				Me.SendPropertyChanged("DormeVelEquipmentType")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelEquipmentSerialNumber_DormeVelProjectRastrabilidade", Storage:="_DormeVelEquipmentSerialNumber", ThisKey:="SerialNumberId", OtherKey:="EquipmentSerialNumberId", IsForeignKey:=true)>  _
	Public Property DormeVelEquipmentSerialNumber() As DormeVelEquipmentSerialNumber
		Get
			Return Me._DormeVelEquipmentSerialNumber.Entity
		End Get
		Set
			Dim previousValue As DormeVelEquipmentSerialNumber = Me._DormeVelEquipmentSerialNumber.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEquipmentSerialNumber.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEquipmentSerialNumber.Entity = Nothing
					previousValue.DormeVelProjectRastrabilidades.Remove(Me)
				End If
				Me._DormeVelEquipmentSerialNumber.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRastrabilidades.Add(Me)
					Me._SerialNumberId = value.EquipmentSerialNumberId
				Else
					' As with the equipment type, clearing this required reference leaves
					' SerialNumberId at 0.
					Me._SerialNumberId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelEquipmentSerialNumber")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ProjectServiceId is nullable on this side, so the row may have no service at all.
	''' </summary>
	<Association(Name:="DormeVelProjectService_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceId", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelProjectRastrabilidades.Remove(Me)
				End If
				Me._DormeVelProjectService.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRastrabilidades.Add(Me)
					Me._ProjectServiceId = value.ProjectServiceId
				Else
					' Because the key is nullable, clearing the service leaves ProjectServiceId
					' with no value rather than 0, unlike the NOT NULL keys.
					Me._ProjectServiceId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectService")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelProjectObject_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectObject", ThisKey:="ProjectObjectId", OtherKey:="ProjectObjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectObject() As DormeVelProjectObject
		Get
			Return Me._DormeVelProjectObject.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectObject = Me._DormeVelProjectObject.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectObject.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectObject.Entity = Nothing
					previousValue.DormeVelProjectRastrabilidades.Remove(Me)
				End If
				Me._DormeVelProjectObject.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRastrabilidades.Add(Me)
					' The parent's key is copied at assignment time. If the parent is a new,
					' unsaved object, the value copied is whatever it holds at that moment.
					Me._ProjectObjectId = value.ProjectObjectId
				Else
					Me._ProjectObjectId = Nothing
				End If
				Me.SendPropertyChanged("DormeVelProjectObject")
			End If
		End Set
	End Property
	
	<Association(Name:="DormeVelProjectBasic_DormeVelProjectRastrabilidade", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectId", OtherKey:="ProjectId", IsForeignKey:=true)>  _
	Public Property DormeVelProjectBasic() As DormeVelProjectBasic
		Get
			Return Me._DormeVelProjectBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelProjectBasic = Me._DormeVelProjectBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelProjectBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelProjectBasic.Entity = Nothing
					previousValue.DormeVelProjectRastrabilidades.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelProjectRastrabilidades.Add(Me)
					Me._ProjectId = value.ProjectId
				Else
					' Clearing the project reference sets ProjectId to 0, the same way as the
					' other required keys.
					Me._ProjectId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Every setter above calls this immediately before writing its field. It is Overridable so a
	''' subclass can add behaviour around the change.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the backing delegate VB creates for the event. The check means
		' nothing is raised when no handler is attached.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the Changing side, this builds new event arguments on each call so the property name
	''' reaches listeners.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

''' <summary>
''' This class maps its columns but has no INotifyPropertyChanging or association support. Without a
''' column marked IsPrimaryKey, LINQ to SQL can read these rows but will not insert, update or
''' delete them through SubmitChanges.
''' </summary>
<Table(Name := "dbo.CH_dvProjectDocuments")>  _
Public Class CH_dvProjectDocument
	
	Private _LEVEL As String
	
	Private _ProjectDocumentId As Integer
	
	Private _ProjectObjectId As Integer
	
	Private _DocumentPath As String
	
	Private _Description As String
	
	Private _ProjectId As Integer
	
	Private _UsedforReport As System.Nullable(Of Boolean)
	
	Private _BookmarkName As String
	
	Private _Diversos As System.Nullable(Of Boolean)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' Name is given explicitly with brackets, so the generated SQL refers to the column as [LEVEL]
	''' instead of deriving the name from the property.
	''' </summary>
	<Column(Name:="[LEVEL]", Storage:="_LEVEL", DbType:="VarChar(1000)")>  _
	Public Property LEVEL() As String
		Get
			Return Me._LEVEL
		End Get
		Set
			' With no notifications to avoid, the comparison only skips writing an identical
			' value.
			If (String.Equals(Me._LEVEL, value) = false) Then
				Me._LEVEL = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' ProjectDocumentId is an ordinary NOT NULL column here. It is neither a generated identity
	''' nor a key for this mapping.
	''' </summary>
	<Column(Storage:="_ProjectDocumentId", DbType:="Int NOT NULL")>  _
	Public Property ProjectDocumentId() As Integer
		Get
			Return Me._ProjectDocumentId
		End Get
		Set
			If ((Me._ProjectDocumentId = value)  _
						= false) Then
				Me._ProjectDocumentId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike the nullable ProjectObjectId on DormeVelProjectRastrabilidade, this column is NOT
	''' NULL and a plain Integer that defaults to 0.
	''' </summary>
	<Column(Storage:="_ProjectObjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectObjectId() As Integer
		Get
			Return Me._ProjectObjectId
		End Get
		Set
			If ((Me._ProjectObjectId = value)  _
						= false) Then
				Me._ProjectObjectId = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_DocumentPath", DbType:="VarChar(200)")>  _
	Public Property DocumentPath() As String
		Get
			Return Me._DocumentPath
		End Get
		Set
			If (String.Equals(Me._DocumentPath, value) = false) Then
				Me._DocumentPath = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_Description", DbType:="VarChar(8000)")>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me._Description = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_ProjectId", DbType:="Int NOT NULL")>  _
	Public Property ProjectId() As Integer
		Get
			Return Me._ProjectId
		End Get
		Set
			If ((Me._ProjectId = value)  _
						= false) Then
				Me._ProjectId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The nullable Boolean has three states: True, False, or no value when the Bit column is NULL.
	''' </summary>
	<Column(Storage:="_UsedforReport", DbType:="Bit")>  _
	Public Property UsedforReport() As System.Nullable(Of Boolean)
		Get
			Return Me._UsedforReport
		End Get
		Set
			If (Me._UsedforReport.Equals(value) = false) Then
				Me._UsedforReport = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_BookmarkName", DbType:="VarChar(200)")>  _
	Public Property BookmarkName() As String
		Get
			Return Me._BookmarkName
		End Get
		Set
			If (String.Equals(Me._BookmarkName, value) = false) Then
				Me._BookmarkName = value
			End If
		End Set
	End Property
	
	<Column(Storage:="_Diversos", DbType:="Bit")>  _
	Public Property Diversos() As System.Nullable(Of Boolean)
		Get
			Return Me._Diversos
		End Get
		Set
			' Nothing and False compare as different, so changing from an empty value to False is
			' stored.
			If (Me._Diversos.Equals(value) = false) Then
				Me._Diversos = value
			End If
		End Set
	End Property
End Class
