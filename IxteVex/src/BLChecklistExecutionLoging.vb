' Defines serializable data contracts for inspection state and results, plus a business class that
' writes checklist execution log entries. Each public InsertChecklistExecutionLoging overload
' wraps a private insert method in a delegate and starts it with BeginInvoke, so the caller does
' not wait for the database write. The private methods copy each business object into a
' PI_ChecklistExecutionLoging entity and hand it to DLChecklistExecutionLoging. The process date
' is stamped from BaseBusiness.GetCurrentDateTime at insert time, not taken from the caller.
Imports System.Runtime.Serialization
Imports BralaVex

''' <summary>
''' Every flag starts False and MultipleObjectCount starts at 0, so a newly created instance reports
''' no started, executed or invoiced inspection until fields are set.
''' </summary>
<DataContract()> _
Public Class InspectionBlockedInforamtion

    <DataMember()> _
    Public Property MultipleInspectionExecuted As Boolean = False
    <DataMember()> _
    Public Property InvoiceGenerated As Boolean = False

    <DataMember()> _
    Public Property MultipleInspectionStarted As Boolean = False

    <DataMember()> _
    Public Property ScheduleInspectionExecuted As Boolean = False
    <DataMember()> _
    Public Property ScheduleInspectionStarted As Boolean = False

    <DataMember()> _
    Public Property MultipleObjectCount As Integer = 0

    <DataMember()> _
    Public Property ReInspection As Boolean = False

End Class

''' <summary>
''' PositiveAnswer is nullable, so an answer can stay unjudged (Nothing) as distinct from True or
''' False.
''' </summary>
<DataContract()> _
Public Class InspectionInformation

    <DataMember()> _
    Public Property Question As String
    <DataMember()> _
    Public Property Answer As String
    <DataMember()> _
    Public Property PositiveAnswer As Nullable(Of Boolean)
    <DataMember()> _
    Public Property InspectionDate As Date
    <DataMember()> _
    Public Property Technician As String

End Class


''' <summary>
''' StartDate and EndDate are nullable, so an inspection without recorded start or end times can
''' still be serialized.
''' </summary>
<DataContract()> _
Public Class InspectionCompleteInfo
    <DataMember()> _
    Public Property ExecutedQuestionCount As Integer
    <DataMember()> _
    Public Property ExecutedCriticalNegativeCount As Integer
    <DataMember()> _
    Public Property ExecutedNonCriticalNegativeCount As Integer
    <DataMember()> _
    Public Property Price As Decimal
    <DataMember()> _
    Public Property Observation As String
    <DataMember()> _
    Public Property SystemResult As String
    <DataMember()> _
    Public Property Result As String
    <DataMember()> _
    Public Property InspectionDate As Date
    <DataMember()> _
    Public Property ResultDisplayText As String
    <DataMember()> _
    Public Property lstQuestions As List(Of LookupData)
    <DataMember()> _
    Public Property ScorePercentage As String
    <DataMember()> _
    Public Property StartDate As Nullable(Of DateTime)
    <DataMember()> _
    Public Property EndDate As Nullable(Of DateTime)
    <DataMember()> _
     Public Property IsAllowClone As Boolean

End Class

<DataContract()> _
Public Class BLChecklistExecutionLoging
    Inherits BaseBusiness

#Region "Properties"

    ''' <summary>
    ''' The insert methods never read dbID or dbProcessDate; only the execution ID, logging type and
    ''' user ID are copied into the entity.
    ''' </summary>
    <DataMember()> _
    Public Property dbID As Long
    <DataMember()> _
    Public Property dbID_PI_ChecklistExecution As Long
    <DataMember()> _
    Public Property dbLogingType As String
    <DataMember()> _
    Public Property dbProcessDate As DateTime
    <DataMember()> _
    Public Property dbCreatedUserId As Integer

#End Region

#Region "public methods"

    ''' <summary>
    ''' Insert ChecklistExeucitonLoging data.
    ''' </summary>
    Public Function InsertChecklistExecutionLoging(checklistExecutionLoging As BLChecklistExecutionLoging) As Long

        ' Binding the private method to a delegate is what lets it run asynchronously through
        ' BeginInvoke.
        Dim dlc As New dlcInsertChecklistExecutionLoging(AddressOf InsertLogingChecklistExecution)

        ' No callback or state object is passed, so nothing here receives the Long the private
        ' insert produces or observes a failure it raises.
        dlc.BeginInvoke(checklistExecutionLoging, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Insert ChecklistExeucitonLogings data 
    ''' </summary>
    Public Function InsertChecklistExecutionLoging(lstChecklistExecutionLoging As List(Of BLChecklistExecutionLoging)) As Long
        Dim dlc As New dlcInsertChecklistExecutionsLoging(AddressOf InsertLogingChecklistExecutions)
        ' The list goes to the background call as one reference, so the caller's list is the one
        ' read when the mapping runs.
        dlc.BeginInvoke(lstChecklistExecutionLoging, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Define single delegate implementation.
    ''' </summary>
    Public Delegate Sub dlcInsertChecklistExecutionLoging(ByVal checklistExecutionLoging As BLChecklistExecutionLoging)
    ''' <summary>
    ''' Define list of delegate implementation.
    ''' </summary>
    Public Delegate Sub dlcInsertChecklistExecutionsLoging(ByVal lstChecklistExecutionLoging As List(Of BLChecklistExecutionLoging))

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Insert single Checklist execution loging  record in database.
    ''' </summary>
    Private Function InsertLogingChecklistExecution(checklistExecutionLoging As BLChecklistExecutionLoging) As Long

        ' ProcessDate comes from GetCurrentDateTime(Date.MinValue, 0) when the background call
        ' runs, so it reflects insert time rather than any dbProcessDate set by the caller.
        Dim piChecklistExecutionLoging As New PI_ChecklistExecutionLoging With {
        .ID_PI_ChecklistExecution = checklistExecutionLoging.dbID_PI_ChecklistExecution,
        .LogingType = checklistExecutionLoging.dbLogingType,
        .ProcessDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
        .CreatedUserId = checklistExecutionLoging.dbCreatedUserId
        }
        Return DLChecklistExecutionLoging.InsertChecklistExecutionLoging(piChecklistExecutionLoging)

    End Function

    ''' <summary>
    ''' Enter multiple record of ChecklistExecution loging.
    ''' </summary>
    Private Function InsertLogingChecklistExecutions(lstChecklistExecutionLoging As List(Of BLChecklistExecutionLoging)) As Boolean
        Dim lstPIChecklistExecutionLoging As New List(Of PI_ChecklistExecutionLoging)
        ' Select maps each item to one entity in the same order and calls GetCurrentDateTime once
        ' per item. An empty input produces an empty list that is still passed on.
        lstPIChecklistExecutionLoging = lstChecklistExecutionLoging.Select(Function(item) _
                                                                 New PI_ChecklistExecutionLoging With {
                                                                 .ID_PI_ChecklistExecution = item.dbID_PI_ChecklistExecution,
                                                                 .LogingType = item.dbLogingType,
                                                                 .ProcessDate = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0),
                                                                 .CreatedUserId = item.dbCreatedUserId}).ToList()
        ' The whole mapped list goes to the data layer's list overload in a single call, rather
        ' than one call per entry.
        Return DLChecklistExecutionLoging.InsertChecklistExecutionLoging(lstPIChecklistExecutionLoging)

    End Function

#End Region

End Class
