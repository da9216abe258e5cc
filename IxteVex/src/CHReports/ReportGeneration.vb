' Resolves which report format and which client colour configuration apply to a schedule or a
' project, reading from the BrareVio data context. Schedule-based lookups walk a chain of queries:
' from the schedule to its project service, then to the service, then to the service type's
' PIServiceTypeId, and from the schedule's project to its client. The client, service and product
' ids are handed to GetFormatType, whose integer result is returned unchanged. For colours, the
' client's BLClientReportsConfiguration is returned. Each method opens and disposes its own
' BrareVio context and reads none of the class fields.
Imports System.Web.Hosting
Imports BralaVex
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Collections.Generic
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq

Imports Microsoft.VisualBasic
Imports System.Data.EntityClient
Imports System.Runtime.Caching

Imports PI.WordReport
Imports PI.WordReport.DOCUMENTPRESENT

Imports PI.Utilities
Imports System.Net.Mail
Imports System.Web

Imports PI.Connector
Imports PI.TranslationLayer
Imports WELMERIA.Utilities
Imports System.Runtime.Serialization
Imports System.ServiceModel


Imports System.Web.UI

Imports WELMERIA.Web.Libraries

Imports IxteVex.CHReports


Namespace CHReports
<DataContract>
Partial Public Class ReportGeneration
    Inherits BaseBusiness

#Region "Constants"

    'Report files
    Public Const REPORT_FORMAT_1 As Integer = 1
    Public Const REPORT_FORMAT_2 As Integer = 2
    Public Const REPORT_FORMAT_3 As Integer = 3
    Public Const REPORT_FORMAT_4 As Integer = 4
    Public Const REPORT_FORMAT_5 As Integer = 5
    Public Const REPORT_FORMAT_PDF_1 As Integer = 6
    Public Const REPORT_FORMAT_PDF_2 As Integer = 7
    Public Const REPORT_FORMAT_ASSESMENT As Integer = 8
    Public Const REPORT_FORMAT_PDF_DEFAULT As Integer = 9
    Public Const REPORT_FORMAT_PDF_PROPERTYAUDIT As Integer = 10
    Public Const REPORT_FORMAT_NEW As Integer = 11
    Public Const REPORT_FORMAT_GARTETO As Integer = 12
    Public Const REPORT_FORMAT_WITHSCORE As Integer = 13
    ''' <summary>
    ''' LT takes 15 although it sits in the first group, while 14 belongs to the Word group below,
    ''' so both groups share one numbering with no repeated code.
    ''' </summary>
    Public Const REPORT_FORMAT_LT As Integer = 15
    ' The Word generators of PI.WordReport (RptGeneration*) and the client-details PDFs; the codes
    ' are ReportFormat.ReportFormatCode values, distinct from the ones above.
    Public Const REPORT_FORMAT_WORD As Integer = 14
    Public Const REPORT_FORMAT_CENTRAL_MED As Integer = 16
    Public Const REPORT_FORMAT_WORD_DEAFULT As Integer = 17
    Public Const REPORT_FORMAT_EAPS_WORD As Integer = 18
    Public Const REPORT_FORMAT_QUALI As Integer = 19
    Public Const REPORT_FORMAT_QUALI_PDF As Integer = 20
    Public Const REPORT_FORMAT_ELE As Integer = 21
    Public Const REPORT_FORMAT_DEAFULT_WORD As Integer = 22
    Public Const REPORT_FORMAT_PDF_CLIENTDETAILS As Integer = 23


#End Region

#Region "Variable"
    Private _ReportDatasourceList As List(Of ReportDatasource)

    Public _DocumentDetailsDatasourceList As List(Of DOCUMENTPRESENT)

#End Region


