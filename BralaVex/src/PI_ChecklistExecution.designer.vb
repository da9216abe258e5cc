
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistExecution")>  _
Public Class PI_ChecklistExecution
	Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _ID As Long
	
	Private _ProjectServiceID_DormeVelProjectServices As Integer
	
	Private _ProjectID_DormeVelProjectBasics As Integer
	
	Private _ServiceTypeID_DormeVelMastServiceType As Integer
	
	Private _AgendamentorId_DormeVelAgendamentor As Global.System.Nullable(Of Integer)
	
	Private _StartDate As Global.System.Nullable(Of Date)
	
	Private _EndDate As Global.System.Nullable(Of Date)
	
	Private _CreatorUserId As Global.System.Nullable(Of Integer)
	
	Private _CreationDate As Global.System.Nullable(Of Date)
	
	Private _ModifierUserId As Global.System.Nullable(Of Integer)
	
	Private _ModifiedDate As Global.System.Nullable(Of Date)
	
	Private _ReportGenerated As Global.System.Nullable(Of Date)
	
	Private _IsSpecificationManagement As Global.System.Nullable(Of Boolean)
	
	Private _SystemResult As Global.System.Nullable(Of Char)
	
	Private _Result As Global.System.Nullable(Of Char)
	
	Private _Observations As String
	
	Private _InspectionDate As Global.System.Nullable(Of Date)
	
	Private _PendingNotificationDate As Global.System.Nullable(Of Date)
	
	Private _ResultSentToDistributor As Global.System.Nullable(Of Date)
	
	Private _DistributorVisited As Global.System.Nullable(Of Boolean)
	
	Private _DistributorvisitedDateTime As Global.System.Nullable(Of Date)
	
	Private _ResultDisplayText As String
	
	Private _Score As Global.System.Nullable(Of Decimal)
	
	Private _ScorePercentage As Global.System.Nullable(Of Decimal)
	
	Private _CloseInspectionLifecycle As Global.System.Nullable(Of Integer)
	
	Private _IsCustomerSatisfaction As Global.System.Nullable(Of Boolean)
	
	Private _IsOnline As Global.System.Nullable(Of Boolean)
	
	Private _IsArchive As Boolean
	
	Private _PI_ChecklistExecutionResults As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionResult)
	
	Private _PI_ExecutionRecommendations As Global.System.Data.Linq.EntitySet(Of PI_ExecutionRecommendation)
	
	Private _PI_ChecklistExecutionLogings As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionLoging)
	
	Private _PI_TransactionDetails As Global.System.Data.Linq.EntitySet(Of PI_TransactionDetail)
	
	Private _PI_CertificateDatas As Global.System.Data.Linq.EntitySet(Of PI_CertificateData)
	
	Private _PI_CED_CriticalCombinations As Global.System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)
	
	Private _PI_InspectionEquipments As Global.System.Data.Linq.EntitySet(Of PI_InspectionEquipment)
	
	Private _PI_CED_TagValues As Global.System.Data.Linq.EntitySet(Of PI_CED_TagValue)
	
	Private _PI_Transactions As Global.System.Data.Linq.EntitySet(Of PI_Transaction)
	
	Private _PI_ReportGenerations As Global.System.Data.Linq.EntitySet(Of PI_ReportGeneration)
	
	Private _PI_Certificates As Global.System.Data.Linq.EntitySet(Of PI_Certificate)
	
	Private _PI_ChecklistExecutionDetails As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetail)
	
	Private _PI_CED_Signatures As Global.System.Data.Linq.EntitySet(Of PI_CED_Signature)
	
	Private _DormeVelProjectService As Global.System.Data.Linq.EntityRef(Of DormeVelProjectService)
	
	Private _DormeVelMastserviceType As Global.System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
	
	Private _DormeVelProjectBasic As Global.System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
	
	Private _DormeVelAgendamentor As Global.System.Data.Linq.EntityRef(Of DormeVelAgendamentor)
	
	Public Sub New()
		MyBase.New
		Me._PI_ChecklistExecutionResults = New Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionResult)(AddressOf Me.attach_PI_ChecklistExecutionResults, AddressOf Me.detach_PI_ChecklistExecutionResults)
		Me._PI_ExecutionRecommendations = New Global.System.Data.Linq.EntitySet(Of PI_ExecutionRecommendation)(AddressOf Me.attach_PI_ExecutionRecommendations, AddressOf Me.detach_PI_ExecutionRecommendations)
		Me._PI_ChecklistExecutionLogings = New Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionLoging)(AddressOf Me.attach_PI_ChecklistExecutionLogings, AddressOf Me.detach_PI_ChecklistExecutionLogings)
		Me._PI_TransactionDetails = New Global.System.Data.Linq.EntitySet(Of PI_TransactionDetail)(AddressOf Me.attach_PI_TransactionDetails, AddressOf Me.detach_PI_TransactionDetails)
		Me._PI_CertificateDatas = New Global.System.Data.Linq.EntitySet(Of PI_CertificateData)(AddressOf Me.attach_PI_CertificateDatas, AddressOf Me.detach_PI_CertificateDatas)
		Me._PI_CED_CriticalCombinations = New Global.System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)(AddressOf Me.attach_PI_CED_CriticalCombinations, AddressOf Me.detach_PI_CED_CriticalCombinations)
		Me._PI_InspectionEquipments = New Global.System.Data.Linq.EntitySet(Of PI_InspectionEquipment)(AddressOf Me.attach_PI_InspectionEquipments, AddressOf Me.detach_PI_InspectionEquipments)
		Me._PI_CED_TagValues = New Global.System.Data.Linq.EntitySet(Of PI_CED_TagValue)(AddressOf Me.attach_PI_CED_TagValues, AddressOf Me.detach_PI_CED_TagValues)
		Me._PI_Transactions = New Global.System.Data.Linq.EntitySet(Of PI_Transaction)(AddressOf Me.attach_PI_Transactions, AddressOf Me.detach_PI_Transactions)
		Me._PI_ReportGenerations = New Global.System.Data.Linq.EntitySet(Of PI_ReportGeneration)(AddressOf Me.attach_PI_ReportGenerations, AddressOf Me.detach_PI_ReportGenerations)
		Me._PI_Certificates = New Global.System.Data.Linq.EntitySet(Of PI_Certificate)(AddressOf Me.attach_PI_Certificates, AddressOf Me.detach_PI_Certificates)
		Me._PI_ChecklistExecutionDetails = New Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
		Me._PI_CED_Signatures = New Global.System.Data.Linq.EntitySet(Of PI_CED_Signature)(AddressOf Me.attach_PI_CED_Signatures, AddressOf Me.detach_PI_CED_Signatures)
		Me._DormeVelProjectService = Nothing
		Me._DormeVelMastserviceType = Nothing
		Me._DormeVelProjectBasic = Nothing
		Me._DormeVelAgendamentor = Nothing
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectServiceID_DormeVelProjectServices", DbType:="Int NOT NULL")>  _
	Public Property ProjectServiceID_DormeVelProjectServices() As Integer
		Get
			Return Me._ProjectServiceID_DormeVelProjectServices
		End Get
		Set
			If ((Me._ProjectServiceID_DormeVelProjectServices = value)  _
						= false) Then
				If Me._DormeVelProjectService.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectServiceID_DormeVelProjectServices = value
				Me.SendPropertyChanged("ProjectServiceID_DormeVelProjectServices")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectID_DormeVelProjectBasics", DbType:="Int NOT NULL")>  _
	Public Property ProjectID_DormeVelProjectBasics() As Integer
		Get
			Return Me._ProjectID_DormeVelProjectBasics
		End Get
		Set
			If ((Me._ProjectID_DormeVelProjectBasics = value)  _
						= false) Then
				If Me._DormeVelProjectBasic.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProjectID_DormeVelProjectBasics = value
				Me.SendPropertyChanged("ProjectID_DormeVelProjectBasics")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeID_DormeVelMastServiceType", DbType:="Int NOT NULL")>  _
	Public Property ServiceTypeID_DormeVelMastServiceType() As Integer
		Get
			Return Me._ServiceTypeID_DormeVelMastServiceType
		End Get
		Set
			If ((Me._ServiceTypeID_DormeVelMastServiceType = value)  _
						= false) Then
				If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ServiceTypeID_DormeVelMastServiceType = value
				Me.SendPropertyChanged("ServiceTypeID_DormeVelMastServiceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>  _
	Public Property AgendamentorId_DormeVelAgendamentor() As Global.System.Nullable(Of Integer)
		Get
			Return Me._AgendamentorId_DormeVelAgendamentor
		End Get
		Set
			If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = false) Then
				If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
					Throw New Global.System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._AgendamentorId_DormeVelAgendamentor = value
				Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
	Public Property StartDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			If (Me._StartDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._StartDate = value
				Me.SendPropertyChanged("StartDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndDate", DbType:="DateTime")>  _
	Public Property EndDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._EndDate
		End Get
		Set
			If (Me._EndDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._EndDate = value
				Me.SendPropertyChanged("EndDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
	Public Property CreatorUserId() As Global.System.Nullable(Of Integer)
		Get
			Return Me._CreatorUserId
		End Get
		Set
			If (Me._CreatorUserId.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CreatorUserId = value
				Me.SendPropertyChanged("CreatorUserId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As Global.System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
	Public Property ModifierUserId() As Global.System.Nullable(Of Integer)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
	Public Property ModifiedDate() As Global.System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ReportGenerated", DbType:="DateTime")>  _
	Public Property ReportGenerated() As Global.System.Nullable(Of Date)
		Get
			Return Me._ReportGenerated
		End Get
		Set
			If (Me._ReportGenerated.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ReportGenerated = value
				Me.SendPropertyChanged("ReportGenerated")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsSpecificationManagement", DbType:="Bit")>  _
	Public Property IsSpecificationManagement() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._IsSpecificationManagement
		End Get
		Set
			If (Me._IsSpecificationManagement.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsSpecificationManagement = value
				Me.SendPropertyChanged("IsSpecificationManagement")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SystemResult", DbType:="Char(1)")>  _
	Public Property SystemResult() As Global.System.Nullable(Of Char)
		Get
			Return Me._SystemResult
		End Get
		Set
			If (Me._SystemResult.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SystemResult = value
				Me.SendPropertyChanged("SystemResult")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Result", DbType:="Char(1)")>  _
	Public Property Result() As Global.System.Nullable(Of Char)
		Get
			Return Me._Result
		End Get
		Set
			If (Me._Result.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Result = value
				Me.SendPropertyChanged("Result")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="NVarChar(500)")>  _
	Public Property Observations() As String
		Get
			Return Me._Observations
		End Get
		Set
			If (String.Equals(Me._Observations, value) = false) Then
				Me.SendPropertyChanging
				Me._Observations = value
				Me.SendPropertyChanged("Observations")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDate", DbType:="DateTime")>  _
	Public Property InspectionDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._InspectionDate
		End Get
		Set
			If (Me._InspectionDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._InspectionDate = value
				Me.SendPropertyChanged("InspectionDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PendingNotificationDate", DbType:="DateTime")>  _
	Public Property PendingNotificationDate() As Global.System.Nullable(Of Date)
		Get
			Return Me._PendingNotificationDate
		End Get
		Set
			If (Me._PendingNotificationDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PendingNotificationDate = value
				Me.SendPropertyChanged("PendingNotificationDate")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultSentToDistributor", DbType:="DateTime")>  _
	Public Property ResultSentToDistributor() As Global.System.Nullable(Of Date)
		Get
			Return Me._ResultSentToDistributor
		End Get
		Set
			If (Me._ResultSentToDistributor.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ResultSentToDistributor = value
				Me.SendPropertyChanged("ResultSentToDistributor")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorVisited", DbType:="Bit")>  _
	Public Property DistributorVisited() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._DistributorVisited
		End Get
		Set
			If (Me._DistributorVisited.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorVisited = value
				Me.SendPropertyChanged("DistributorVisited")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DistributorvisitedDateTime", DbType:="DateTime")>  _
	Public Property DistributorvisitedDateTime() As Global.System.Nullable(Of Date)
		Get
			Return Me._DistributorvisitedDateTime
		End Get
		Set
			If (Me._DistributorvisitedDateTime.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DistributorvisitedDateTime = value
				Me.SendPropertyChanged("DistributorvisitedDateTime")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ResultDisplayText", DbType:="NVarChar(200)")>  _
	Public Property ResultDisplayText() As String
		Get
			Return Me._ResultDisplayText
		End Get
		Set
			If (String.Equals(Me._ResultDisplayText, value) = false) Then
				Me.SendPropertyChanging
				Me._ResultDisplayText = value
				Me.SendPropertyChanged("ResultDisplayText")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Score", DbType:="Decimal(18,2)")>  _
	Public Property Score() As Global.System.Nullable(Of Decimal)
		Get
			Return Me._Score
		End Get
		Set
			If (Me._Score.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Score = value
				Me.SendPropertyChanged("Score")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScorePercentage", DbType:="Decimal(18,2)")>  _
	Public Property ScorePercentage() As Global.System.Nullable(Of Decimal)
		Get
			Return Me._ScorePercentage
		End Get
		Set
			If (Me._ScorePercentage.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ScorePercentage = value
				Me.SendPropertyChanged("ScorePercentage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CloseInspectionLifecycle", DbType:="Int")>  _
	Public Property CloseInspectionLifecycle() As Global.System.Nullable(Of Integer)
		Get
			Return Me._CloseInspectionLifecycle
		End Get
		Set
			If (Me._CloseInspectionLifecycle.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._CloseInspectionLifecycle = value
				Me.SendPropertyChanged("CloseInspectionLifecycle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsCustomerSatisfaction", DbType:="Bit")>  _
	Public Property IsCustomerSatisfaction() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._IsCustomerSatisfaction
		End Get
		Set
			If (Me._IsCustomerSatisfaction.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsCustomerSatisfaction = value
				Me.SendPropertyChanged("IsCustomerSatisfaction")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsOnline", DbType:="Bit")>  _
	Public Property IsOnline() As Global.System.Nullable(Of Boolean)
		Get
			Return Me._IsOnline
		End Get
		Set
			If (Me._IsOnline.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._IsOnline = value
				Me.SendPropertyChanged("IsOnline")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsArchive", DbType:="Bit NOT NULL")>  _
	Public Property IsArchive() As Boolean
		Get
			Return Me._IsArchive
		End Get
		Set
			If ((Me._IsArchive = value) = false) Then
				Me.SendPropertyChanging
				Me._IsArchive = value
				Me.SendPropertyChanged("IsArchive")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ChecklistExecutionResult", Storage:="_PI_ChecklistExecutionResults", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_ChecklistExecutionResults() As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionResult)
		Get
			Return Me._PI_ChecklistExecutionResults
		End Get
		Set
			Me._PI_ChecklistExecutionResults.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ExecutionRecommendation", Storage:="_PI_ExecutionRecommendations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_ExecutionRecommendations() As Global.System.Data.Linq.EntitySet(Of PI_ExecutionRecommendation)
		Get
			Return Me._PI_ExecutionRecommendations
		End Get
		Set
			Me._PI_ExecutionRecommendations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ChecklistExecutionLoging", Storage:="_PI_ChecklistExecutionLogings", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_ChecklistExecutionLogings() As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionLoging)
		Get
			Return Me._PI_ChecklistExecutionLogings
		End Get
		Set
			Me._PI_ChecklistExecutionLogings.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_TransactionDetail", Storage:="_PI_TransactionDetails", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_TransactionDetails() As Global.System.Data.Linq.EntitySet(Of PI_TransactionDetail)
		Get
			Return Me._PI_TransactionDetails
		End Get
		Set
			Me._PI_TransactionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CertificateData", Storage:="_PI_CertificateDatas", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_CertificateDatas() As Global.System.Data.Linq.EntitySet(Of PI_CertificateData)
		Get
			Return Me._PI_CertificateDatas
		End Get
		Set
			Me._PI_CertificateDatas.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CED_CriticalCombination", Storage:="_PI_CED_CriticalCombinations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_CED_CriticalCombinations() As Global.System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)
		Get
			Return Me._PI_CED_CriticalCombinations
		End Get
		Set
			Me._PI_CED_CriticalCombinations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_InspectionEquipment", Storage:="_PI_InspectionEquipments", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_InspectionEquipments() As Global.System.Data.Linq.EntitySet(Of PI_InspectionEquipment)
		Get
			Return Me._PI_InspectionEquipments
		End Get
		Set
			Me._PI_InspectionEquipments.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CED_TagValue", Storage:="_PI_CED_TagValues", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_CED_TagValues() As Global.System.Data.Linq.EntitySet(Of PI_CED_TagValue)
		Get
			Return Me._PI_CED_TagValues
		End Get
		Set
			Me._PI_CED_TagValues.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_Transaction", Storage:="_PI_Transactions", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_Transactions() As Global.System.Data.Linq.EntitySet(Of PI_Transaction)
		Get
			Return Me._PI_Transactions
		End Get
		Set
			Me._PI_Transactions.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ReportGeneration", Storage:="_PI_ReportGenerations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_ReportGenerations() As Global.System.Data.Linq.EntitySet(Of PI_ReportGeneration)
		Get
			Return Me._PI_ReportGenerations
		End Get
		Set
			Me._PI_ReportGenerations.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_Certificate", Storage:="_PI_Certificates", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_Certificates() As Global.System.Data.Linq.EntitySet(Of PI_Certificate)
		Get
			Return Me._PI_Certificates
		End Get
		Set
			Me._PI_Certificates.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_ChecklistExecutionDetails() As Global.System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetail)
		Get
			Return Me._PI_ChecklistExecutionDetails
		End Get
		Set
			Me._PI_ChecklistExecutionDetails.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_CED_Signature", Storage:="_PI_CED_Signatures", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecution")>  _
	Public Property PI_CED_Signatures() As Global.System.Data.Linq.EntitySet(Of PI_CED_Signature)
		Get
			Return Me._PI_CED_Signatures
		End Get
		Set
			Me._PI_CED_Signatures.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectService_PI_ChecklistExecution", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceID_DormeVelProjectServices", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistExecutions.Remove(Me)
				End If
				Me._DormeVelProjectService.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutions.Add(Me)
					Me._ProjectServiceID_DormeVelProjectServices = value.ProjectServiceId
				Else
					Me._ProjectServiceID_DormeVelProjectServices = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelProjectService")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistExecution", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeID_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
	Public Property DormeVelMastserviceType() As DormeVelMastserviceType
		Get
			Return Me._DormeVelMastserviceType.Entity
		End Get
		Set
			Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._DormeVelMastserviceType.Entity = Nothing
					previousValue.PI_ChecklistExecutions.Remove(Me)
				End If
				Me._DormeVelMastserviceType.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutions.Add(Me)
					Me._ServiceTypeID_DormeVelMastServiceType = value.ServiceTypeId
				Else
					Me._ServiceTypeID_DormeVelMastServiceType = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelMastserviceType")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ChecklistExecution", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectID_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistExecutions.Remove(Me)
				End If
				Me._DormeVelProjectBasic.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutions.Add(Me)
					Me._ProjectID_DormeVelProjectBasics = value.ProjectId
				Else
					Me._ProjectID_DormeVelProjectBasics = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("DormeVelProjectBasic")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelAgendamentor_PI_ChecklistExecution", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=true)>  _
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
					previousValue.PI_ChecklistExecutions.Remove(Me)
				End If
				Me._DormeVelAgendamentor.Entity = value
				If (Not (value) Is Nothing) Then
					value.PI_ChecklistExecutions.Add(Me)
					Me._AgendamentorId_DormeVelAgendamentor = value.AgendamentorId
				Else
					Me._AgendamentorId_DormeVelAgendamentor = CType(Nothing, Global.System.Nullable(Of Integer))
				End If
				Me.SendPropertyChanged("DormeVelAgendamentor")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionResults(ByVal entity As PI_ChecklistExecutionResult)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionResults(ByVal entity As PI_ChecklistExecutionResult)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_ExecutionRecommendations(ByVal entity As PI_ExecutionRecommendation)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_ExecutionRecommendations(ByVal entity As PI_ExecutionRecommendation)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionLogings(ByVal entity As PI_ChecklistExecutionLoging)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionLogings(ByVal entity As PI_ChecklistExecutionLoging)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_TransactionDetails(ByVal entity As PI_TransactionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_CertificateDatas(ByVal entity As PI_CertificateData)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_CertificateDatas(ByVal entity As PI_CertificateData)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_InspectionEquipments(ByVal entity As PI_InspectionEquipment)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_InspectionEquipments(ByVal entity As PI_InspectionEquipment)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_Transactions(ByVal entity As PI_Transaction)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_ReportGenerations(ByVal entity As PI_ReportGeneration)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_Certificates(ByVal entity As PI_Certificate)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_Certificates(ByVal entity As PI_Certificate)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
	
	Private Sub attach_PI_CED_Signatures(ByVal entity As PI_CED_Signature)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Me
	End Sub
	
	Private Sub detach_PI_CED_Signatures(ByVal entity As PI_CED_Signature)
		Me.SendPropertyChanging
		entity.PI_ChecklistExecution = Nothing
	End Sub
End Class
