' Business layer for critical combinations recorded against a checklist execution. Each
' combination links an execution and one of its detail rows to a pass cut-off configuration, a
' corrective action group, a corrective action and a comment. Reads query the data context
' directly and project entity rows into this class or into report rows. ToList runs each query
' before the context is disposed. Writes go through DLCED_CriticalCombination, and a save replaces
' a detail row's whole set by deleting it before inserting the new one.
Imports BralaVex
Imports System.Linq.Dynamic.Core

Imports System.Runtime.Serialization

''' <summary>
''' The same class is both the serialized contract and the entry point for the operations. The
''' methods below work from their parameters, not from the instance's properties.
''' </summary>
<DataContract()> _
Public Class BLCED_CriticalCombination : Inherits BaseBusiness

#Region "Properties"

#Region "Variable Declaration"

    Dim _dbID As Long
    Dim _dbID_PI_ChecklistExecution As Long
    Dim _dbID_PI_ChecklistExecutionDetails As Long
    Dim _dbID_PI_PassCutoffConfiguration As Long
    ''' <summary>
    ''' The group and action keys are Integer, unlike the Long execution and configuration keys.
    ''' </summary>
    Dim _dbID_PI_CorrectiveActionsGroup As Integer
    Dim _dbID_PI_TblCorrectiveActions As Integer

    ''' <summary>
    ''' Neither Getdata nor the save mapping copies these two from an instance. On read they stay
    ''' Nothing; on save they come from technicianId and GetCurrentDateTime.
    ''' </summary>
    Dim _dbCreatorUserId As Nullable(Of Integer) = Nothing
    Dim _dbCreationDate As Nullable(Of Date) = Nothing
    Dim _dbComment As String

#End Region

    <DataMember()> _
    Public Property dbID() As Long
        Get
            Return Me._dbID
        End Get
        Set(ByVal Value As Long)
            Me._dbID = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistExecution() As Long
        Get
            Return Me._dbID_PI_ChecklistExecution
        End Get
        Set(ByVal Value As Long)
            Me._dbID_PI_ChecklistExecution = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_ChecklistExecutionDetails() As Long
        Get
            Return Me._dbID_PI_ChecklistExecutionDetails
        End Get
        Set(ByVal Value As Long)
            Me._dbID_PI_ChecklistExecutionDetails = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_PassCutoffConfiguration() As Long
        Get
            Return Me._dbID_PI_PassCutoffConfiguration
        End Get
        Set(ByVal Value As Long)
            Me._dbID_PI_PassCutoffConfiguration = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_CorrectiveActionsGroup() As Integer
        Get
            Return Me._dbID_PI_CorrectiveActionsGroup
        End Get
        Set(ByVal Value As Integer)
            Me._dbID_PI_CorrectiveActionsGroup = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbID_PI_TblCorrectiveActions() As Integer
        Get
            Return Me._dbID_PI_TblCorrectiveActions
        End Get
        Set(ByVal Value As Integer)
            Me._dbID_PI_TblCorrectiveActions = Value
        End Set
    End Property

    <DataMember()> _
    Public Property dbCreatorUserId() As Nullable(Of Integer)
        Get
            Return Me._dbCreatorUserId
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            Me._dbCreatorUserId = Value
        End Set
    End Property


    <DataMember()> _
    Public Property dbCreationDate() As Nullable(Of Date)
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal Value As Nullable(Of Date))
            Me._dbCreationDate = Value
        End Set
    End Property
    <DataMember()> _
    Public Property dbComment() As String
        Get
            Return Me._dbComment
        End Get
        Set(ByVal Value As String)
            Me._dbComment = Value
        End Set
    End Property

#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Projects each entity row into a new instance, copying the keys and the comment. ToList runs
    ''' the query at once, which must happen while the caller's context is still open.
    ''' </summary>
    Private Function Getdata(ByVal iqCriticalCombination As IQueryable(Of PI_CED_CriticalCombination)) As List(Of BLCED_CriticalCombination)
        Dim lstCriticalCombination = (From a In iqCriticalCombination
                                Select New BLCED_CriticalCombination() With
                                {
                                .dbID = a.ID _
                                , .dbID_PI_ChecklistExecution = a.ID_PI_ChecklistExecution _
                                , .dbID_PI_ChecklistExecutionDetails = a.ID_PI_ChecklistExecutionDetails _
                                , .dbID_PI_PassCutoffConfiguration = a.ID_PI_PassCutoffConfiguration _
                                , .dbID_PI_CorrectiveActionsGroup = a.ID_PI_CorrectiveActionsGroup _
                                , .dbID_PI_TblCorrectiveActions = a.ID_PI_TblCorrectiveActions _
                                , .dbComment = a.Comment
                                         }).ToList

        Return lstCriticalCombination
    End Function
#End Region
#Region "Public Methods"
    Public Function GetAllCED_CriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As List(Of BLCED_CriticalCombination)
        Try
            Using _db As New BrareVio()
                ' Matches both the execution and the detail ID, so rows for other detail lines of
                ' the same execution are excluded. When no rows match, the result is an empty
                ' list.
                Return Getdata((From a In _db.PI_CED_CriticalCombinations _
                    Where a.ID_PI_ChecklistExecution = checklistExecutionId AndAlso a.ID_PI_ChecklistExecutionDetails = checklistExecutionDetId _
                    Select a).AsQueryable())


            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The recommendations chosen for an execution's critical combinations, for the report's
    ''' risk table: Group is the corrective action group, Category the corrective action, with
    ''' the question and the comment entered. Rows come grouped by category in the pass cut-off
    ''' order (SortOrder), as the table needs them.
    ''' </summary>
    Public Function GetCriticalCombinationRecomandations(ByVal technicianId As Integer, ByVal checklistExecutionId As Long) As List(Of RiskFactorCustomTable)
        Using _db As New BrareVio()
            ' Ordering ends on ID, so rows with equal sort order, group and action keep a
            ' repeatable order. The GetValueOrDefault(0) fallbacks apply only to the projected
            ' SortOrder and QuestionId; the ordering itself uses the stored sort order.
            Return (From a In _db.PI_CED_CriticalCombinations
                    Where a.ID_PI_ChecklistExecution = checklistExecutionId
                    Order By a.PI_PassCutoffConfiguration.SortOrder, a.PI_CorrectiveActionsGroup.Description, a.PI_TblCorrectiveActions.Description, a.ID
                    Select New RiskFactorCustomTable With {
                        .Group = a.PI_CorrectiveActionsGroup.Description,
                        .Category = a.PI_TblCorrectiveActions.Description,
                        .SortOrder = a.PI_PassCutoffConfiguration.SortOrder.GetValueOrDefault(0),
                        .QuestionId = a.PI_ChecklistExecutionDetail.ID_PI_ChecklistConfiguration.GetValueOrDefault(0),
                        .QuestionDescription = a.PI_ChecklistExecutionDetail.PI_ChecklistConfiguration.Description,
                        .Comment = a.Comment}).ToList()
        End Using
    End Function
    Public Function SaveCED_CriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal lstCriticalCombination As List(Of BLCED_CriticalCombination)) As Boolean
        Try
            ' Mapping runs before the delete, so an exception while building the entities leaves
            ' the stored rows untouched.
            Dim lstDLCriticalCombination As New List(Of PI_CED_CriticalCombination)
            ' ID is not set, so each entity is a new row. Execution and detail keys come from each
            ' item, but creator and date come from technicianId and GetCurrentDateTime, not from
            ' the item.
            lstDLCriticalCombination = (From a In lstCriticalCombination _
                    Select New PI_CED_CriticalCombination _
                    With {.ID_PI_ChecklistExecution = a.dbID_PI_ChecklistExecution _
                     , .ID_PI_ChecklistExecutionDetails = a.dbID_PI_ChecklistExecutionDetails _
                     , .ID_PI_PassCutoffConfiguration = a.dbID_PI_PassCutoffConfiguration _
                     , .ID_PI_CorrectiveActionsGroup = a.dbID_PI_CorrectiveActionsGroup _
                     , .ID_PI_TblCorrectiveActions = a.dbID_PI_TblCorrectiveActions _
                      , .CreatorUserID = technicianId _
                     , .CreationDate = GetCurrentDateTime(Date.MinValue, 0) _
                     , .Comment = a.dbComment _
                        }).ToList


            Dim objdlCriticalCombination As New DLCED_CriticalCombination
            ' Removes every row of the given detail before inserting, so the saved list fully
            ' replaces the previous set and resaving the same items creates no duplicates. Only
            ' rows of checklistExecutionDetId are deleted, whatever detail IDs the items carry.
            objdlCriticalCombination.DeleteCED_CriticalCombination(checklistExecutionDetId)
            ' Returns what the data layer reports for the insert; the delete's result is not
            ' checked.
            Return objdlCriticalCombination.SaveCED_CriticalCombination(lstDLCriticalCombination)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function DeleteCED_CriticalCombination(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long) As Boolean
        Try
            Dim objdlCriticalCombination As New DLCED_CriticalCombination

            ' Rows are chosen by detail ID alone; checklistExecutionId plays no part in which rows
            ' are deleted.
            Return objdlCriticalCombination.DeleteCED_CriticalCombination(checklistExecutionDetId)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function DeleteCED_CriticalCombinationByRow(ByVal technicianId As Integer, ByVal checklistExecutionId As Long, ByVal checklistExecutionDetId As Long, ByVal passCutoffConfigurationId As Long, ByVal correctiveActionsGroupId As Integer, ByVal CorrectiveActionId As Integer) As Boolean
        Try
            Dim objdlCriticalCombination As New DLCED_CriticalCombination

            ' All five keys are passed, so only the combination matching execution, detail,
            ' cut-off configuration, group and action is targeted, and the detail's other
            ' combinations stay in place.
            Return objdlCriticalCombination.DeleteCED_CriticalCombinationByRow(checklistExecutionId, checklistExecutionDetId, passCutoffConfigurationId, correctiveActionsGroupId, CorrectiveActionId)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