#Region "Functions"

    Public Function GetReportType(pScheduleid As Integer) As Integer

        Dim ProjectServiceId As Integer
        Dim ServiceId As Integer
        Dim ProductId As Integer
        Dim ClientId As Integer?


        Using db As New BrareVio



            ' Precondition: the schedule must exist and carry a ProjectServiceId, because calling
            ' .Value on an empty FirstOrDefault of a nullable throws InvalidOperationException.
            ProjectServiceId = (From AGP In db.DormeVelAgendamentors
                        Where AGP.AgendamentorId = pScheduleid
                        Select ProjSvcId = AGP.ProjectServiceId).FirstOrDefault.Value

            ServiceId = (From PS In db.DormeVelProjectServices
                          Where PS.ProjectServiceId = ProjectServiceId
                          Select SvcId = PS.ServiceId).FirstOrDefault

            ' Same rule here: the service's type row must exist and have a PIServiceTypeId, or
            ' .Value throws.
            ProductId = (From PI In db.DormeVelMastserviceTypes
                         Where PI.ServiceTypeId = ServiceId
                         Select PI.PIServiceTypeId).FirstOrDefault.Value

            ' The client comes from joining the schedule to its project. A missing project or a
            ' null ClientId yields Nothing, which the check below turns into 0.
            ClientId = (From PB In db.DormeVelProjectBasics
                        Join AG In db.DormeVelAgendamentors On PB.ProjectId Equals AG.ProjectId
                        Where AG.AgendamentorId = pScheduleid
                        Select ClId = PB.ClientId).FirstOrDefault

            If Not ClientId.HasValue Then
                ClientId = 0
            End If

        End Using

        ' ClientId always holds a value by this point, so a schedule without a client is passed on
        ' as client 0 rather than failing.
        Return GetFormatType(ClientId.Value, ServiceId, ProductId)


    End Function

    ''' <summary>
    ''' Project-level variant: client and product are read directly off the project row, and service
    ''' id 0 is passed because no schedule or project service is involved. A missing project or null
    ''' columns give 0 for each id instead of an error.
    ''' </summary>
    Public Function GetProjectReportType(projectId As Integer) As Integer

        Dim ProductId As Integer = 0
        Dim ClientId As Integer = 0


        Using db As New BrareVio

            Dim projectRec = (From PB In db.DormeVelProjectBasics
                        Where PB.ProjectId = projectId
                        Select New With {PB.PIServiceTypeID, PB.ClientId}).FirstOrDefault

            If projectRec IsNot Nothing Then
                ClientId = projectRec.ClientId.GetValueOrDefault
                ProductId = projectRec.PIServiceTypeID.GetValueOrDefault
            End If

        End Using

        Return GetFormatType(ClientId, 0, ProductId)

    End Function


    ''' <summary>
    ''' Runs the same first three lookups as GetReportType, with the same preconditions. It then
    ''' passes the schedule id on so that GetConfigColor can find the client itself.
    ''' </summary>
    Public Function GetFormatColors(pScheduleid As Integer) As BLClientReportsConfiguration
        Dim ProjectServiceId As Integer
        Dim ServiceId As Integer
        Dim ProductId As Integer


        Using db As New BrareVio

            ProjectServiceId = (From AGP In db.DormeVelAgendamentors
                        Where AGP.AgendamentorId = pScheduleid
                        Select ProjSvcId = AGP.ProjectServiceId).FirstOrDefault.Value

            ServiceId = (From PS In db.DormeVelProjectServices
                          Where PS.ProjectServiceId = ProjectServiceId
                          Select SvcId = PS.ServiceId).FirstOrDefault()

            ProductId = (From PI In db.DormeVelMastserviceTypes
                         Where PI.ServiceTypeId = ServiceId
                         Select PI.PIServiceTypeId).FirstOrDefault.Value

        End Using

        Return GetConfigColor(pScheduleid, ServiceId, ProductId)


    End Function

    ''' <summary>
    ''' scheduleId is Long, so the Integer schedule id from GetFormatColors widens without loss.
    ''' Unlike GetReportType, the client lookup below uses .Value, so a schedule whose project is
    ''' missing or has no client throws instead of falling back to 0.
    ''' </summary>
    Private Function GetConfigColor(ByVal scheduleId As Long, ChecklistID As Integer, ProductId As Integer) As BLClientReportsConfiguration
        Dim ClientId As Integer = 0

        Using db As New BrareVio
            Dim ConfigColor As New BLClientReportsConfiguration
            ClientId = (From PB In db.DormeVelProjectBasics
                        Join AG In db.DormeVelAgendamentors On PB.ProjectId Equals AG.ProjectId
                        Where AG.AgendamentorId = scheduleId
                        Select ClId = PB.ClientId).FirstOrDefault.Value

            ' The new instance exists only to call GetClientConfigColor. The configuration that
            ' call returns replaces it and is what the caller receives.
            ConfigColor = ConfigColor.GetClientConfigColor(ClientId)
            Return ConfigColor
        End Using

    End Function


#End Region


End Class

End Namespace
