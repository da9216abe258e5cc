' Maps one row of dbo.PI_CED_TagValues to an object that LINQ to SQL can track: plain columns hold
' the tag code and value, and five foreign-key columns each pair with an EntityRef to a parent
' row. Every setter raises PropertyChanging before it writes and PropertyChanged after it writes.
' Key properties and reference properties share the same backing fields, so setting a reference
' rewrites its key. Once a reference is loaded or assigned, the matching key setter refuses
' changes. Reference setters also keep the parent's PI_CED_TagValues collection in step by
' removing this row from the old parent and adding it to the new one.
Imports System.Collections.Generic
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CED_TagValues")>  _
Public Class PI_CED_TagValue
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared args instance with an empty property name is reused for every PropertyChanging
	''' event, so raising it allocates nothing; listeners learn that something will change, not
	''' which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ProjectID As Integer
	
	Private _ID_PI_ChecklistExecution As Long
	
	Private _ID_PI_ChecklistExecutionDetails As Long
	
	Private _ID_PI_ChecklistConfiguration_Level As Long
	
	Private _ID_PI_Tag As Long
	
	Private _TAG_CODE As String
	
	Private _TAG_Value As String
	
	''' <summary>
	''' Each EntityRef holds a parent row and records whether it has been loaded or assigned; both
	''' the key setters and the reference setters below read that flag.
	''' </summary>
	Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)
	
	Private _PI_Tag As EntityRef(Of PI_Tag)
	
	Private _PI_ChecklistConfiguration As EntityRef(Of PI_ChecklistConfiguration)
	
	Private _PI_ChecklistExecutionDetail As EntityRef(Of PI_ChecklistExecutionDetail)
	
	Private _DormeVelProjectBasic As EntityRef(Of DormeVelProjectBasic)
	
	#Region "Extensibility Method Definitions"
	#End Region
	
	''' <summary>
	''' Every EntityRef starts empty, so HasLoadedOrAssignedValue is false and the key properties
	''' can be set freely until a reference is loaded or assigned.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecution = New EntityRef(Of PI_ChecklistExecution)
		Me._PI_Tag = New EntityRef(Of PI_Tag)
		Me._PI_ChecklistConfiguration = New EntityRef(Of PI_ChecklistConfiguration)
		Me._PI_ChecklistExecutionDetail = New EntityRef(Of PI_ChecklistExecutionDetail)
		Me._DormeVelProjectBasic = New EntityRef(Of DormeVelProjectBasic)
	End Sub
	
	''' <summary>
	''' IsDbGenerated with AutoSync.OnInsert means the database assigns the identity and LINQ to SQL
	''' writes it back here after insert; a new object holds 0 until then.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ID() As Long
		Get
			Return Me._ID
		End Get
		Set
			' The equality test makes assigning the current value a no-op, so no change events
			' fire.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectID", DbType:="Int NOT NULL")>  _
	Public Property ProjectID() As Integer
		Get
			Return Me._ProjectID
		End Get
		Set
			If ((Me._ProjectID = value)  _
						= false) Then
				' Once a project reference is loaded or assigned, the key can only change
				' through the DormeVelProjectBasic property. Changing it here would let the key
				' and the reference disagree, so it throws instead.
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectID = value
				Me.SendPropertyChanged("ProjectID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecution() As Long
		Get
			Return Me._ID_PI_ChecklistExecution
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecution = value)  _
						= false) Then
				' Same guard as ProjectID: while the execution reference is in place, the key can
				' only move through PI_ChecklistExecution.
				If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecution = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecutionDetails", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistExecutionDetails() As Long
		Get
			Return Me._ID_PI_ChecklistExecutionDetails
		End Get
		Set
			If ((Me._ID_PI_ChecklistExecutionDetails = value)  _
						= false) Then
				If Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistExecutionDetails = value
				Me.SendPropertyChanged("ID_PI_ChecklistExecutionDetails")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistConfiguration_Level", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_ChecklistConfiguration_Level() As Long
		Get
			Return Me._ID_PI_ChecklistConfiguration_Level
		End Get
		Set
			If ((Me._ID_PI_ChecklistConfiguration_Level = value)  _
						= false) Then
				If Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_ChecklistConfiguration_Level = value
				Me.SendPropertyChanged("ID_PI_ChecklistConfiguration_Level")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Tag", DbType:="BigInt NOT NULL")>  _
	Public Property ID_PI_Tag() As Long
		Get
			Return Me._ID_PI_Tag
		End Get
		Set
			If ((Me._ID_PI_Tag = value)  _
						= false) Then
				If Me._PI_Tag.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_Tag = value
				Me.SendPropertyChanged("ID_PI_Tag")
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull false describes the column to LINQ to SQL; the setter itself still accepts
	''' Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TAG_CODE", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
	Public Property TAG_CODE() As String
		Get
			Return Me._TAG_CODE
		End Get
		Set
			' String.Equals is ordinal and treats Nothing and an empty string as different, so
			' going from Nothing to "" raises both events.
			If (String.Equals(Me._TAG_CODE, value) = false) Then
				Me.SendPropertyChanging
				Me._TAG_CODE = value
				Me.SendPropertyChanged("TAG_CODE")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column holds at most 30 characters, and the setter does not check the length.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TAG_Value", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
	Public Property TAG_Value() As String
		Get
			Return Me._TAG_Value
		End Get
		Set
			If (String.Equals(Me._TAG_Value, value) = false) Then
				Me.SendPropertyChanging
				Me._TAG_Value = value
				Me.SendPropertyChanged("TAG_Value")
			End If
		End Set
	End Property
	
	''' <summary>
	''' ThisKey and OtherKey tie ID_PI_ChecklistExecution to the parent's ID; IsForeignKey marks
	''' this class as the side that owns the key column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CED_TagValue", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecution() As PI_ChecklistExecution
		Get
			Return Me._PI_ChecklistExecution.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
			' The second test lets the body run on a fresh object even when both sides are
			' Nothing; for example, after ID_PI_ChecklistExecution = 7 on a new object, assigning
			' Nothing still enters, resets the key to 0 and marks the reference as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before leaving the old parent's collection. If that
					' collection's detach callback sets this property back to Nothing, as
					' PI_Currency's detach_DormeVelClientBasics does for its children, the
					' re-entrant call sees Nothing equal to Nothing with the flag set and returns
					' at once.
					Me._PI_ChecklistExecution.Entity = Nothing
					previousValue.PI_CED_TagValues.Remove(Me)
				End If
				Me._PI_ChecklistExecution.Entity = value
				If (Not (value) Is Nothing) Then
					' The reference is already set when the row joins the new parent's collection,
					' so a write-back from an attach callback finds the same entity assigned and
					' does nothing.
					value.PI_CED_TagValues.Add(Me)
					' The backing field is written directly, bypassing the key setter that would
					' throw now that the reference is assigned; no separate change event fires for
					' the key.
					Me._ID_PI_ChecklistExecution = value.ID
				Else
					' With no parent, the key falls back to 0 rather than keeping the old parent's
					' ID.
					Me._ID_PI_ChecklistExecution = CType(0,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecution")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same sequence as PI_ChecklistExecution, linking ID_PI_Tag to the tag's ID.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Tag_PI_CED_TagValue", Storage:="_PI_Tag", ThisKey:="ID_PI_Tag", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_Tag() As PI_Tag
		Get
			Return Me._PI_Tag.Entity
		End Get
		Set
			Dim previousValue As PI_Tag = Me._PI_Tag.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_Tag.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_Tag.Entity = Nothing
					previousValue.PI_CED_TagValues.Remove(Me)
				End If
				Me._PI_Tag.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_TagValues.Add(Me)
					Me._ID_PI_Tag = value.ID
				Else
					Me._ID_PI_Tag = CType(0,Long)
				End If
				Me.SendPropertyChanged("PI_Tag")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The key for this association is ID_PI_ChecklistConfiguration_Level, so the property name and
	''' the key name differ.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistConfiguration_PI_CED_TagValue", Storage:="_PI_ChecklistConfiguration", ThisKey:="ID_PI_ChecklistConfiguration_Level", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistConfiguration() As PI_ChecklistConfiguration
		Get
			Return Me._PI_ChecklistConfiguration.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistConfiguration = Me._PI_ChecklistConfiguration.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistConfiguration.Entity = Nothing
					previousValue.PI_CED_TagValues.Remove(Me)
				End If
				Me._PI_ChecklistConfiguration.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_TagValues.Add(Me)
					Me._ID_PI_ChecklistConfiguration_Level = value.ID
				Else
					Me._ID_PI_ChecklistConfiguration_Level = CType(0,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistConfiguration")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The singular property name pairs with the plural key ID_PI_ChecklistExecutionDetails.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CED_TagValue", Storage:="_PI_ChecklistExecutionDetail", ThisKey:="ID_PI_ChecklistExecutionDetails", OtherKey:="ID", IsForeignKey:=true)>  _
	Public Property PI_ChecklistExecutionDetail() As PI_ChecklistExecutionDetail
		Get
			Return Me._PI_ChecklistExecutionDetail.Entity
		End Get
		Set
			Dim previousValue As PI_ChecklistExecutionDetail = Me._PI_ChecklistExecutionDetail.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ChecklistExecutionDetail.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ChecklistExecutionDetail.Entity = Nothing
					previousValue.PI_CED_TagValues.Remove(Me)
				End If
				Me._PI_ChecklistExecutionDetail.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_TagValues.Add(Me)
					Me._ID_PI_ChecklistExecutionDetails = value.ID
				Else
					Me._ID_PI_ChecklistExecutionDetails = CType(0,Long)
				End If
				Me.SendPropertyChanged("PI_ChecklistExecutionDetail")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The only Integer-keyed association: ProjectID matches the parent's ProjectId rather than an
	''' ID column, so the fallback below is an Integer 0.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_CED_TagValue", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectID", OtherKey:="ProjectId", IsForeignKey:=true)>  _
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
					previousValue.PI_CED_TagValues.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_CED_TagValues.Add(Me)
					' Copies the parent's ProjectId into the field, bypassing the ProjectID
					' setter's guard.
					Me._ProjectID = value.ProjectId
				Else
					Me._ProjectID = 0
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	''' <summary>
	''' Called before each write; the test on the event's PropertyChangingEvent backing field skips
	''' raising when nothing has subscribed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Each call builds new args carrying the property name, and only when a listener exists.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
