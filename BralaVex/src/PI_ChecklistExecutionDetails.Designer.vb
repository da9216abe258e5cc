Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_ChecklistExecutionDetails")>  _
Partial Public Class PI_ChecklistExecutionDetail
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ServiceTypeID_DormeVelMastServiceType As Integer
    
    Private _ProjectID_DormeVelProjectBasics As Integer
    
    Private _ProjectServiceID_DormeVelProjectServices As Integer
    
    Private _ID_PI_ChecklistConfiguration As System.Nullable(Of Long)
    
    Private _Scale As System.Nullable(Of Decimal)
    
    Private _Observations As String
    
    Private _ID_PI_TblMastRiskFactor As System.Nullable(Of Integer)
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _ID_PI_ChecklistExecution As Long
    
    Private _CorrectiveAction As String
    
    Private _ID_PI_FormulaResultsHeader As System.Nullable(Of Long)
    
    Private _NonConfirmation As String
    
    Private _Longitude As String
    
    Private _Lattitude As String
    
    Private _ID_PI_TblCorrectiveActions_1 As System.Nullable(Of Integer)
    
    Private _ID_PI_TblCorrectiveActions_2 As System.Nullable(Of Integer)
    
    Private _ID_PI_TblCorrectiveActions_3 As System.Nullable(Of Integer)
    
    Private _ID_PI_Articles As System.Nullable(Of Long)
    
    Private _FormulaDescription As String
    
    Private _ID_PI_ObjectSubCategory As System.Nullable(Of Long)
    
    Private _ID_RepeatQuestionsGroup As System.Nullable(Of Long)
    
    Private _TypeId_PI_tblMastTypes As System.Nullable(Of Integer)
    
    Private _CascadingDropdownValues As String
    
    Private _FormulaResultValue As System.Nullable(Of Decimal)
    
    Private _ID_PI_InspectionAssets As System.Nullable(Of Long)
    
    Private _TaskCount As System.Nullable(Of Integer)
    
    Private _ID_PI_ChecklistKPI As System.Nullable(Of Long)
    
    Private _TagReferenceCount As System.Nullable(Of Integer)
    
    Private _RepeatQuestionId As String
    
    Private _BookMarkName As String
    
    Private _RepeatOrder As System.Nullable(Of Integer)
    
    Private _Disagree As System.Nullable(Of Boolean)
    
    Private _DisagreedBy As System.Nullable(Of Integer)
    
    Private _FreeTexts As String
    
    Private _AlternateText As String
    
    Private _ID_InternalTableValues As System.Nullable(Of Long)
    
    Private _RepeatLevelId As String
    
    Private _RepeatLevelOrder As System.Nullable(Of Integer)
    
    Private _PI_CheckListCompanyHistories As System.Data.Linq.EntitySet(Of PI_CheckListCompanyHistory)
    
    Private _PI_ChecklistExecutionObservations As System.Data.Linq.EntitySet(Of PI_ChecklistExecutionObservation)
    
    Private _PI_CheckListExecutionResultViews As System.Data.Linq.EntitySet(Of PI_CheckListExecutionResultView)
    
    Private _PI_CED_CriticalCombinations As System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)
    
    Private _PI_CED_TagValues As System.Data.Linq.EntitySet(Of PI_CED_TagValue)
    
    Private _TM_Tasks As System.Data.Linq.EntitySet(Of TM_Task)
    
    Private _PI_CheckListExecutionImages As System.Data.Linq.EntitySet(Of PI_CheckListExecutionImage)
    
    Private _PI_CED_Signatures As System.Data.Linq.EntitySet(Of PI_CED_Signature)
    
    Private _PI_ChecklistExecutionDetailsBOMs As System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetailsBOM)
    
    Private _PI_Article As System.Data.Linq.EntityRef(Of PI_Article)
    
    Private _PI_ChecklistConfiguration As System.Data.Linq.EntityRef(Of PI_ChecklistConfiguration)
    
    Private _PI_ChecklistKPI As System.Data.Linq.EntityRef(Of PI_ChecklistKPI)
    
    Private _PI_ObjectSubCategory As System.Data.Linq.EntityRef(Of PI_ObjectSubCategory)
    
    Private _PI_TblCorrectiveActions As System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
    
    Private _PI_TblCorrectiveActions1 As System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
    
    Private _PI_TblCorrectiveActions2 As System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
    
    Private _PI_TblMastRiskFactor As System.Data.Linq.EntityRef(Of PI_TblMastRiskFactor)
    
    Private _RepeatQuestionsGroup As System.Data.Linq.EntityRef(Of RepeatQuestionsGroup)
    
    Private _PI_FormulaResultsHeader As System.Data.Linq.EntityRef(Of PI_FormulaResultsHeader)
    
    Private _DormeVelProjectService As System.Data.Linq.EntityRef(Of DormeVelProjectService)
    
    Private _DormeVelMastserviceType As System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
    
    Private _PI_TblMastType As System.Data.Linq.EntityRef(Of PI_TblMastType)
    
    Private _PI_ChecklistExecution As System.Data.Linq.EntityRef(Of PI_ChecklistExecution)
    
    Private _DormeVelProjectBasic As System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
    
    Public Sub New()
        MyBase.New
        Me._PI_CheckListCompanyHistories = New System.Data.Linq.EntitySet(Of PI_CheckListCompanyHistory)(AddressOf Me.attach_PI_CheckListCompanyHistories, AddressOf Me.detach_PI_CheckListCompanyHistories)
        Me._PI_ChecklistExecutionObservations = New System.Data.Linq.EntitySet(Of PI_ChecklistExecutionObservation)(AddressOf Me.attach_PI_ChecklistExecutionObservations, AddressOf Me.detach_PI_ChecklistExecutionObservations)
        Me._PI_CheckListExecutionResultViews = New System.Data.Linq.EntitySet(Of PI_CheckListExecutionResultView)(AddressOf Me.attach_PI_CheckListExecutionResultViews, AddressOf Me.detach_PI_CheckListExecutionResultViews)
        Me._PI_CED_CriticalCombinations = New System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)(AddressOf Me.attach_PI_CED_CriticalCombinations, AddressOf Me.detach_PI_CED_CriticalCombinations)
        Me._PI_CED_TagValues = New System.Data.Linq.EntitySet(Of PI_CED_TagValue)(AddressOf Me.attach_PI_CED_TagValues, AddressOf Me.detach_PI_CED_TagValues)
        Me._TM_Tasks = New System.Data.Linq.EntitySet(Of TM_Task)(AddressOf Me.attach_TM_Tasks, AddressOf Me.detach_TM_Tasks)
        Me._PI_CheckListExecutionImages = New System.Data.Linq.EntitySet(Of PI_CheckListExecutionImage)(AddressOf Me.attach_PI_CheckListExecutionImages, AddressOf Me.detach_PI_CheckListExecutionImages)
        Me._PI_CED_Signatures = New System.Data.Linq.EntitySet(Of PI_CED_Signature)(AddressOf Me.attach_PI_CED_Signatures, AddressOf Me.detach_PI_CED_Signatures)
        Me._PI_ChecklistExecutionDetailsBOMs = New System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetailsBOM)(AddressOf Me.attach_PI_ChecklistExecutionDetailsBOMs, AddressOf Me.detach_PI_ChecklistExecutionDetailsBOMs)
        Me._PI_Article = New System.Data.Linq.EntityRef(Of PI_Article)
        Me._PI_ChecklistConfiguration = New System.Data.Linq.EntityRef(Of PI_ChecklistConfiguration)
        Me._PI_ChecklistKPI = New System.Data.Linq.EntityRef(Of PI_ChecklistKPI)
        Me._PI_ObjectSubCategory = New System.Data.Linq.EntityRef(Of PI_ObjectSubCategory)
        Me._PI_TblCorrectiveActions = New System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
        Me._PI_TblCorrectiveActions1 = New System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
        Me._PI_TblCorrectiveActions2 = New System.Data.Linq.EntityRef(Of PI_TblCorrectiveActions)
        Me._PI_TblMastRiskFactor = New System.Data.Linq.EntityRef(Of PI_TblMastRiskFactor)
        Me._RepeatQuestionsGroup = New System.Data.Linq.EntityRef(Of RepeatQuestionsGroup)
        Me._PI_FormulaResultsHeader = New System.Data.Linq.EntityRef(Of PI_FormulaResultsHeader)
        Me._DormeVelProjectService = New System.Data.Linq.EntityRef(Of DormeVelProjectService)
        Me._DormeVelMastserviceType = New System.Data.Linq.EntityRef(Of DormeVelMastserviceType)
        Me._PI_TblMastType = New System.Data.Linq.EntityRef(Of PI_TblMastType)
        Me._PI_ChecklistExecution = New System.Data.Linq.EntityRef(Of PI_ChecklistExecution)
        Me._DormeVelProjectBasic = New System.Data.Linq.EntityRef(Of DormeVelProjectBasic)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeID_DormeVelMastServiceType", DbType:="Int NOT NULL")>  _
    Public Property ServiceTypeID_DormeVelMastServiceType() As Integer
        Get
            Return Me._ServiceTypeID_DormeVelMastServiceType
        End Get
        Set
            If ((Me._ServiceTypeID_DormeVelMastServiceType = value)  _
                        = false) Then
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ServiceTypeID_DormeVelMastServiceType = value
                Me.SendPropertyChanged("ServiceTypeID_DormeVelMastServiceType")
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
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectID_DormeVelProjectBasics = value
                Me.SendPropertyChanged("ProjectID_DormeVelProjectBasics")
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
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ProjectServiceID_DormeVelProjectServices = value
                Me.SendPropertyChanged("ProjectServiceID_DormeVelProjectServices")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistConfiguration", DbType:="BigInt")>  _
    Public Property ID_PI_ChecklistConfiguration() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_ChecklistConfiguration
        End Get
        Set
            If (Me._ID_PI_ChecklistConfiguration.Equals(value) = false) Then
                If Me._PI_ChecklistConfiguration.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ChecklistConfiguration = value
                Me.SendPropertyChanged("ID_PI_ChecklistConfiguration")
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Observations", DbType:="VarChar(MAX)")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TblMastRiskFactor", DbType:="Int")>  _
    Public Property ID_PI_TblMastRiskFactor() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblMastRiskFactor
        End Get
        Set
            If (Me._ID_PI_TblMastRiskFactor.Equals(value) = false) Then
                If Me._PI_TblMastRiskFactor.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_TblMastRiskFactor = value
                Me.SendPropertyChanged("ID_PI_TblMastRiskFactor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt NOT NULL")>  _
    Public Property ID_PI_ChecklistExecution() As Long
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set
            If ((Me._ID_PI_ChecklistExecution = value)  _
                        = false) Then
                If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ChecklistExecution = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecution")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CorrectiveAction", DbType:="VarChar(MAX)")>  _
    Public Property CorrectiveAction() As String
        Get
            Return Me._CorrectiveAction
        End Get
        Set
            If (String.Equals(Me._CorrectiveAction, value) = false) Then
                Me.SendPropertyChanging
                Me._CorrectiveAction = value
                Me.SendPropertyChanged("CorrectiveAction")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_FormulaResultsHeader", DbType:="BigInt")>  _
    Public Property ID_PI_FormulaResultsHeader() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_FormulaResultsHeader
        End Get
        Set
            If (Me._ID_PI_FormulaResultsHeader.Equals(value) = false) Then
                If Me._PI_FormulaResultsHeader.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_FormulaResultsHeader = value
                Me.SendPropertyChanged("ID_PI_FormulaResultsHeader")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NonConfirmation", DbType:="VarChar(6000)")>  _
    Public Property NonConfirmation() As String
        Get
            Return Me._NonConfirmation
        End Get
        Set
            If (String.Equals(Me._NonConfirmation, value) = false) Then
                Me.SendPropertyChanging
                Me._NonConfirmation = value
                Me.SendPropertyChanged("NonConfirmation")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set
            If (String.Equals(Me._Longitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Longitude = value
                Me.SendPropertyChanged("Longitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Lattitude", DbType:="VarChar(30)")>  _
    Public Property Lattitude() As String
        Get
            Return Me._Lattitude
        End Get
        Set
            If (String.Equals(Me._Lattitude, value) = false) Then
                Me.SendPropertyChanging
                Me._Lattitude = value
                Me.SendPropertyChanged("Lattitude")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TblCorrectiveActions_1", DbType:="Int")>  _
    Public Property ID_PI_TblCorrectiveActions_1() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblCorrectiveActions_1
        End Get
        Set
            If (Me._ID_PI_TblCorrectiveActions_1.Equals(value) = false) Then
                If Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_TblCorrectiveActions_1 = value
                Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TblCorrectiveActions_2", DbType:="Int")>  _
    Public Property ID_PI_TblCorrectiveActions_2() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblCorrectiveActions_2
        End Get
        Set
            If (Me._ID_PI_TblCorrectiveActions_2.Equals(value) = false) Then
                If Me._PI_TblCorrectiveActions1.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_TblCorrectiveActions_2 = value
                Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_TblCorrectiveActions_3", DbType:="Int")>  _
    Public Property ID_PI_TblCorrectiveActions_3() As System.Nullable(Of Integer)
        Get
            Return Me._ID_PI_TblCorrectiveActions_3
        End Get
        Set
            If (Me._ID_PI_TblCorrectiveActions_3.Equals(value) = false) Then
                If Me._PI_TblCorrectiveActions2.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_TblCorrectiveActions_3 = value
                Me.SendPropertyChanged("ID_PI_TblCorrectiveActions_3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_Articles", DbType:="BigInt")>  _
    Public Property ID_PI_Articles() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Articles
        End Get
        Set
            If (Me._ID_PI_Articles.Equals(value) = false) Then
                If Me._PI_Article.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_Articles = value
                Me.SendPropertyChanged("ID_PI_Articles")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormulaDescription", DbType:="VarChar(100)")>  _
    Public Property FormulaDescription() As String
        Get
            Return Me._FormulaDescription
        End Get
        Set
            If (String.Equals(Me._FormulaDescription, value) = false) Then
                Me.SendPropertyChanging
                Me._FormulaDescription = value
                Me.SendPropertyChanged("FormulaDescription")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ObjectSubCategory", DbType:="BigInt")>  _
    Public Property ID_PI_ObjectSubCategory() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_ObjectSubCategory
        End Get
        Set
            If (Me._ID_PI_ObjectSubCategory.Equals(value) = false) Then
                If Me._PI_ObjectSubCategory.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ObjectSubCategory = value
                Me.SendPropertyChanged("ID_PI_ObjectSubCategory")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_RepeatQuestionsGroup", DbType:="BigInt")>  _
    Public Property ID_RepeatQuestionsGroup() As System.Nullable(Of Long)
        Get
            Return Me._ID_RepeatQuestionsGroup
        End Get
        Set
            If (Me._ID_RepeatQuestionsGroup.Equals(value) = false) Then
                If Me._RepeatQuestionsGroup.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_RepeatQuestionsGroup = value
                Me.SendPropertyChanged("ID_RepeatQuestionsGroup")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeId_PI_tblMastTypes", DbType:="Int")>  _
    Public Property TypeId_PI_tblMastTypes() As System.Nullable(Of Integer)
        Get
            Return Me._TypeId_PI_tblMastTypes
        End Get
        Set
            If (Me._TypeId_PI_tblMastTypes.Equals(value) = false) Then
                If Me._PI_TblMastType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._TypeId_PI_tblMastTypes = value
                Me.SendPropertyChanged("TypeId_PI_tblMastTypes")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CascadingDropdownValues", DbType:="NVarChar(20)")>  _
    Public Property CascadingDropdownValues() As String
        Get
            Return Me._CascadingDropdownValues
        End Get
        Set
            If (String.Equals(Me._CascadingDropdownValues, value) = false) Then
                Me.SendPropertyChanging
                Me._CascadingDropdownValues = value
                Me.SendPropertyChanged("CascadingDropdownValues")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormulaResultValue", DbType:="Decimal(16,3)")>  _
    Public Property FormulaResultValue() As System.Nullable(Of Decimal)
        Get
            Return Me._FormulaResultValue
        End Get
        Set
            If (Me._FormulaResultValue.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._FormulaResultValue = value
                Me.SendPropertyChanged("FormulaResultValue")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_InspectionAssets", DbType:="BigInt")>  _
    Public Property ID_PI_InspectionAssets() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_InspectionAssets
        End Get
        Set
            If (Me._ID_PI_InspectionAssets.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_InspectionAssets = value
                Me.SendPropertyChanged("ID_PI_InspectionAssets")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TaskCount", DbType:="Int")>  _
    Public Property TaskCount() As System.Nullable(Of Integer)
        Get
            Return Me._TaskCount
        End Get
        Set
            If (Me._TaskCount.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._TaskCount = value
                Me.SendPropertyChanged("TaskCount")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_ChecklistKPI", DbType:="BigInt")>  _
    Public Property ID_PI_ChecklistKPI() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_ChecklistKPI
        End Get
        Set
            If (Me._ID_PI_ChecklistKPI.Equals(value) = false) Then
                If Me._PI_ChecklistKPI.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ChecklistKPI = value
                Me.SendPropertyChanged("ID_PI_ChecklistKPI")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TagReferenceCount", DbType:="Int")>  _
    Public Property TagReferenceCount() As System.Nullable(Of Integer)
        Get
            Return Me._TagReferenceCount
        End Get
        Set
            If (Me._TagReferenceCount.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._TagReferenceCount = value
                Me.SendPropertyChanged("TagReferenceCount")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RepeatQuestionId", DbType:="VarChar(50)")>  _
    Public Property RepeatQuestionId() As String
        Get
            Return Me._RepeatQuestionId
        End Get
        Set
            If (String.Equals(Me._RepeatQuestionId, value) = false) Then
                Me.SendPropertyChanging
                Me._RepeatQuestionId = value
                Me.SendPropertyChanged("RepeatQuestionId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BookMarkName", DbType:="NVarChar(200)")>  _
    Public Property BookMarkName() As String
        Get
            Return Me._BookMarkName
        End Get
        Set
            If (String.Equals(Me._BookMarkName, value) = false) Then
                Me.SendPropertyChanging
                Me._BookMarkName = value
                Me.SendPropertyChanged("BookMarkName")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RepeatOrder", DbType:="Int")>  _
    Public Property RepeatOrder() As System.Nullable(Of Integer)
        Get
            Return Me._RepeatOrder
        End Get
        Set
            If (Me._RepeatOrder.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._RepeatOrder = value
                Me.SendPropertyChanged("RepeatOrder")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Disagree", DbType:="Bit")>  _
    Public Property Disagree() As System.Nullable(Of Boolean)
        Get
            Return Me._Disagree
        End Get
        Set
            If (Me._Disagree.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Disagree = value
                Me.SendPropertyChanged("Disagree")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisagreedBy", DbType:="Int")>  _
    Public Property DisagreedBy() As System.Nullable(Of Integer)
        Get
            Return Me._DisagreedBy
        End Get
        Set
            If (Me._DisagreedBy.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DisagreedBy = value
                Me.SendPropertyChanged("DisagreedBy")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FreeTexts", DbType:="VarChar(MAX)")>  _
    Public Property FreeTexts() As String
        Get
            Return Me._FreeTexts
        End Get
        Set
            If (String.Equals(Me._FreeTexts, value) = false) Then
                Me.SendPropertyChanging
                Me._FreeTexts = value
                Me.SendPropertyChanged("FreeTexts")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AlternateText", DbType:="VarChar(6000)")>  _
    Public Property AlternateText() As String
        Get
            Return Me._AlternateText
        End Get
        Set
            If (String.Equals(Me._AlternateText, value) = false) Then
                Me.SendPropertyChanging
                Me._AlternateText = value
                Me.SendPropertyChanged("AlternateText")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_InternalTableValues", DbType:="BigInt")>  _
    Public Property ID_InternalTableValues() As System.Nullable(Of Long)
        Get
            Return Me._ID_InternalTableValues
        End Get
        Set
            If (Me._ID_InternalTableValues.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ID_InternalTableValues = value
                Me.SendPropertyChanged("ID_InternalTableValues")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RepeatLevelId", DbType:="VarChar(50)")>  _
    Public Property RepeatLevelId() As String
        Get
            Return Me._RepeatLevelId
        End Get
        Set
            If (String.Equals(Me._RepeatLevelId, value) = false) Then
                Me.SendPropertyChanging
                Me._RepeatLevelId = value
                Me.SendPropertyChanged("RepeatLevelId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RepeatLevelOrder", DbType:="Int")>  _
    Public Property RepeatLevelOrder() As System.Nullable(Of Integer)
        Get
            Return Me._RepeatLevelOrder
        End Get
        Set
            If (Me._RepeatLevelOrder.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._RepeatLevelOrder = value
                Me.SendPropertyChanged("RepeatLevelOrder")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CheckListCompanyHistory", Storage:="_PI_CheckListCompanyHistories", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CheckListCompanyHistories() As System.Data.Linq.EntitySet(Of PI_CheckListCompanyHistory)
        Get
            Return Me._PI_CheckListCompanyHistories
        End Get
        Set
            Me._PI_CheckListCompanyHistories.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_ChecklistExecutionObservation", Storage:="_PI_ChecklistExecutionObservations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_ChecklistExecutionObservations() As System.Data.Linq.EntitySet(Of PI_ChecklistExecutionObservation)
        Get
            Return Me._PI_ChecklistExecutionObservations
        End Get
        Set
            Me._PI_ChecklistExecutionObservations.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CheckListExecutionResultView", Storage:="_PI_CheckListExecutionResultViews", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CheckListExecutionResultViews() As System.Data.Linq.EntitySet(Of PI_CheckListExecutionResultView)
        Get
            Return Me._PI_CheckListExecutionResultViews
        End Get
        Set
            Me._PI_CheckListExecutionResultViews.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CED_CriticalCombination", Storage:="_PI_CED_CriticalCombinations", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CED_CriticalCombinations() As System.Data.Linq.EntitySet(Of PI_CED_CriticalCombination)
        Get
            Return Me._PI_CED_CriticalCombinations
        End Get
        Set
            Me._PI_CED_CriticalCombinations.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CED_TagValue", Storage:="_PI_CED_TagValues", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CED_TagValues() As System.Data.Linq.EntitySet(Of PI_CED_TagValue)
        Get
            Return Me._PI_CED_TagValues
        End Get
        Set
            Me._PI_CED_TagValues.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_TM_Task", Storage:="_TM_Tasks", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property TM_Tasks() As System.Data.Linq.EntitySet(Of TM_Task)
        Get
            Return Me._TM_Tasks
        End Get
        Set
            Me._TM_Tasks.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CheckListExecutionImage", Storage:="_PI_CheckListExecutionImages", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CheckListExecutionImages() As System.Data.Linq.EntitySet(Of PI_CheckListExecutionImage)
        Get
            Return Me._PI_CheckListExecutionImages
        End Get
        Set
            Me._PI_CheckListExecutionImages.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_CED_Signature", Storage:="_PI_CED_Signatures", ThisKey:="ID", OtherKey:="ID_PI_ChecklistExecutionDetails")>  _
    Public Property PI_CED_Signatures() As System.Data.Linq.EntitySet(Of PI_CED_Signature)
        Get
            Return Me._PI_CED_Signatures
        End Get
        Set
            Me._PI_CED_Signatures.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecutionDetail_PI_ChecklistExecutionDetailsBOM", Storage:="_PI_ChecklistExecutionDetailsBOMs", ThisKey:="ID", OtherKey:="ID_PI_CheckListExecutionDetails")>  _
    Public Property PI_ChecklistExecutionDetailsBOMs() As System.Data.Linq.EntitySet(Of PI_ChecklistExecutionDetailsBOM)
        Get
            Return Me._PI_ChecklistExecutionDetailsBOMs
        End Get
        Set
            Me._PI_ChecklistExecutionDetailsBOMs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_Article_PI_ChecklistExecutionDetail", Storage:="_PI_Article", ThisKey:="ID_PI_Articles", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_Article() As PI_Article
        Get
            Return Me._PI_Article.Entity
        End Get
        Set
            Dim previousValue As PI_Article = Me._PI_Article.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Article.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_Article.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_Article.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_Articles = value.ID
                Else
                    Me._ID_PI_Articles = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_Article")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistConfiguration_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistConfiguration", ThisKey:="ID_PI_ChecklistConfiguration", OtherKey:="ID", IsForeignKey:=true)>  _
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
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_ChecklistConfiguration.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_ChecklistConfiguration = value.ID
                Else
                    Me._ID_PI_ChecklistConfiguration = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_ChecklistConfiguration")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistKPI_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistKPI", ThisKey:="ID_PI_ChecklistKPI", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_ChecklistKPI() As PI_ChecklistKPI
        Get
            Return Me._PI_ChecklistKPI.Entity
        End Get
        Set
            Dim previousValue As PI_ChecklistKPI = Me._PI_ChecklistKPI.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ChecklistKPI.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistKPI.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_ChecklistKPI.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_ChecklistKPI = value.ID
                Else
                    Me._ID_PI_ChecklistKPI = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_ChecklistKPI")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ObjectSubCategory_PI_ChecklistExecutionDetail", Storage:="_PI_ObjectSubCategory", ThisKey:="ID_PI_ObjectSubCategory", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_ObjectSubCategory() As PI_ObjectSubCategory
        Get
            Return Me._PI_ObjectSubCategory.Entity
        End Get
        Set
            Dim previousValue As PI_ObjectSubCategory = Me._PI_ObjectSubCategory.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ObjectSubCategory.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ObjectSubCategory.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_ObjectSubCategory.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_ObjectSubCategory = value.ID
                Else
                    Me._ID_PI_ObjectSubCategory = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_ObjectSubCategory")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail", Storage:="_PI_TblCorrectiveActions", ThisKey:="ID_PI_TblCorrectiveActions_1", OtherKey:="Id", IsForeignKey:=true)>  _
    Public Property PI_TblCorrectiveActions() As PI_TblCorrectiveActions
        Get
            Return Me._PI_TblCorrectiveActions.Entity
        End Get
        Set
            Dim previousValue As PI_TblCorrectiveActions = Me._PI_TblCorrectiveActions.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblCorrectiveActions.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblCorrectiveActions.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_TblCorrectiveActions.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_TblCorrectiveActions_1 = value.Id
                Else
                    Me._ID_PI_TblCorrectiveActions_1 = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("PI_TblCorrectiveActions")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail1", Storage:="_PI_TblCorrectiveActions1", ThisKey:="ID_PI_TblCorrectiveActions_2", OtherKey:="Id", IsForeignKey:=true)>  _
    Public Property PI_TblCorrectiveActions1() As PI_TblCorrectiveActions
        Get
            Return Me._PI_TblCorrectiveActions1.Entity
        End Get
        Set
            Dim previousValue As PI_TblCorrectiveActions = Me._PI_TblCorrectiveActions1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblCorrectiveActions1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblCorrectiveActions1.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails1.Remove(Me)
                End If
                Me._PI_TblCorrectiveActions1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails1.Add(Me)
                    Me._ID_PI_TblCorrectiveActions_2 = value.Id
                Else
                    Me._ID_PI_TblCorrectiveActions_2 = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("PI_TblCorrectiveActions1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblCorrectiveActions_PI_ChecklistExecutionDetail2", Storage:="_PI_TblCorrectiveActions2", ThisKey:="ID_PI_TblCorrectiveActions_3", OtherKey:="Id", IsForeignKey:=true)>  _
    Public Property PI_TblCorrectiveActions2() As PI_TblCorrectiveActions
        Get
            Return Me._PI_TblCorrectiveActions2.Entity
        End Get
        Set
            Dim previousValue As PI_TblCorrectiveActions = Me._PI_TblCorrectiveActions2.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblCorrectiveActions2.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblCorrectiveActions2.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails2.Remove(Me)
                End If
                Me._PI_TblCorrectiveActions2.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails2.Add(Me)
                    Me._ID_PI_TblCorrectiveActions_3 = value.Id
                Else
                    Me._ID_PI_TblCorrectiveActions_3 = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("PI_TblCorrectiveActions2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastRiskFactor_PI_ChecklistExecutionDetail", Storage:="_PI_TblMastRiskFactor", ThisKey:="ID_PI_TblMastRiskFactor", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_TblMastRiskFactor() As PI_TblMastRiskFactor
        Get
            Return Me._PI_TblMastRiskFactor.Entity
        End Get
        Set
            Dim previousValue As PI_TblMastRiskFactor = Me._PI_TblMastRiskFactor.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblMastRiskFactor.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMastRiskFactor.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_TblMastRiskFactor.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_TblMastRiskFactor = value.ID
                Else
                    Me._ID_PI_TblMastRiskFactor = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("PI_TblMastRiskFactor")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="RepeatQuestionsGroup_PI_ChecklistExecutionDetail", Storage:="_RepeatQuestionsGroup", ThisKey:="ID_RepeatQuestionsGroup", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property RepeatQuestionsGroup() As RepeatQuestionsGroup
        Get
            Return Me._RepeatQuestionsGroup.Entity
        End Get
        Set
            Dim previousValue As RepeatQuestionsGroup = Me._RepeatQuestionsGroup.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._RepeatQuestionsGroup.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._RepeatQuestionsGroup.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._RepeatQuestionsGroup.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_RepeatQuestionsGroup = value.ID
                Else
                    Me._ID_RepeatQuestionsGroup = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("RepeatQuestionsGroup")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_FormulaResultsHeader_PI_ChecklistExecutionDetail", Storage:="_PI_FormulaResultsHeader", ThisKey:="ID_PI_FormulaResultsHeader", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_FormulaResultsHeader() As PI_FormulaResultsHeader
        Get
            Return Me._PI_FormulaResultsHeader.Entity
        End Get
        Set
            Dim previousValue As PI_FormulaResultsHeader = Me._PI_FormulaResultsHeader.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_FormulaResultsHeader.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_FormulaResultsHeader.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_FormulaResultsHeader.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_FormulaResultsHeader = value.ID
                Else
                    Me._ID_PI_FormulaResultsHeader = CType(Nothing,Long?)
                End If
                Me.SendPropertyChanged("PI_FormulaResultsHeader")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectService_PI_ChecklistExecutionDetail", Storage:="_DormeVelProjectService", ThisKey:="ProjectServiceID_DormeVelProjectServices", OtherKey:="ProjectServiceId", IsForeignKey:=true)>  _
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
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._DormeVelProjectService.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ProjectServiceID_DormeVelProjectServices = value.ProjectServiceId
                Else
                    Me._ProjectServiceID_DormeVelProjectServices = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelProjectService")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ChecklistExecutionDetail", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeID_DormeVelMastServiceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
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
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ServiceTypeID_DormeVelMastServiceType = value.ServiceTypeId
                Else
                    Me._ServiceTypeID_DormeVelMastServiceType = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMastType_PI_ChecklistExecutionDetail", Storage:="_PI_TblMastType", ThisKey:="TypeId_PI_tblMastTypes", OtherKey:="TypeId", IsForeignKey:=true)>  _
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
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_TblMastType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._TypeId_PI_tblMastTypes = value.TypeId
                Else
                    Me._TypeId_PI_tblMastTypes = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("PI_TblMastType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_ChecklistExecution_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_ChecklistExecution() As PI_ChecklistExecution
        Get
            Return Me._PI_ChecklistExecution.Entity
        End Get
        Set
            Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_ChecklistExecution.Entity = Nothing
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._PI_ChecklistExecution.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ID_PI_ChecklistExecution = value.ID
                Else
                    Me._ID_PI_ChecklistExecution = CType(Nothing,Long)
                End If
                Me.SendPropertyChanged("PI_ChecklistExecution")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelProjectBasic_PI_ChecklistExecutionDetail", Storage:="_DormeVelProjectBasic", ThisKey:="ProjectID_DormeVelProjectBasics", OtherKey:="ProjectId", IsForeignKey:=true)>  _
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
                    previousValue.PI_ChecklistExecutionDetails.Remove(Me)
                End If
                Me._DormeVelProjectBasic.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ChecklistExecutionDetails.Add(Me)
                    Me._ProjectID_DormeVelProjectBasics = value.ProjectId
                Else
                    Me._ProjectID_DormeVelProjectBasics = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelProjectBasic")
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
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_PI_CheckListCompanyHistories(ByVal entity As PI_CheckListCompanyHistory)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CheckListCompanyHistories(ByVal entity As PI_CheckListCompanyHistory)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_ChecklistExecutionObservations(ByVal entity As PI_ChecklistExecutionObservation)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_ChecklistExecutionObservations(ByVal entity As PI_ChecklistExecutionObservation)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_CheckListExecutionResultViews(ByVal entity As PI_CheckListExecutionResultView)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CheckListExecutionResultViews(ByVal entity As PI_CheckListExecutionResultView)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CED_CriticalCombinations(ByVal entity As PI_CED_CriticalCombination)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CED_TagValues(ByVal entity As PI_CED_TagValue)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_TM_Tasks(ByVal entity As TM_Task)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_TM_Tasks(ByVal entity As TM_Task)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_CheckListExecutionImages(ByVal entity As PI_CheckListExecutionImage)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CheckListExecutionImages(ByVal entity As PI_CheckListExecutionImage)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_CED_Signatures(ByVal entity As PI_CED_Signature)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_CED_Signatures(ByVal entity As PI_CED_Signature)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
    
    Private Sub attach_PI_ChecklistExecutionDetailsBOMs(ByVal entity As PI_ChecklistExecutionDetailsBOM)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Me
    End Sub
    
    Private Sub detach_PI_ChecklistExecutionDetailsBOMs(ByVal entity As PI_ChecklistExecutionDetailsBOM)
        Me.SendPropertyChanging
        entity.PI_ChecklistExecutionDetail = Nothing
    End Sub
End Class
