' Serializable report row that also loads itself: two shared query methods read project reports
' from BaseData.DataContext and turn each into a new instance of this class. GetRelatorioCarga
' lists reports, optionally for one project, and fills only number, delivery date and load.
' GetTechnicoRelatorioAndDeadLine lists reports of projects where a given technico is scheduled,
' and fills number, technico name, deadline and project.
Imports System.Runtime.Serialization
Imports BralaVex

Namespace CHReports
    <DataContract()> _
    Public Class BLRptRelatorioCarga
        Inherits BaseBusiness


        <DataMember()> Public Property ReportNo() As String
        <DataMember()> Public Property ReportDate() As Nullable(Of DateTime) = Nothing
        <DataMember()> Public Property Carga() As Integer
        <DataMember()> Public Property ProjectId() As Integer
        <DataMember()> Public Property TechnicoName() As String
        <DataMember()> Public Property DeadLineDate() As Nullable(Of DateTime) = Nothing
        <DataMember()> Public Property ServiceCarga() As Long
        <DataMember()> Public Property Service() As String

        Public Shared Function GetRelatorioCarga(ByVal RptRelatorioCarga As BLRptRelatorioCarga) As List(Of BLRptRelatorioCarga)
            Dim dataContext = BaseData.DataContext

            Dim query = From a In dataContext.DormeVelProjectRelatorios
            ' Nothing for an Integer is 0, so a ProjectId of 0 or Integer.MaxValue skips the
            ' filter and returns every report; for example, ProjectId 7 keeps only reports of
            ' project 7.
            If RptRelatorioCarga.ProjectId <> Nothing AndAlso RptRelatorioCarga.ProjectId <> Integer.MaxValue Then
                query = query.Where(Function(a) a.ProjectId = RptRelatorioCarga.ProjectId)
            End If

            Return (From a In query
                    Select New BLRptRelatorioCarga() With _
                    {
                    .ReportNo = a.ReportName,
                    .ReportDate = a.DeleveryDatetoCustomer,
                    .Carga = a.MainReportcarga}).ToList()



        End Function

        Public Shared Function GetTechnicoRelatorioAndDeadLine(ByVal technicoId As Long) As List(Of BLRptRelatorioCarga)
            Dim dataContext = BaseData.DataContext

            Dim query = From a In dataContext.DormeVelProjectRelatorios
            ' Null technico and project ids count as 0, so a technicoId of 0 matches schedule rows
            ' that have no technico; ToList runs this query now, and the resulting ids feed
            ' Contains below.
            Dim projectQuery = (From a In dataContext.DormeVelAgendamentors Where a.TechnicoId.GetValueOrDefault(0) = technicoId Select a.ProjectId.GetValueOrDefault(0)).ToList()
            If projectQuery.Count > 0 Then
                query = (From a In query Where projectQuery.Contains(a.DormeVelProjectBasic.ProjectId))
                ' TechnicoName is Nothing when the report's object has no schedule row of this technico.
                Return (From a In query
                        Select New BLRptRelatorioCarga() With _
                        {
                        .ReportNo = a.ReportName,
                         .TechnicoName = (From b In a.DormeVelProjectObject.DormeVelAgendamentors Where b.TechnicoId.GetValueOrDefault(0) = technicoId Select b.DormeVelEmployeeBasic.EmployeeName).FirstOrDefault,
                         .DeadLineDate = a.DeadlineDate,
                         .ProjectId = a.ProjectId}).ToList()
            End If
            ' A technico with no schedule rows gets an empty list, not every report.
            Return New List(Of BLRptRelatorioCarga)

        End Function


    End Class

End Namespace
