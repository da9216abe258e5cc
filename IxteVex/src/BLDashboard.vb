' Builds per-day dashboard counts of planned, inspected and certificate-generated work within a
' date range, optionally narrowed to one technician and one product, as data contract rows.
' DashboardProjectDetails calls three per-category queries and merges their results into one row
' per day. A category with no entry for a day reads as zero through the get*Value helpers. Query
' failures are logged and give an empty list instead of an exception.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities


<DataContract()> _
Partial Public Class BLDashboard
    Inherits BaseBusiness

#Region " Constructor "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    <DataMember()> _
    Public Property dbDate() As Date

    <DataMember()> _
    Public Property dbPlanning() As Integer

    <DataMember()> _
    Public Property dbInspection() As Integer

    <DataMember()> _
    Public Property dbCertificateGeneration() As Integer


    ''' <summary>
    ''' Holds dbDate formatted as dd/MM/yyyy; only DashboardProjectDetails fills it.
    ''' </summary>
    <DataMember()> _
    Public Property dbChartDate() As String


#End Region


#Region "Dash Board"

    Public Function DashboardProjectDetails(ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal productId As Integer) As List(Of BLDashboard)

        ' If any step throws, this list stays empty, and that empty list is what is returned.
        Dim lresultList As New List(Of BLDashboard)

        Try

            Dim planningList As List(Of BLDashboard) = ProjectPlanning(technicianId, dateFrom, dateTo, productId)

            Dim inspectionlst As List(Of BLDashboard) = ProjectInspection(technicianId, dateFrom, dateTo, productId)

            Dim CertificateList As List(Of BLDashboard) = ProjectCertificateGeneration(technicianId, dateFrom, dateTo, productId)

            ' Collects every date from the three lists and groups by date portion, giving one row
            ' per distinct day; the count stored here is later dropped. Each day is then
            ' left-joined to the planning, inspection and certificate lists on dbDate, and the
            ' helpers turn unmatched entries into 0. Example: planning 3 on 05/01, inspection 2 on
            ' 05/01 and 1 on 06/01, and no certificates give rows 05/01 (3, 2, 0) and 06/01 (0, 1,
            ' 0).
            Dim finalList = planningList.Union(inspectionlst).Union(CertificateList).Select(Function(c) c).Distinct().OrderBy(Function(a) a.dbDate).ToList() _
                      .OrderBy(Function(a) a.dbDate) _
                      .GroupBy(Function(a) a.dbDate.Date, Function(a) a, Function(lDate, a) New With {.lDate = lDate, .DateGroup = a}) _
                      .Select(Function(a) New BLDashboard With {.dbDate = a.lDate, .dbPlanning = a.DateGroup.Count}).ToList() _
                      .GroupJoin(planningList, Function(L) L.dbDate, Function(P) P.dbDate, Function(L, a) New With {.L = L, .gPlanning = a}) _
                      .SelectMany(Function(a) a.gPlanning.DefaultIfEmpty(), Function(a, PlanningInfo) New With {.PlanningGroup = a, .PlanningInfo = PlanningInfo}) _
                      .GroupJoin(inspectionlst, Function(a) a.PlanningGroup.L.dbDate, Function(I) I.dbDate, Function(a, b) New With {.PlanningRow = a, .gInspection = b}) _
                      .SelectMany(Function(a) a.gInspection.DefaultIfEmpty(), Function(a, InspectionInfo) New With {.InspectionGroup = a, .InspectionInfo = InspectionInfo}) _
                      .GroupJoin(CertificateList, Function(a) a.InspectionGroup.PlanningRow.PlanningGroup.L.dbDate, Function(C) C.dbDate, Function(a, b) New With {.InspectionRow = a, .gCertificate = b}) _
                      .SelectMany(Function(a) a.gCertificate.DefaultIfEmpty(), Function(a, CertificateInfo) New BLDashboard With {.dbDate = a.InspectionRow.InspectionGroup.PlanningRow.PlanningGroup.L.dbDate, .dbChartDate = a.InspectionRow.InspectionGroup.PlanningRow.PlanningGroup.L.dbDate.ToString("dd/MM/yyyy"), .dbPlanning = CInt(getPlanningValue(a.InspectionRow.InspectionGroup.PlanningRow.PlanningInfo)), .dbInspection = CInt(getInspectionValue(a.InspectionRow.InspectionInfo)), .dbCertificateGeneration = CInt(getCertificateValue(CertificateInfo))}).ToList()

            lresultList = finalList

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDashboard Class in DashboardProjectDetails()" & ex.Message, "")
        End Try

        Return lresultList

    End Function


    ''' <summary>
    ''' Maps a missing left-join match to zero, as do the inspection and certificate helpers.
    ''' </summary>
    Private Function getPlanningValue(ByVal loPlanning As BLDashboard) As Long

        If loPlanning Is Nothing Then
            Return 0
        Else
            Return loPlanning.dbPlanning
        End If

    End Function

    Private Function getInspectionValue(ByVal loInspection As BLDashboard) As Long

        If loInspection Is Nothing Then
            Return 0
        Else
            Return loInspection.dbInspection
        End If

    End Function

    Private Function getCertificateValue(ByVal loCertificate As BLDashboard) As Long

        If loCertificate Is Nothing Then
            Return 0
        Else
            Return loCertificate.dbCertificateGeneration
        End If

    End Function

    Private Function ProjectPlanning(ByVal technicianId As Integer, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, ByVal productId As Integer) As List(Of BLDashboard)

        Dim ProjectPlanningList As New List(Of BLDashboard)

        Try

            Dim loDb As BrareVio = New BrareVio()

            ' The date portion of ScheduleDate is compared with the arguments exactly as passed,
            ' so a dateFrom with a time after midnight leaves out its own day.
            Dim projectPlanningQuery = From SC In loDb.DormeVelAgendamentors Join PS In loDb.DormeVelProjectServices On SC.ProjectServiceId Equals PS.ProjectServiceId
                                    Join CL In loDb.DormeVelMastserviceTypes On PS.ServiceId Equals CL.ServiceTypeId
                                    Where SC.ScheduleDate.Value.Date >= dateFrom AndAlso SC.ScheduleDate.Value.Date <= dateTo

            ' A value of zero or less means no filter, here and for productId.
            If technicianId > 0 Then
                ' The comparison gives Nothing when the entry has no technician, and If turns that
                ' into False, so unassigned entries are dropped.
                projectPlanningQuery = projectPlanningQuery.Where(Function(a) If(a.SC.TechnicoId = technicianId, False))
            End If

            If productId > 0 Then
                projectPlanningQuery = projectPlanningQuery.Where(Function(a) a.CL.PI_TblMasterServiceType.PIServiceTypeId = productId)
            End If

            ' Entries of one day form a single row, whatever their time of day. Its dbPlanning is
            ' the entry count, and its dbDate is midnight, which matches the join keys in
            ' DashboardProjectDetails.
            ProjectPlanningList = projectPlanningQuery.OrderBy(Function(a) a.SC.ScheduleDate) _
                                                .GroupBy(Function(a) a.SC.ScheduleDate.Value.Date, Function(a) a, Function(ScheduleDate, a) New With {.ScheduleDate = ScheduleDate, .ScheduleDateGroup = a}) _
                                                .Select(Function(a) New BLDashboard With {.dbDate = a.ScheduleDate, .dbPlanning = a.ScheduleDateGroup.Count}).ToList()

        Catch ex As Exception
            Logger.ErrorLog("Error in Business BLDashboard Class in ProjectPlanning()" & ex.Message, "")
        End Try

        Return ProjectPlanningList

    End Function

#End Region

#Region "Is Admin User"

    ''' <summary>
    ''' Returns True if any employee row has this id and DesignationId 1. There is no try/catch
    ''' here, so database errors reach the caller.
    ''' </summary>
    Public Function GetIsAdminUser(ByVal Loginuser_Id As Long) As Boolean

        Dim loDb As BrareVio = New BrareVio()

        Dim isAdmin = (From Emp In loDb.DormeVelEmployeeBasics Where Emp.EmployeeId = Loginuser_Id And Emp.DesignationId = 1).Count

        If isAdmin = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region


End Class
