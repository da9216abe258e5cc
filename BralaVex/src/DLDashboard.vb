' Builds the queries behind an employee dashboard: which employees a viewer may see, a fixed-order
' list of counts, and the schedule rows behind some of those counts. GetEmployeeForDashBoard
' chooses a visibility filter from the viewer's designation. GetDashBoardDetail returns seven
' counts whose positions callers rely on, and ShowEmployeeWiseProject reuses three of its
' predicates to return the matching records. Methods with an optional enterprise id open a
' DataContext for that enterprise, while GetEmployeeForDashBoard uses the inherited one. Returned
' IQueryable results run only when enumerated.
Imports System.Data.Linq.SqlClient

Public Class DLDashboard
    Inherits BaseData

    Public Shared Function GetEmployeeForDashBoard(ByVal EmployeeId As Integer) As IQueryable(Of DormeVelEmployeeBasic)
        ' An unknown employee or a missing designation yields 0, which falls to the last branch
        ' and returns only that employee id, so an unknown id gives an empty result.
        Dim DesignationId As Integer = (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeId = EmployeeId Select a.DesignationId.GetValueOrDefault(0)).FirstOrDefault
        If DesignationId = 1 Then
            ' The viewer's own row is always included through the Or, even when its designation is
            ' filtered out.
            Return From a In DataContext.DormeVelEmployeeBasics Where (a.DesignationId <> 2 AndAlso a.DesignationId <> 3) Or (a.EmployeeId = EmployeeId)
        ElseIf DesignationId = 2 Then
            ' Designation 2 sees designation 5 and designation 3 sees designation 4, each plus
            ' itself.
            Return From a In DataContext.DormeVelEmployeeBasics Where (a.DesignationId = 5) Or (a.EmployeeId = EmployeeId)
        ElseIf DesignationId = 3 Then
            Return From a In DataContext.DormeVelEmployeeBasics Where (a.DesignationId = 4) Or (a.EmployeeId = EmployeeId)
        Else
            Return From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeId = EmployeeId
        End If
    End Function

    ''Task List Count
    Public Shared Function GetDashBoardDetail(ByVal EmployeeId As Integer, Optional ByVal enterpriseId As Integer = 0) As List(Of Integer)
        ' Order is fixed: approved projects, fully completed projects, projects due within five
        ' days, overdue projects, unread messages, requests, then reports.
        Dim returnList As New List(Of Integer)
        Dim DataContext = BaseData.DataContext(enterpriseId)

        Dim AllProject As New Integer
        ' Null project ids map to 0, so all records without a project count once as project 0.
        AllProject = (From a In DataContext.DormeVelAgendamentors Where (a.TechnicoId = EmployeeId) And a.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ApprovedByTechnico Select a.ProjectId.GetValueOrDefault(0)).Distinct.Count
        returnList.Add(AllProject)


        ' Count(CBool(...)) counts only rows whose ProjectServiceId is nonzero.
        Dim AllTechnicalProject As IEnumerable = From a In DataContext.DormeVelAgendamentors Where (a.TechnicoId = EmployeeId) Group By a.ProjectId Into CountAllService = Count(CBool(a.ProjectServiceId))
        Dim AllCompletedTechnicalProject As IEnumerable = From a In DataContext.DormeVelAgendamentors Where (a.TechnicoId = EmployeeId) And ((a.AgendamentorStatusId = 7) Or (a.AgendamentorStatusId = 8)) Group By a.ProjectId Into CountCompletedService = Count(CBool(a.ProjectServiceId))
        ' A project counts only when its completed count equals its total. For example, 3 of 3
        ' services in status 7 or 8 matches, but 2 of 3 does not.
        Dim CountAllTechnicalProject As Integer = (From a In AllTechnicalProject Join b In AllCompletedTechnicalProject On a.ProjectId Equals b.ProjectId And a.CountAllService Equals b.CountCompletedService Select a).Count
        returnList.Add(CountAllTechnicalProject)

        Dim CompleteProject As Integer
        ' DateDiffDay(now, completion) between 0 and 5 keeps completion dates from today to five
        ' days ahead. For example, today day 10 and completion day 14 gives 4 and is kept, while
        ' day 9 gives -1 and is dropped.
        CompleteProject = (From a In DataContext.DormeVelAgendamentors Join b In DataContext.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId Where a.TechnicoId = EmployeeId And b.ProjectSynchronousStatusId <> 5 And SqlMethods.DateDiffDay(BaseData.GetCurrentDateTime, a.ServiceCompletionDate) <= 5 And SqlMethods.DateDiffDay(BaseData.GetCurrentDateTime, a.ServiceCompletionDate) >= 0 Select a.ProjectId.GetValueOrDefault(0)).Distinct.Count
        returnList.Add(CompleteProject)


        Dim DueProject As Integer
        ' A positive DateDiffDay(EndDate, now) means the project end date has already passed.
        DueProject = (From a In DataContext.DormeVelAgendamentors Join b In DataContext.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId Where a.TechnicoId = EmployeeId And b.ProjectSynchronousStatusId <> 5 And SqlMethods.DateDiffDay(b.EndDate, BaseData.GetCurrentDateTime) > 0 AndAlso (a.AgendamentorStatusId <> 7 AndAlso a.AgendamentorStatusId <> 8 AndAlso a.AgendamentorStatusId <> 9) Select a.ProjectId.GetValueOrDefault(0)).Distinct.Count
        returnList.Add(DueProject)

        Dim queryMessagesList As IQueryable(Of DormeVelTranGroupMember) = (From a In DataContext.DormeVelTranGroupMembers Where (a.EmployeeId = EmployeeId) And (a.IsReceiverDelete = 0) And (a.IsMessageRead = 0) Select a)
        Dim TotalMessage As Integer = queryMessagesList.Count
        returnList.Add(TotalMessage)

        ' Each request counts once, even when the employee fills more than one of the three roles.
        Dim SolicitacoesList As IQueryable(Of DormeVelPedidodoEsclarecimento) = (From a In DataContext.DormeVelPedidodoEsclarecimentos Where (a.TechnicoId = EmployeeId OrElse a.TechnicoAssign1Id = EmployeeId OrElse a.TechnicoAssign2Id = EmployeeId) Select a)
        Dim TotalSolicitacoes As Integer = SolicitacoesList.Count
        returnList.Add(TotalSolicitacoes)

        ' This count has no employee filter, so it covers every status-1 report in the enterprise.
        Dim UploadReportList As IQueryable(Of DormeVelProjectRelatorio) = (From a In DataContext.DormeVelProjectRelatorios Where a.ReportStatusId = 1 Select a)
        Dim TotalUploadReport As Integer = UploadReportList.Count
        returnList.Add(TotalUploadReport)

        Return returnList
    End Function

    ''Project GridView
    Public Shared Function ShowEmployeeWiseProject(ByVal EmployeeId As Integer, ByVal ProjectStatus As Integer, Optional ByVal enterpriseId As Integer = 0) As IQueryable(Of DormeVelAgendamentor)
        Dim projectList As IQueryable(Of DormeVelAgendamentor)
        Dim DataContext = BaseData.DataContext(enterpriseId)
        ' Status 1 mirrors count 0 and status 3 mirrors count 2. Any other value, including 2,
        ' returns the overdue set behind count 3. These branches return schedule rows, so their
        ' length can exceed the distinct-project counts.
        If ProjectStatus = 1 Then
            projectList = From a In DataContext.DormeVelAgendamentors Where (a.TechnicoId = EmployeeId) And (a.AgendamentorStatusId = DLAgendamentor.AgendamentoStatus.ApprovedByTechnico) Select a

        ElseIf ProjectStatus = 3 Then
            projectList = (From a In DataContext.DormeVelAgendamentors Join b In DataContext.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId Where (a.TechnicoId = EmployeeId) And (b.ProjectSynchronousStatusId <> 5) And (SqlMethods.DateDiffDay(BaseData.GetCurrentDateTime, a.ServiceCompletionDate) <= 5) And SqlMethods.DateDiffDay(BaseData.GetCurrentDateTime, a.ServiceCompletionDate) >= 0 Select a).Distinct
        Else
            projectList = (From a In DataContext.DormeVelAgendamentors Join b In DataContext.DormeVelProjectBasics On a.ProjectId Equals b.ProjectId Where (a.TechnicoId = EmployeeId) And (b.ProjectSynchronousStatusId <> 5) And SqlMethods.DateDiffDay(b.EndDate, BaseData.GetCurrentDateTime) > 0 AndAlso (a.AgendamentorStatusId <> 7 AndAlso a.AgendamentorStatusId <> 8 AndAlso a.AgendamentorStatusId <> 9) Select a).Distinct
        End If

        Return projectList
    End Function

    Public Shared Function GetEmployeeForDashBoard_SP(ByVal EmployeeId As Integer, Optional ByVal enterpriseId As Integer = 0) As System.Collections.Generic.IEnumerable(Of CH_SPEmployeeResult)
        Dim DataContext = BaseData.DataContext(enterpriseId)
        ' Returns the stored procedure's rows for the employee from the enterprise context.
        Return DataContext.CH_SPEmployee(EmployeeId)
    End Function

End Class
