Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_TblMastScale")>  _
Public Class PI_TblMastScale
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ScaleId As Integer
	
	Private _Description As String
	
	Private _Scale As System.Nullable(Of Decimal)
	
	Private _ReportDisplayText As String
	
	Private _ReportShortDisplayText As String
	
	Private _ColorCode As String
	
	Private _DormeVelMastDiagnosticos As EntitySet(Of DormeVelMastDiagnostico)
	
	Private _DormeVelServiceExecutions As EntitySet(Of DormeVelServiceExecution)
	
	Private _DormeVelServiceExecutions1 As EntitySet(Of DormeVelServiceExecution)
	
	Private _PI_TblMastRiskFactors As EntitySet(Of PI_TblMastRiskFactor)
	
	Private _PI_TblRiskFactorScales As EntitySet(Of PI_TblRiskFactorScale)
	
	Private _PI_ChecklistConfigurations As EntitySet(Of PI_ChecklistConfiguration)
	
	Public Sub New()
		MyBase.New
		Me._DormeVelMastDiagnosticos = New EntitySet(Of DormeVelMastDiagnostico)(AddressOf Me.attach_DormeVelMastDiagnosticos, AddressOf Me.detach_DormeVelMastDiagnosticos)
		Me._DormeVelServiceExecutions = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions, AddressOf Me.detach_DormeVelServiceExecutions)
		Me._DormeVelServiceExecutions1 = New EntitySet(Of DormeVelServiceExecution)(AddressOf Me.attach_DormeVelServiceExecutions1, AddressOf Me.detach_DormeVelServiceExecutions1)
		Me._PI_TblMastRiskFactors = New EntitySet(Of PI_TblMastRiskFactor)(AddressOf Me.attach_PI_TblMastRiskFactors, AddressOf Me.detach_PI_TblMastRiskFactors)
		Me._PI_TblRiskFactorScales = New EntitySet(Of PI_TblRiskFactorScale)(AddressOf Me.attach_PI_TblRiskFactorScales, AddressOf Me.detach_PI_TblRiskFactorScales)
		Me._PI_ChecklistConfigurations = New EntitySet(Of PI_ChecklistConfiguration)(AddressOf Me.attach_PI_ChecklistConfigurations, AddressOf Me.detach_PI_ChecklistConfigurations)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScaleId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ScaleId() As Integer
		Get
			Return Me._ScaleId
		End Get
		Set
			If ((Me._ScaleId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ScaleId = value
				Me.SendPropertyChanged("ScaleId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Scale", DbType:="Decimal(18,2)")>  _
	Public Property Scale() As System.Nullable(Of Decimal)
		Get
			Return Me._Scale
		End Get
		Set
			If (Me._Scale.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Scale = value
				Me.SendPropertyChanged("Scale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportDisplayText", DbType:="VarChar(100)")>  _
	Public Property ReportDisplayText() As String
		Get
			Return Me._ReportDisplayText
		End Get
		Set
			If (String.Equals(Me._ReportDisplayText, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportDisplayText = value
				Me.SendPropertyChanged("ReportDisplayText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportShortDisplayText", DbType:="VarChar(100)")>  _
	Public Property ReportShortDisplayText() As String
		Get
			Return Me._ReportShortDisplayText
		End Get
		Set
			If (String.Equals(Me._ReportShortDisplayText, value) = false) Then
				Me.SendPropertyChanging
				Me._ReportShortDisplayText = value
				Me.SendPropertyChanged("ReportShortDisplayText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ColorCode", DbType:="VarChar(30)")>  _
	Public Property ColorCode() As String
		Get
			Return Me._ColorCode
		End Get
		Set
			If (String.Equals(Me._ColorCode, value) = false) Then
				Me.SendPropertyChanging
				Me._ColorCode = value
				Me.SendPropertyChanged("ColorCode")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_DormeVelMastDiagnostico", Storage:="_DormeVelMastDiagnosticos", ThisKey:="ScaleId", OtherKey:="IDScale")>  _
	Public Property DormeVelMastDiagnosticos() As EntitySet(Of DormeVelMastDiagnostico)
		Get
			Return Me._DormeVelMastDiagnosticos
		End Get
		Set
			Me._DormeVelMastDiagnosticos.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_DormeVelServiceExecution", Storage:="_DormeVelServiceExecutions", ThisKey:="ScaleId", OtherKey:="IDScale")>  _
	Public Property DormeVelServiceExecutions() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions
		End Get
		Set
			Me._DormeVelServiceExecutions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_DormeVelServiceExecution1", Storage:="_DormeVelServiceExecutions1", ThisKey:="ScaleId", OtherKey:="IDScale")>  _
	Public Property DormeVelServiceExecutions1() As EntitySet(Of DormeVelServiceExecution)
		Get
			Return Me._DormeVelServiceExecutions1
		End Get
		Set
			Me._DormeVelServiceExecutions1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_PI_TblMastRiskFactor", Storage:="_PI_TblMastRiskFactors", ThisKey:="ScaleId", OtherKey:="ScaleId_PI_TblMastScale")>  _
	Public Property PI_TblMastRiskFactors() As EntitySet(Of PI_TblMastRiskFactor)
		Get
			Return Me._PI_TblMastRiskFactors
		End Get
		Set
			Me._PI_TblMastRiskFactors.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_PI_TblRiskFactorScale", Storage:="_PI_TblRiskFactorScales", ThisKey:="ScaleId", OtherKey:="ScaleId_PI_TblMastScale")>  _
	Public Property PI_TblRiskFactorScales() As EntitySet(Of PI_TblRiskFactorScale)
		Get
			Return Me._PI_TblRiskFactorScales
		End Get
		Set
			Me._PI_TblRiskFactorScales.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastScale_PI_ChecklistConfiguration", Storage:="_PI_ChecklistConfigurations", ThisKey:="ScaleId", OtherKey:="ScaleID_PI_tblMastScale")>  _
	Public Property PI_ChecklistConfigurations() As EntitySet(Of PI_ChecklistConfiguration)
		Get
			Return Me._PI_ChecklistConfigurations
		End Get
		Set
			Me._PI_ChecklistConfigurations.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Me
	End Sub
	
	Private Sub detach_DormeVelMastDiagnosticos(ByVal entity As DormeVelMastDiagnostico)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Nothing
	End Sub
	
	Private Sub attach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.PI_TblMastScale1 = Me
	End Sub
	
	Private Sub detach_DormeVelServiceExecutions1(ByVal entity As DormeVelServiceExecution)
		Me.SendPropertyChanging
		entity.PI_TblMastScale1 = Nothing
	End Sub
	
	Private Sub attach_PI_TblMastRiskFactors(ByVal entity As PI_TblMastRiskFactor)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Me
	End Sub
	
	Private Sub detach_PI_TblMastRiskFactors(ByVal entity As PI_TblMastRiskFactor)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Nothing
	End Sub
	
	Private Sub attach_PI_TblRiskFactorScales(ByVal entity As PI_TblRiskFactorScale)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Me
	End Sub
	
	Private Sub detach_PI_TblRiskFactorScales(ByVal entity As PI_TblRiskFactorScale)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Me
	End Sub
	
	Private Sub detach_PI_ChecklistConfigurations(ByVal entity As PI_ChecklistConfiguration)
		Me.SendPropertyChanging
		entity.PI_TblMastScale = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.INSPECTIONCOMMENTS")>  _
Public Class INSPECTIONCOMMENT
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _AGENDAMENTORID_CH_TBLAGENDAMENTOR As Integer
	
	Private _ID_PI_EXTERNALUSERS As System.Nullable(Of Long)
	
	Private _COMMENT As String
	
	Private _CREATIONDATE As Date
	
	Private _EMPLOYEEID_CH_TBLEMPLOYEEBASICS As System.Nullable(Of Integer)
	
	Private _PI_ExternalUser As EntityRef(Of PI_ExternalUser)
	
	Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)
	
	Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)
	
	Public Sub New()
		MyBase.New
		Me._PI_ExternalUser = CType(Nothing,EntityRef(Of PI_ExternalUser))
		Me._DormeVelEmployeeBasic = CType(Nothing,EntityRef(Of DormeVelEmployeeBasic))
		Me._DormeVelAgendamentor = CType(Nothing,EntityRef(Of DormeVelAgendamentor))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AGENDAMENTORID_CH_TBLAGENDAMENTOR", DbType:="Int NOT NULL")>  _
	Public Property AGENDAMENTORID_CH_TBLAGENDAMENTOR() As Integer
		Get
			Return Me._AGENDAMENTORID_CH_TBLAGENDAMENTOR
		End Get
		Set
			If ((Me._AGENDAMENTORID_CH_TBLAGENDAMENTOR = value)  _
						= false) Then
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._AGENDAMENTORID_CH_TBLAGENDAMENTOR = value
				Me.SendPropertyChanged("AGENDAMENTORID_CH_TBLAGENDAMENTOR")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_EXTERNALUSERS", DbType:="BigInt")>  _
	Public Property ID_PI_EXTERNALUSERS() As System.Nullable(Of Long)
		Get
			Return Me._ID_PI_EXTERNALUSERS
		End Get
		Set
			If (Me._ID_PI_EXTERNALUSERS.Equals(value) = false) Then
				If Me._PI_ExternalUser.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ID_PI_EXTERNALUSERS = value
				Me.SendPropertyChanged("ID_PI_EXTERNALUSERS")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_COMMENT", DbType:="VarChar(MAX) NOT NULL", CanBeNull:=false)>  _
	Public Property COMMENT() As String
		Get
			Return Me._COMMENT
		End Get
		Set
			If (String.Equals(Me._COMMENT, value) = false) Then
				Me.SendPropertyChanging
				Me._COMMENT = value
				Me.SendPropertyChanged("COMMENT")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CREATIONDATE", DbType:="DateTime NOT NULL")>  _
	Public Property CREATIONDATE() As Date
		Get
			Return Me._CREATIONDATE
		End Get
		Set
			If ((Me._CREATIONDATE = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._CREATIONDATE = value
				Me.SendPropertyChanged("CREATIONDATE")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EMPLOYEEID_CH_TBLEMPLOYEEBASICS", DbType:="Int")>  _
	Public Property EMPLOYEEID_CH_TBLEMPLOYEEBASICS() As System.Nullable(Of Integer)
		Get
			Return Me._EMPLOYEEID_CH_TBLEMPLOYEEBASICS
		End Get
		Set
			If (Me._EMPLOYEEID_CH_TBLEMPLOYEEBASICS.Equals(value) = false) Then
				If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._EMPLOYEEID_CH_TBLEMPLOYEEBASICS = value
				Me.SendPropertyChanged("EMPLOYEEID_CH_TBLEMPLOYEEBASICS")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ExternalUser_INSPECTIONCOMMENT", Storage:="_PI_ExternalUser", ThisKey:="ID_PI_EXTERNALUSERS", OtherKey:="Id", IsForeignKey:=true)>  _
	Public Property PI_ExternalUser() As PI_ExternalUser
		Get
			Return Me._PI_ExternalUser.Entity
		End Get
		Set
			Dim previousValue As PI_ExternalUser = Me._PI_ExternalUser.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._PI_ExternalUser.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._PI_ExternalUser.Entity = Nothing
					previousValue.INSPECTIONCOMMENTs.Remove(Me)
				End If
				Me._PI_ExternalUser.Entity = value
				If (Not (value) Is Nothing) Then
					value.INSPECTIONCOMMENTs.Add(Me)
					Me._ID_PI_EXTERNALUSERS = value.Id
				Else
					Me._ID_PI_EXTERNALUSERS = CType(Nothing, System.Nullable(Of Long))
				End If
				Me.SendPropertyChanged("PI_ExternalUser")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelEmployeeBasic_INSPECTIONCOMMENT", Storage:="_DormeVelEmployeeBasic", ThisKey:="EMPLOYEEID_CH_TBLEMPLOYEEBASICS", OtherKey:="EmployeeId", IsForeignKey:=true)>  _
	Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
		Get
			Return Me._DormeVelEmployeeBasic.Entity
		End Get
		Set
			Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelEmployeeBasic.Entity = Nothing
					previousValue.INSPECTIONCOMMENTs.Remove(Me)
				End If
				Me._DormeVelEmployeeBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.INSPECTIONCOMMENTs.Add(Me)
					Me._EMPLOYEEID_CH_TBLEMPLOYEEBASICS = value.EmployeeId
				Else
					Me._EMPLOYEEID_CH_TBLEMPLOYEEBASICS = CType(Nothing, System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelEmployeeBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_INSPECTIONCOMMENT", Storage:="_DormeVelAgendamentor", ThisKey:="AGENDAMENTORID_CH_TBLAGENDAMENTOR", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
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
					previousValue.INSPECTIONCOMMENTs.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.INSPECTIONCOMMENTs.Add(Me)
					Me._AGENDAMENTORID_CH_TBLAGENDAMENTOR = value.AgendamentorId
				Else
					Me._AGENDAMENTORID_CH_TBLAGENDAMENTOR = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
