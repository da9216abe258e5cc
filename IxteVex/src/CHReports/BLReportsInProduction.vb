' Lists the project reports still in production for one client or for all clients, as DataContract
' objects for serialization. A single LINQ query is built, optionally narrowed by client, and
' projected into flat rows.
Imports System.Transactions
Imports BralaVex
Imports System.Runtime.Serialization
Imports PI.Connector

Namespace CHReports
<DataContract()>
Public Class BLReportsInProduction
    Inherits BaseBusiness
#Region "Class Properties"
    <DataMember()> Public Property ReportNo As String
    <DataMember()> Public Property DeliveryDate As Date? = Nothing
    <DataMember()> Public Property ProjectId As Integer
    <DataMember()> Public Property ProjectName As String

    <DataMember()> Public Property ClientName As String

#End Region
#Region "Class Methods"
    Public Shared Function GetReportsinProduction(clientId As Integer) As List(Of BLReportsInProduction)
        Try
            Dim retObj As List(Of BLReportsInProduction)
            Using db = New BrareVio


                ' A report is kept when its status is not 4 and its project has a
                ' DormeVelAgendamentors row with status 6 or 7.
                Dim query = (From a In db.DormeVelProjectRelatorios Where a.ReportStatusId <> 4 And a.DormeVelProjectBasic.DormeVelAgendamentors.Count > 0 And (From b In a.DormeVelProjectBasic.DormeVelAgendamentors Where b.AgendamentorStatusId = 6 Or b.AgendamentorStatusId = 7).Count > 0).AsQueryable
                ' A clientId of 0 or less applies no client filter.
                If clientId > 0 Then
                    query = (From a In query Where a.DormeVelProjectBasic.DormeVelClientBasic.ClientID = clientId).AsQueryable
                End If

                ' Each report gives one entry, so a project with several matching reports appears
                ' more than once.
                retObj = (From a In query Select New BLReportsInProduction With {.ProjectId = a.DormeVelProjectBasic.ProjectId, .ProjectName = a.DormeVelProjectBasic.ProjectName, .DeliveryDate = a.DeadlineDate, .ClientName = a.DormeVelProjectBasic.DormeVelClientBasic.ClientName, .ReportNo = a.ReportName}).ToList


            End Using
            Return retObj
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
End Namespace
