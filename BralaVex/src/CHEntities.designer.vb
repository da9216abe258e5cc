Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Reflection



<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TM_Allocate")>  _
Public Class TM_Allocate
	Inherits Object
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Description As String
	
	Private _CreateUserId As System.Nullable(Of Long)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Long)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(50)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUserId", DbType:="BigInt")>  _
	Public Property CreateUserId() As System.Nullable(Of Long)
		Get
			Return Me._CreateUserId
		End Get
		Set
			If (Me._CreateUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreateUserId = value
				Me.SendPropertyChanged("CreateUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="BigInt")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Long)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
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
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Modules")>  _
Public Class [Module]
	Inherits Object
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _Code As String
	
	Private _Description As String
	
	Private _ClientID_DormeVelClientBasic As Integer
	
	Private _CreateUserId As System.Nullable(Of Long)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifiedUserId As System.Nullable(Of Long)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Code", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientID_DormeVelClientBasic", DbType:="Int NOT NULL")>  _
	Public Property ClientID_DormeVelClientBasic() As Integer
		Get
			Return Me._ClientID_DormeVelClientBasic
		End Get
		Set
			If ((Me._ClientID_DormeVelClientBasic = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ClientID_DormeVelClientBasic = value
				Me.SendPropertyChanged("ClientID_DormeVelClientBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUserId", DbType:="BigInt")>  _
	Public Property CreateUserId() As System.Nullable(Of Long)
		Get
			Return Me._CreateUserId
		End Get
		Set
			If (Me._CreateUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreateUserId = value
				Me.SendPropertyChanged("CreateUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedUserId", DbType:="BigInt")>  _
	Public Property ModifiedUserId() As System.Nullable(Of Long)
		Get
			Return Me._ModifiedUserId
		End Get
		Set
			If (Me._ModifiedUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifiedUserId = value
				Me.SendPropertyChanged("ModifiedUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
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
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblMastRiskFactor")>  _
Public Class PI_TblMastRiskFactor
	Inherits Object
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Integer
	
	Private _Description As String
	
	Private _ScaleId_PI_TblMastScale As System.Nullable(Of Integer)
	
	Private _CreatorUserID As System.Nullable(Of Integer)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _ModifierUserID As System.Nullable(Of Integer)
	
	Private _ModifiedDate As System.Nullable(Of Date)
	
	Private _PI_TblRiskFactorScales As EntitySet(Of PI_TblRiskFactorScale)
	
	Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
	
	Private _PI_TblMastScale As EntityRef(Of PI_TblMastScale)
	
	Public Sub New()
		MyBase.New
		Me._PI_TblRiskFactorScales = New EntitySet(Of PI_TblRiskFactorScale)(AddressOf Me.attach_PI_TblRiskFactorScales, AddressOf Me.detach_PI_TblRiskFactorScales)
		Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		Me._PI_TblMastScale = New EntityRef(Of PI_TblMastScale)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScaleId_PI_TblMastScale", DbType:="Int")>  _
	Public Property ScaleId_PI_TblMastScale() As System.Nullable(Of Integer)
		Get
			Return Me._ScaleId_PI_TblMastScale
		End Get
		Set
			If (Me._ScaleId_PI_TblMastScale.Equals(value) = false) Then
				If Me._PI_TblMastScale.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ScaleId_PI_TblMastScale = value
				Me.SendPropertyChanged("ScaleId_PI_TblMastScale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
	Public Property CreatorUserID() As System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserID
		End Get
		Set
			If (Me._CreatorUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserID = value
				Me.SendPropertyChanged("CreatorUserID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
	Public Property ModifierUserID() As System.Nullable(Of Integer)
		Get
			Return Me._ModifierUserID
		End Get
		Set
			If (Me._ModifierUserID.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ModifierUserID = value
				Me.SendPropertyChanged("ModifierUserID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastRiskFactor_PI_TblRiskFactorScale", Storage:="_PI_TblRiskFactorScales", ThisKey:="ID", OtherKey:="ID_PI_TblMastRiskFactor")>  _
	Public Property PI_TblRiskFactorScales() As EntitySet(Of PI_TblRiskFactorScale)
		Get
			Return Me._PI_TblRiskFactorScales
		End Get
		Set
			Me._PI_TblRiskFactorScales.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastRiskFactor_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_TblMastRiskFactor")>  _
	Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_PI_TblMastRiskFactor", Storage:="_PI_TblMastScale", ThisKey:="ScaleId_PI_TblMastScale", OtherKey:="ScaleId", IsForeignKey:=true)>  _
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
					previousValue.PI_TblMastRiskFactors.Remove(Me)
				End If
				Me._PI_TblMastScale.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_TblMastRiskFactors.Add(Me)
					Me._ScaleId_PI_TblMastScale = value.ScaleId
				Else
					Me._ScaleId_PI_TblMastScale = CType(Nothing,Integer?)
				End If
				Me.SendPropertyChanged("PI_TblMastScale")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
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
	
	Private Sub attach_PI_TblRiskFactorScales(ByVal entity As PI_TblRiskFactorScale)
		Me.SendPropertyChanging
		entity.PI_TblMastRiskFactor = Me
	End Sub
	
	Private Sub detach_PI_TblRiskFactorScales(ByVal entity As PI_TblRiskFactorScale)
		Me.SendPropertyChanging
		entity.PI_TblMastRiskFactor = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastRiskFactor = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_TblMastRiskFactor = Nothing
	End Sub
End Class
