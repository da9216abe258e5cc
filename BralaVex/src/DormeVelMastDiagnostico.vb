' Maps one row of the diagnostics table to a LINQ to SQL entity, with scalar properties for the
' columns and association properties that link it to a parameter, a checklist type, a scale and
' four child collections. Scalar setters act only when the new value differs from the stored one,
' raising PropertyChanging before the write and PropertyChanged after it. Each foreign-key column
' shares state with its reference property: the reference setter writes the key field directly,
' and the key setter refuses a new value once the reference has been loaded or assigned. The child
' collections call back into this class on add and remove, so each child's back-reference points
' at this row or is cleared.
Option Strict On

Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


''' <summary>
''' Maps dbo.DormeVelMastDiagnostico for LINQ to SQL. The changing and changed events let the
''' DataContext record original values just before an edit instead of keeping a full copy of
''' every loaded row.
''' </summary>
<Table(Name:="dbo.DormeVelMastDiagnostico")> _
Public Class DormeVelMastDiagnostico
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name is reused for every PropertyChanging raise,
	''' so no event-args object is allocated per edit; listeners get no property name from the
	''' changing event.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _DiagnosticoID As Integer
	
	Private _ParameterId As Integer
	
	Private _DiagniosticoType As String
	
	Private _Description As String
	
	Private _IsActive As System.Nullable(Of Boolean)
	
	Private _RowNo As System.Nullable(Of Integer)
	
	Private _ImportId As System.Nullable(Of Integer)
	
	Private _MultiLineObservation As System.Nullable(Of Boolean)
	
	Private _IDCheckListType As System.Nullable(Of Integer)
	
	Private _IDElementNext As System.Nullable(Of Integer)
	
	Private _IDScale As System.Nullable(Of Integer)
	
	Private _NextParaMeterID As System.Nullable(Of Integer)
	
	''' <summary>
	''' The constructor gives each EntitySet an attach and a detach callback; together with the
	''' reference setters below, they keep both ends of a relationship in step.
	''' </summary>
	Private _DormeVelMastMedidas As EntitySet(Of DormeVelMastMedida)
	
	Private _DormeVelMastDiagnosticoObsColumns As EntitySet(Of DormeVelMastDiagnosticoObsColumn)
	
	Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
	
	''' <summary>
	''' The EntityRef fields start empty, so HasLoadedOrAssignedValue stays false until the parent
	''' is loaded from the database or assigned through the matching property, even when that
	''' assignment is Nothing.
	''' </summary>
	Private _DormeVelMastParameter As EntityRef(Of DormeVelMastParameter)
	
	Private _PI_TblMastType As EntityRef(Of PI_TblMastType)
	
	Private _PI_TblMastScale As EntityRef(Of PI_TblMastScale)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastMedidas = New EntitySet(Of DormeVelMastMedida)(AddressOf Me.attach_DormeVelMastMedidas, AddressOf Me.detach_DormeVelMastMedidas)
		Me._DormeVelMastDiagnosticoObsColumns = New EntitySet(Of DormeVelMastDiagnosticoObsColumn)(AddressOf Me.attach_DormeVelMastDiagnosticoObsColumns, AddressOf Me.detach_DormeVelMastDiagnosticoObsColumns)
		Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
		Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
		Me._DormeVelMastParameter = New EntityRef(Of DormeVelMastParameter)
		Me._PI_TblMastType = New EntityRef(Of PI_TblMastType)
		Me._PI_TblMastScale = New EntityRef(Of PI_TblMastScale)
	End Sub
	
	''' <summary>
	''' AutoSync OnInsert means the identity value the database generates is copied back into
	''' _DiagnosticoID after the insert is submitted, so the value is only meaningful for a new
	''' object after submit.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DiagnosticoID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property DiagnosticoID() As Integer
		Get
			Return Me._DiagnosticoID
		End Get
		Set
			' Writing the value that is already stored raises no events and marks nothing as
			' changed.
			If ((Me._DiagnosticoID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._DiagnosticoID = value
				Me.SendPropertyChanged("DiagnosticoID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ParameterId", DbType:="Int NOT NULL")>  _
	Public Property ParameterId() As Integer
		Get
			Return Me._ParameterId
		End Get
		Set
			If ((Me._ParameterId = value)  _
						= false) Then
				' Once the parameter reference is loaded or assigned, the key can only change
				' through DormeVelMastParameter. This keeps the key and the object from
				' disagreeing. Setting the same value does not throw because of the equality
				' check above.
				If Me._DormeVelMastParameter.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ParameterId = value
				Me.SendPropertyChanged("ParameterId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DiagniosticoType", DbType:="VarChar(2)")>  _
	Public Property DiagniosticoType() As String
		Get
			Return Me._DiagniosticoType
		End Get
		Set
			' The shared String.Equals handles Nothing on either side without throwing, but
			' Nothing and an empty string still count as different, so switching between them
			' raises both events.
			If (String.Equals(Me._DiagniosticoType, value) = false) Then
				Me.SendPropertyChanging
				Me._DiagniosticoType = value
				Me.SendPropertyChanged("DiagniosticoType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(100)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsActive", DbType:="Bit")>  _
	Public Property IsActive() As System.Nullable(Of Boolean)
		Get
			Return Me._IsActive
		End Get
		Set
			' Nullable.Equals treats two Nothing values as equal and Nothing as different from
			' False, so clearing a False flag to Nothing counts as a change.
			If (Me._IsActive.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsActive = value
				Me.SendPropertyChanged("IsActive")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RowNo", DbType:="Int")>  _
	Public Property RowNo() As System.Nullable(Of Integer)
		Get
			Return Me._RowNo
		End Get
		Set
			If (Me._RowNo.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RowNo = value
				Me.SendPropertyChanged("RowNo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ImportId", DbType:="Int")>  _
	Public Property ImportId() As System.Nullable(Of Integer)
		Get
			Return Me._ImportId
		End Get
		Set
			If (Me._ImportId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ImportId = value
				Me.SendPropertyChanged("ImportId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MultiLineObservation", DbType:="Bit")>  _
	Public Property MultiLineObservation() As System.Nullable(Of Boolean)
		Get
			Return Me._MultiLineObservation
		End Get
		Set
			If (Me._MultiLineObservation.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._MultiLineObservation = value
				Me.SendPropertyChanged("MultiLineObservation")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDCheckListType", DbType:="Int")>  _
	Public Property IDCheckListType() As System.Nullable(Of Integer)
		Get
			Return Me._IDCheckListType
		End Get
		Set
			If (Me._IDCheckListType.Equals(value) = false) Then
				' Same guard as ParameterId: once PI_TblMastType has been loaded or assigned,
				' IDCheckListType can only change through that reference.
				If Me._PI_TblMastType.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._IDCheckListType = value
				Me.SendPropertyChanged("IDCheckListType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDElementNext", DbType:="Int")>  _
	Public Property IDElementNext() As System.Nullable(Of Integer)
		Get
			Return Me._IDElementNext
		End Get
		Set
			If (Me._IDElementNext.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IDElementNext = value
				Me.SendPropertyChanged("IDElementNext")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IDScale", DbType:="Int")>  _
	Public Property IDScale() As System.Nullable(Of Integer)
		Get
			Return Me._IDScale
		End Get
		Set
			If (Me._IDScale.Equals(value) = false) Then
				' Same guard for the scale key: once PI_TblMastScale has been loaded or assigned,
				' IDScale must be changed through it instead.
				If Me._PI_TblMastScale.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._IDScale = value
				Me.SendPropertyChanged("IDScale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NextParaMeterID", DbType:="Int")>  _
	Public Property NextParaMeterID() As System.Nullable(Of Integer)
		Get
			Return Me._NextParaMeterID
		End Get
		Set
			If (Me._NextParaMeterID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NextParaMeterID = value
				Me.SendPropertyChanged("NextParaMeterID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDiagnostico_DormeVelMastMedida", Storage:="_DormeVelMastMedidas", ThisKey:="DiagnosticoID", OtherKey:="DiagnosticoId")>  _
	Public Property DormeVelMastMedidas() As EntitySet(Of DormeVelMastMedida)
		Get
			Return Me._DormeVelMastMedidas
		End Get
		Set
			' Assign replaces the contents of the existing EntitySet, so the field keeps the same
			' instance and the callbacks passed in the constructor stay in effect.
			Me._DormeVelMastMedidas.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDiagnostico_DormeVelMastDiagnosticoObsColumn", Storage:="_DormeVelMastDiagnosticoObsColumns", ThisKey:="DiagnosticoID", OtherKey:="DiagnosticoID")>  _
	Public Property DormeVelMastDiagnosticoObsColumns() As EntitySet(Of DormeVelMastDiagnosticoObsColumn)
		Get
			Return Me._DormeVelMastDiagnosticoObsColumns
		End Get
		Set
			Me._DormeVelMastDiagnosticoObsColumns.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDiagnostico_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="DiagnosticoID", OtherKey:="DiagnosticoId")>  _
	Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions
		End Get
		Set
			Me._DormeVelServiceExecutions.Assign(value)
		End Set
	End Property
	
	''' <summary>
	''' This second collection of service executions links back through DormeVelMastDiagnostico1,
	''' not DormeVelMastDiagnostico.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastDiagnostico_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="DiagnosticoID", OtherKey:="DiagnosticoId")>  _
	Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions1
		End Get
		Set
			Me._DormeVelServiceExecutions1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastParameter_DormeVelMastDiagnostico", Storage:="_DormeVelMastParameter", ThisKey:="ParameterId", OtherKey:="ParameterID", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property DormeVelMastParameter() As DormeVelMastParameter
		Get
			Return Me._DormeVelMastParameter.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastParameter = Me._DormeVelMastParameter.Entity
			' The setter also runs when the new value equals the current one but the reference was
			' never loaded or assigned. Example: on a new object, assigning Nothing finds
			' previousValue and value both Nothing, yet the block still runs, marking the
			' reference as assigned and setting _ParameterId to 0.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastParameter.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				' This reference is cleared before the old parent's collection is changed, so if
				' that Remove comes back into this setter with Nothing, the equality check finds
				' nothing left to do.
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastParameter.Entity = Nothing
					previousValue.DormeVelMastDiagnosticos.Remove(Me)
				End If
				' The entity is stored before it is added to the new parent's collection, so a
				' re-entrant call with the same value exits at the equality check. The key field
				' is written directly because the ParameterId setter would throw now that the
				' reference has an assigned value.
				Me._DormeVelMastParameter.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastDiagnosticos.Add(Me)
					Me._ParameterId = value.ParameterID
				Else
					' CType(Nothing, Integer) is 0, since the key column is NOT NULL. DeleteOnNull
					' on this association makes LINQ to SQL treat clearing the reference as a
					' request to delete this row on submit.
					Me._ParameterId = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastParameter")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastType_DormeVelMastDiagnostico", Storage:="_PI_TblMastType", ThisKey:="IDCheckListType", OtherKey:="TypeId", IsForeignKey:=true)>  _
	Public Property PI_TblMastType() As PI_TblMastType
		Get
			Return Me._PI_TblMastType.Entity
		End Get
		Set
			Dim previousValue As PI_TblMastType = Me._PI_TblMastType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_TblMastType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_TblMastType.Entity = Nothing
					previousValue.DormeVelMastDiagnosticos.Remove(Me)
				End If
				Me._PI_TblMastType.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastDiagnosticos.Add(Me)
					Me._IDCheckListType = value.TypeId
				Else
					' Unlike the parameter key, this key is nullable and the association has no
					' DeleteOnNull, so clearing the type leaves the row in place with a null
					' IDCheckListType.
					Me._IDCheckListType = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("PI_TblMastType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_DormeVelMastDiagnostico", Storage:="_PI_TblMastScale", ThisKey:="IDScale", OtherKey:="ScaleId", IsForeignKey:=true)>  _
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
					previousValue.DormeVelMastDiagnosticos.Remove(Me)
				End If
				Me._PI_TblMastScale.Entity = value
				If (Not (value) Is Nothing) Then
					value.DormeVelMastDiagnosticos.Add(Me)
					' The scale's ScaleId is copied into IDScale; assigning Nothing writes a null
					' key, with no delete on submit.
					Me._IDScale = value.ScaleId
				Else
					Me._IDScale = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("PI_TblMastScale")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' When no handler is attached, as with an object no DataContext is tracking, nothing is
		' raised and the edit proceeds silently.
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			' Unlike the changing event, each changed event gets new args that carry the property
			' name.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' PropertyChanging is raised on this parent before the child's reference is set, so a tracker
	''' sees the parent as modified. The child's own setter then updates its foreign key to match.
	''' </summary>
	Private Sub attach_DormeVelMastMedidas(entity As DormeVelMastMedida)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Me
	End Sub
	
	''' <summary>
	''' Setting the child's reference to Nothing lets the child's setter clear its key; whether that
	''' deletes or orphans the child depends on how that association is mapped.
	''' </summary>
	Private Sub detach_DormeVelMastMedidas(entity As DormeVelMastMedida)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Nothing
	End Sub
	
	Private Sub attach_DormeVelMastDiagnosticoObsColumns(entity As DormeVelMastDiagnosticoObsColumn)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Me
	End Sub
	
	Private Sub detach_DormeVelMastDiagnosticoObsColumns(entity As DormeVelMastDiagnosticoObsColumn)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions(entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions(entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico = Nothing
	End Sub
	
	''' <summary>
	''' Keeps DormeVelMastDiagnostico1 on the child in step with the second collection, the same
	''' way the callbacks above do for DormeVelMastDiagnostico.
	''' </summary>
	Private Sub attach_DormeVelServiceExecutions1(entity As DormeVelServiceExecution)
		' The same change notice comes first here, as in the other attach callbacks, before the
		' second back-reference is set.
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico1 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions1(entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.DormeVelMastDiagnostico1 = Nothing
	End Sub
End Class
