' Holds one checklist execution record as a serializable business object and routes reads and
' writes for such records to DLCheckListExecution. The private fields mirror the columns of a
' PI_ChecklistExecution row, and each one is exposed through a data-contract property. The shared
' Getdata turns a query of PI_ChecklistExecution rows into a list of this class. GetExecutiondata
' and ReopenExecution both take their rows from DLCheckListExecution.GetExecutiondata.
' GetInspectionResult and GetInspectionDate query a single row by ID through their own BrareVio
' context, and an ID of 0 returns a default at once without touching the database.
Imports PI.Connector
Imports PI.Logging
Imports PI.Utilities
Imports BralaVex
Imports System.Data.Linq.SqlClient

<Global.System.Runtime.Serialization.DataContractAttribute()> _
Partial Public Class BLCheckListExecution
    Inherits BaseBusiness

    Private _dbID As Long
    ''' <summary>
    ''' Integer keys start at Integer.MaxValue rather than 0, so an instance made with New and never
    ''' filled reports Integer.MaxValue for them. Getdata assigns every field, so this default only
    ''' survives in objects built elsewhere, such as those from GetProjectDetails.
    ''' </summary>
    Private _dbProjectID_DormeVelProjectBasics As Integer = Integer.MaxValue
    Private _dbProjectServiceID_DormeVelProjectServices As Integer = Integer.MaxValue
    Private _dbServiceTypeID_DormeVelMastServiceType As Integer = Integer.MaxValue
    ''' <summary>
    ''' These dates start as Nothing, while ReportGenerated and InspectionDate start at
    ''' DateTime.MaxValue, so an unfilled instance shows different defaults for different dates.
    ''' </summary>
    Private _dbStartDate As System.Nullable(Of Date)
    Private _dbEndDate As System.Nullable(Of Date)
    Private _dbCreatorUserId As Integer = Integer.MaxValue
    Private _dbCreationDate As System.DateTime = DateTime.MaxValue
    ''' <summary>
    ''' This nullable field, like the others with an initializer, starts with HasValue True, holding
    ''' Integer.MaxValue. It is Nothing only after Nothing has been assigned to it.
    ''' </summary>
    Private _dbModifierUserId As System.Nullable(Of Integer) = Integer.MaxValue
    Private _dbModifiedDate As System.Nullable(Of Date)
    Private _dbReportGenerated As System.Nullable(Of Date) = DateTime.MaxValue
    Private _dbAgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer) = Integer.MaxValue
    ''' <summary>
    ''' Starts as a real False rather than Nothing.
    ''' </summary>
    Private _dbIsSpecificationManagement As System.Nullable(Of Boolean) = False
    ''' <summary>
    ''' The three text fields start as Nothing, not as empty strings.
    ''' </summary>
    Private _dbSystemResult As String
    Private _dbResult As String
    Private _dbObservations As String
    Private _dbInspectionDate As System.Nullable(Of Date) = DateTime.MaxValue

    ''' <summary>
    ''' DataContractSerializer carries each property marked this way under its own name. The private
    ''' fields themselves are not data members.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbID() As Long
        Get
            Return Me._dbID
        End Get
        Set(ByVal value As Long)
            Me._dbID = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbProjectID_DormeVelProjectBasics() As Integer
        Get
            Return Me._dbProjectID_DormeVelProjectBasics
        End Get
        Set(ByVal value As Integer)
            Me._dbProjectID_DormeVelProjectBasics = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbProjectServiceID_DormeVelProjectServices() As Integer
        Get
            Return Me._dbProjectServiceID_DormeVelProjectServices
        End Get
        Set(ByVal value As Integer)
            Me._dbProjectServiceID_DormeVelProjectServices = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbServiceTypeID_DormeVelMastServiceType() As Integer
        Get
            Return Me._dbServiceTypeID_DormeVelMastServiceType
        End Get
        Set(ByVal value As Integer)
            Me._dbServiceTypeID_DormeVelMastServiceType = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreatorUserId() As Integer
        Get
            Return Me._dbCreatorUserId
        End Get
        Set(ByVal value As Integer)
            Me._dbCreatorUserId = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._dbModifierUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._dbModifierUserId = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbCreationDate() As System.DateTime
        Get
            Return Me._dbCreationDate
        End Get
        Set(ByVal value As System.DateTime)
            Me._dbCreationDate = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._dbModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._dbModifiedDate = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbStartDate() As System.Nullable(Of Date)
        Get
            Return Me._dbStartDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._dbStartDate = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbEndDate() As System.Nullable(Of Date)
        Get
            Return Me._dbEndDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._dbEndDate = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbReportGenerated() As System.Nullable(Of Date)
        Get
            Return Me._dbReportGenerated
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._dbReportGenerated = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor() As Integer?
        Get
            Return Me._dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As Integer?)
            Me._dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbIsSpecificationManagement() As System.Nullable(Of Boolean)
        Get
            Return Me._dbIsSpecificationManagement
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            Me._dbIsSpecificationManagement = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbSystemResult() As String
        Get
            Return Me._dbSystemResult
        End Get
        Set(ByVal value As String)
            Me._dbSystemResult = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbResult() As String
        Get
            Return Me._dbResult
        End Get
        Set(ByVal value As String)
            Me._dbResult = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbObservations() As String
        Get
            Return Me._dbObservations
        End Get
        Set(ByVal value As String)
            Me._dbObservations = value
        End Set
    End Property
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property dbInspectionDate() As System.Nullable(Of Date)
        Get
            Return Me._dbInspectionDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._dbInspectionDate = value
        End Set
    End Property
   
    ''' <summary>
    ''' Builds a BLCheckListExecution from each row, setting every one of the seventeen properties.
    ''' ToList runs the query at this point, so a database error surfaces inside the caller, such as
    ''' the Try in GetExecutiondata.
    ''' </summary>
    Private Shared Function Getdata(ByVal pQryExecutiondata As IQueryable(Of PI_ChecklistExecution)) As List(Of BLCheckListExecution)
        Return (From a In pQryExecutiondata _
                        Select New BLCheckListExecution With {.dbProjectID_DormeVelProjectBasics = a.ProjectID_DormeVelProjectBasics, _
                                                              .dbProjectServiceID_DormeVelProjectServices = a.ProjectServiceID_DormeVelProjectServices, _
                                                              .dbServiceTypeID_DormeVelMastServiceType = a.ServiceTypeID_DormeVelMastServiceType, _
                                                              .dbAgendamentorId_DormeVelAgendamentor = a.AgendamentorId_DormeVelAgendamentor, _
                                                            .dbCreationDate = a.CreationDate, _
                                                            .dbCreatorUserId = a.CreatorUserId, _
                                                            .dbID = a.ID, _
                                                            .dbModifiedDate = a.ModifiedDate, _
                                                            .dbModifierUserId = a.ModifierUserId, _
                                                            .dbStartDate = a.StartDate, _
                                                            .dbEndDate = a.EndDate, _
                                                            .dbIsSpecificationManagement = a.IsSpecificationManagement, _
                                                            .dbReportGenerated = a.ReportGenerated, _
                                                            .dbSystemResult = a.SystemResult, _
                                                            .dbResult = a.Result, _
                                                            .dbObservations = a.Observations, _
                                                            .dbInspectionDate = a.InspectionDate}).ToList()
    End Function

    ''' <summary>
    ''' Returns Nothing rather than an empty list when anything throws, so callers must test for
    ''' Nothing before using the result.
    ''' </summary>
    Public Function GetExecutiondata(p_intCheckListConfiqId As Long, m_intCheckListID As Long, p_intExecutionId As Long, p_intProjectID As Integer, p_intProjectServiceID As Integer, p_intAgendamentorId As Integer) As List(Of BLCheckListExecution)
        Try
            Return Getdata(DLCheckListExecution.GetExecutiondata(m_intCheckListID, p_intExecutionId, p_intProjectID, p_intProjectServiceID, p_intAgendamentorId))
        Catch ex As Exception
            ' Only the exception message is logged. The stack trace and inner exceptions are lost.
            WELMERIA.Utilities.Logger.ErrorLog(ex.Message, String.Empty)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Hands back whatever string the data layer returns, with no exception handling at this level.
    ''' </summary>
    Public Shared Function UpdateSpecificationManagement(ByVal p_ChecklistExecutionId As Long, ByVal p_SpecificationValue As Boolean) As String
        Return DLCheckListExecution.UpdateSpecificationManagement(p_ChecklistExecutionId, p_SpecificationValue)
    End Function
    ''' <summary>
    ''' Looks up executions for the checklist, project, project service and Agendamentor, passing 0
    ''' as the execution ID. If any match, the first ID is reopened and True is returned. With no
    ''' match, control reaches End Function, so VB returns False by default.
    ''' </summary>
    Public Shared Function ReopenExecution(ByVal pProjServId As Long, pProjectId As Long, p_ChecklistId As Long, p_intAgendamentorId As System.Nullable(Of Integer)) As Boolean
        Dim arrayExecutions As IQueryable(Of PI_ChecklistExecution) = DLCheckListExecution.GetExecutiondata(p_ChecklistId, 0, pProjectId, pProjServId, p_intAgendamentorId)
        ' Count runs one query and the Select on the next line runs a second. No ordering is
        ' applied here, so the ID reopened is whichever row the data layer's query yields first.
        If arrayExecutions.Count > 0 Then
            DLCheckListExecution.ReopenExecution(arrayExecutions.Select(Function(a) a.ID).FirstOrDefault())
            Return True

        End If
       
    End Function
   
    ''' <summary>
    ''' Always returns True when it returns at all. Any exception from the data layer goes to the
    ''' caller unhandled.
    ''' </summary>
    Public Function UpdateReportGenerationDate(ByVal p_ChecklistExecutionId As Long, ByVal ReportGenerationDate As Date) As Boolean
        DLCheckListExecution.UpdateReportGenerationDate(p_ChecklistExecutionId, ReportGenerationDate)
        Return True
       
    End Function
    ''' <summary>
    ''' Copies only the ID and modifier user into a new PI_ChecklistExecution. Every other column
    ''' keeps that entity type's defaults, and the Long from the data layer is returned as it
    ''' stands.
    ''' </summary>
    Public Function UpdateCertificateGeneration(ByVal entityChecklist As BLCheckListExecution) As Long
        Dim objDLChecklist As New DLCheckListExecution
        Dim objPIChecklist As New PI_ChecklistExecution

        objPIChecklist.ID = entityChecklist.dbID
        objPIChecklist.ModifierUserId = entityChecklist.dbModifierUserId

        Return objDLChecklist.UpdateCertificateGeneration(objPIChecklist)
    End Function
    ''' <summary>
    ''' Returns the text to display for an execution's result. A non-empty ResultDisplayText wins;
    ''' otherwise the codes A, P and F map to GetDBString labels. An ID of 0 returns String.Empty
    ''' without opening a context.
    ''' </summary>
    Public Function GetInspectionResult(executionId As Long) As String
        If executionId = 0 Then
            Return String.Empty
        Else
            ' Each call opens its own BrareVio and disposes it before returning.
            Using context As New BrareVio()
                ' Projects only the two result columns, so FirstOrDefault yields Nothing when no
                ' row has this ID.
                Dim chkExec = (From CE As PI_ChecklistExecution In context.PI_ChecklistExecutions _
                                  Where CE.ID = executionId _
                                  Select CE.ResultDisplayText, CE.Result).FirstOrDefault()

                ' This check comes before the display-text check. A row with ResultDisplayText "Em
                ' análise" but a null Result therefore still returns String.Empty.
                If chkExec Is Nothing OrElse chkExec.Result Is Nothing Then Return String.Empty

                If Not String.IsNullOrEmpty(chkExec.ResultDisplayText) Then
                    Return chkExec.ResultDisplayText
                ElseIf chkExec.Result.Value = "A" Then
                    ' Each label is requested from GetDBString with a key and the Portuguese text
                    ' as its second argument. Codes other than A, P and F fall through to
                    ' String.Empty.
                    Return GetDBString("lbl_ResultApproved", "Aprovado")
                ElseIf chkExec.Result.Value = "P" Then
                    Return GetDBString("lbl_ResultPending", "Pendente")
                ElseIf chkExec.Result.Value = "F" Then
                    Return GetDBString("lbl_ResultFailed", "Reprovado")
                Else
                    Return String.Empty
                End If
            End Using
        End If

    End Function
    ''' <summary>
    ''' DateTime.MinValue is returned in three cases: an ID of 0, no row with that ID, and a row
    ''' whose InspectionDate is null. Callers cannot tell these cases apart.
    ''' </summary>
    Public Function GetInspectionDate(executionId As Long) As DateTime
        If executionId = 0 Then
            Return DateTime.MinValue
        Else
            Using context As New BrareVio()
                Dim chkExec = (From CE As PI_ChecklistExecution In context.PI_ChecklistExecutions _
                                  Where CE.ID = executionId _
                                  Select New With {CE.InspectionDate}).FirstOrDefault()
                ' Nothing and a null InspectionDate are both tested before the value is read, so
                ' the conversion below never meets a null.
                If chkExec Is Nothing OrElse chkExec.InspectionDate Is Nothing Then
                    Return DateTime.MinValue
                Else
                    ' The nullable date is narrowed to DateTime on return. This cannot fail
                    ' because of the null check above.
                    Return chkExec.InspectionDate
                End If

            End Using
        End If

    End Function
    ''' <summary>
    ''' Always returns True when it returns. An exception from the data layer reaches the caller.
    ''' </summary>
    Public Function DeleteCheckListExecution(ByVal p_ChecklistExecutionId As Long) As Boolean
        DLCheckListExecution.DeleteCheckListExecution(p_ChecklistExecutionId)
        Return True
    End Function
    ''' <summary>
    ''' Both optional arguments default to 0 and go to the data layer unchanged. The result carries
    ''' only the project ID and the project service ID.
    ''' </summary>
    Public Function GetProjectDetails(ByVal ProjectObjectId As Integer, Optional ByVal TechnicoId As Integer = 0, Optional ByVal Serviceid As Integer = 0) As List(Of BLCheckListExecution)
        Dim ProjectServiceDetails As New List(Of BLCheckListExecution)
        Dim lstProjectDetails = DLCheckListExecution.GetProjectDetails(ProjectObjectId, TechnicoId, Serviceid)
        ' The project ID is read through each row's DormeVelProjectBasic navigation, while the
        ' service ID comes from the row itself. Every other property keeps its field default, so
        ' each item has dbID 0 and dbCreatorUserId Integer.MaxValue.
        Return (From ProjectDetails In lstProjectDetails
                        Select New BLCheckListExecution With {.dbProjectID_DormeVelProjectBasics = ProjectDetails.DormeVelProjectBasic.ProjectId _
                            , .dbProjectServiceID_DormeVelProjectServices = ProjectDetails.ProjectServiceId}).ToList()

    End Function
End Class
