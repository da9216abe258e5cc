' Lists project reports for a status report, filtered by client, report status, deadline range and
' a commercial or technician employee. GetData starts from every report record in a BrareVio
' context and narrows that query one optional filter at a time. For the integer filters, 0 and
' Integer.MaxValue mean "not set"; for the dates, Date.MinValue and Date.MaxValue do. The result
' is projected into instances of this class, duplicates are removed and the list is materialized
' before the context is disposed.
Imports BralaVex
Imports System.Runtime.Serialization
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Data.Objects.SqlClient
Namespace CHReports
<DataContract()> _
Public Class RepStatusByTechnicoAndComerical
    Inherits BaseBusiness
#Region "Properties"

    <DataMember()> _
    Public Property ProjectName() As String

    <DataMember()> _
    Public Property ClientName() As String

    <DataMember()> _
    Public Property ReportName() As String

    <DataMember()> _
    Public Property DueDate() As Date?

    <DataMember()> _
    Public Property DelayDays() As Integer

    <DataMember()> _
    Public Property ProjectStatus() As String

    <DataMember()> _
    Public Property TechnicoOrComericalName() As String

#End Region

#Region "Methods"
    ''' <summary>
    ''' Each filter only composes the deferred query, and nothing reaches the database until ToList.
    ''' </summary>
    Public Shared Function GetData(ByVal filter As RepStatusByTechnicoAndComericalFilter) As List(Of RepStatusByTechnicoAndComerical)
        Using DataContext As New BrareVio()
            Dim Data = From a In DataContext.DormeVelProjectRelatorios
            If filter.ClientId <> Integer.MaxValue AndAlso filter.ClientId <> 0 Then
                Data = Data.Where(Function(a) a.DormeVelProjectBasic.DormeVelClientBasic.ClientID = filter.ClientId)
            End If

            If filter.ProjectStatusId <> Integer.MaxValue AndAlso filter.ProjectStatusId <> 0 Then
                Data = Data.Where(Function(a) a.ReportStatusId = filter.ProjectStatusId)
            End If

            ' Both deadline bounds are inclusive, so equal FromDate and ToDate keep only deadlines
            ' exactly equal to that value.
            If filter.FromDate <> Date.MaxValue AndAlso filter.FromDate <> Date.MinValue Then
                Data = Data.Where(Function(a) a.DeadlineDate >= filter.FromDate)
            End If

            If filter.ToDate <> Date.MaxValue AndAlso filter.ToDate <> Date.MinValue Then
                Data = Data.Where(Function(a) a.DeadlineDate <= filter.ToDate)
            End If

            ' With an id of 0 and exactly one flag set, the filter is by the report employee's
            ' IsTecnico. With an id of 0 and both or neither flags set, no employee filter is
            ' applied.
            If filter.TechnicoIdOrComercialId <> Integer.MaxValue Then
                If filter.IsComerical = True And filter.IsTechnico = False Then
                    If filter.TechnicoIdOrComercialId <> 0 Then
                        ' A commercial employee is matched through the project's
                        ' GestorCommercialId, not through the report itself.
                        Data = Data.Where(Function(a) a.DormeVelProjectBasic.GestorCommercialId = filter.TechnicoIdOrComercialId)
                    Else
                        Data = Data.Where(Function(a) a.DormeVelEmployeeBasic.IsTecnico = False)
                    End If
                ElseIf filter.IsComerical = False And filter.IsTechnico = True _
                    Then
                    If filter.TechnicoIdOrComercialId <> 0 Then
                        ' The join can match several scheduling rows for one project, which
                        ' repeats the report, and Distinct at the end collapses those repeats.
                        Data = (From a In Data
                                Join b In DataContext.DormeVelAgendamentors On a.ProjectId Equals b.ProjectId
                               Where  b.TechnicoId = filter.TechnicoIdOrComercialId _
                                    AndAlso b.DormeVelEmployeeBasic.IsTecnico = True
                               Select a)
                    Else
                        Data = Data.Where(Function(a) a.DormeVelEmployeeBasic.IsTecnico = True)

                    End If
                ElseIf Not filter.TechnicoIdOrComercialId = 0 Then
                    ' When the flags don't pick a side, the employee's DesignationId decides.
                    ' FirstOrDefault returns 0 for an unknown id.
                    Dim EmployeeRoleID As Integer = (From a In DataContext.DormeVelEmployeeBasics Where a.EmployeeId = filter.TechnicoIdOrComercialId Select a.DesignationId).FirstOrDefault()
                     ' Designations 5 and 2 take the commercial path. Any other value, including
                     ' 0, takes the technician join below.
                     If EmployeeRoleID = 5 _
                        Or EmployeeRoleID = 2 Then
                        Data = Data.Where(Function(a) a.DormeVelProjectBasic.GestorCommercialId = filter.TechnicoIdOrComercialId)
                    Else
                        Data = (From a In Data
                                Join b In DataContext.DormeVelAgendamentors On a.ProjectId Equals b.ProjectId
                               Where  b.TechnicoId = filter.TechnicoIdOrComercialId _
                                    AndAlso b.DormeVelEmployeeBasic.IsTecnico = True
                               Select a)
                    End If
                End If
            End If

            ' TechnicoOrComericalName always comes from the project's DormeVelEmployeeBasic1,
            ' whichever filter branch ran. DelayDays is not assigned, so it stays 0. ToList runs
            ' inside the Using block so the query executes before the context is disposed.
            Return Data.Select(Function(a) New RepStatusByTechnicoAndComerical With {.ProjectName = a.DormeVelProjectBasic.ProjectName,
                                                                                     .ClientName = a.DormeVelProjectBasic.DormeVelClientBasic.ClientName,
                                                                                     .DueDate = a.DeadlineDate,
                                                                                     .ReportName = a.ReportName,
                                                                                     .ProjectStatus = a.DormeVelMastReportStatus.StatusDescription,
                                                                                     .TechnicoOrComericalName = a.DormeVelProjectBasic.DormeVelEmployeeBasic1.EmployeeName}).Distinct().ToList()


        End Using
    End Function
#End Region


End Class

End Namespace
