' Records certificate generation and approval for checklist executions, and checks whether an
' execution has been approved. The approval check queries the database context directly, while the
' two update routines work through the certificate business objects. Generation saves the
' certificate header from the first row of the view data. It then replaces the parsed section rows
' with the new list, keyed by the saved certificate ID. Approval later looks up that certificate
' by execution ID and stamps the approver and date, so it only has an effect once a certificate
' row exists for the execution.
Imports System.Data
Imports System.Linq
Imports System.Data.Linq.SqlClient
Imports BralaVex
Imports SHLOK.MSWord
Imports PI.WordReport
Imports PI.Utilities
Imports PI.Connector
Imports PI.TranslationLayer
Imports SHLOK.Utilities
Imports IxteVex.CHReports
Imports DALDELOR.Business.DALDELORReports
Imports TELTATRA.DTO
Imports OpenXmlPowerTools
Imports PI.WordReport.WordApplication
Imports TaskManager
Imports SHLOK.Notifications
Imports PI.WordReport.DataSource
Imports Ionic.Zip
Imports PI.Logging
Namespace CHReports
Partial Public Class ReportGeneration
    Inherits BaseBusiness

    'this method returns whether the given checklist execution has been approved
    Public Function IsExecutionApproved(ByVal ExecutionId As Integer) As Boolean
        Dim IsExecutionResultApproved As Integer  'database ID
        Using dContext As New BrareVio
            ' Selects the row's ID only when its result is "A"; FirstOrDefault yields 0 when
            ' nothing matches.
            IsExecutionResultApproved = (From CLE In dContext.PI_ChecklistExecutions
                                     Where CLE.ID = CLng(ExecutionId) _
                                     And CLE.Result = "A"
                                     Select CLE.ID).FirstOrDefault
        End Using
        ' A missing execution and an unapproved one both produce 0, so both return False.
        If IsExecutionResultApproved = 0 Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Persists a generated certificate: header fields, certificate number, version and validity
    ''' period, then its parsed section data. The login user is stored as both creator and modifier.
    ''' </summary>
    Private Sub UpdateCertificateGenerateDetails(ByVal scheduleCode As String,
                                                   ByVal ViewData As DataTable,
                                                   ByVal certificateNumber As String,
                                                   ByVal certificateValidPeriod As Integer,
                                                   ByVal lstCertifcateParseData As List(Of BLCertificateParseData),
                                                   ByVal loginUserId As Integer?, ByVal strVersionNumber As String)

        Try
            Dim objCertData = New BLCertificateData()
            Dim objParseCertData As New BLCertificateParseData()

            ' Every header value is read from the first row of ViewData, and any further rows are
            ' ignored. An empty table makes FirstOrDefault return Nothing, so the indexer fails
            ' and the error reaches the caller through the catch blocks.
            objCertData.dbID_PI_ChecklistExecution = (From obj In ViewData).FirstOrDefault()("executionId")
            objCertData.dbScheduleCode = scheduleCode
            objCertData.dbCompanyName = (From obj In ViewData).FirstOrDefault()("CompanyName")
            objCertData.dbCompanyAddress = (From obj In ViewData).FirstOrDefault()("CompanyAddress")
            objCertData.dbCompanyPostalCode = (From obj In ViewData).FirstOrDefault()("CompanyPostalCode")
            objCertData.dbCompanyLocalidade = (From obj In ViewData).FirstOrDefault()("CompanyLocalidade")
            objCertData.dbCompanyTelephone = (From obj In ViewData).FirstOrDefault()("CompanyTelephone")
            objCertData.dbCompanyLicense = (From obj In ViewData).FirstOrDefault()("CompanyLicense")
            objCertData.dbCompanyLicenseNumber = (From obj In ViewData).FirstOrDefault()("CompanyLicenseNumber")

            objCertData.dbClientName = (From obj In ViewData).FirstOrDefault()("ClientName")
            objCertData.dbClientAddress = (From obj In ViewData).FirstOrDefault()("ClientAddress")
            objCertData.dbClientPostalCode = (From obj In ViewData).FirstOrDefault()("ClientPostalCode")
            objCertData.dbClientLocalidade = (From obj In ViewData).FirstOrDefault()("ClientLocalidade")
            objCertData.dbClientTelephone = (From obj In ViewData).FirstOrDefault()("ClientTelephone")

            objCertData.dbInspectionDate = (From obj In ViewData).FirstOrDefault()("InspectionDate")
            objCertData.dbTechnicianProfile = (From obj In ViewData).FirstOrDefault()("TechnicianProfile")
            objCertData.dbTechnicianName = (From obj In ViewData).FirstOrDefault()("TechnicianName")
            objCertData.dbTechnicianLicense = (From obj In ViewData).FirstOrDefault()("TechnicianLicense")
            objCertData.dbInspectionType = (From obj In ViewData).FirstOrDefault()("InspectionType")
            objCertData.dbApprovedBy = (From obj In ViewData).FirstOrDefault()("DTName")
            objCertData.dbInspectionTypeId = (From obj In ViewData).FirstOrDefault()("InspectionTypeId")

            ' The InstallationType column is what fills the bookmark text field.
            objCertData.dbBookMarkText = (From obj In ViewData).FirstOrDefault()("InstallationType")
            objCertData.dbValidPeriod = certificateValidPeriod

            objCertData.dbCertificateNumber = certificateNumber
            objCertData.dbCertificateVersionNumber = strVersionNumber

            objCertData.dbActive = True
            objCertData.dbCreatedUserId = loginUserId
            objCertData.dbModifiedUserId = loginUserId

            'SAVE OR UPDATE to table - New entriy
            objCertData.dbID = objCertData.SaveOrUpdateCertificate(objCertData)

            'DELETE=> based on the ID fetch it pass here 
            objParseCertData.DeleteCertificateParseDataByCertificateDataId(objCertData.dbID)

            'INSERT => List of Parsed Certificate Data by Section
            For Each m In lstCertifcateParseData
                ' Each parse row is tied to the certificate ID returned by the save above, so that
                ' save must run before this loop. The delete before the loop clears rows already
                ' stored under that ID, which makes this list the full set for the certificate.
                m.dbID_PI_CertificateData = objCertData.dbID
                m.SaveOrUpdateCertificate(m)
            Next
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' Both catch blocks rethrow, so a failure in any save or delete goes to the caller,
            ' and nothing in this method undoes the steps that already succeeded.
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stamps approval onto the certificate saved for an execution. If no certificate exists for
    ''' that execution, the method does nothing and raises nothing.
    ''' </summary>
    Private Sub UpdateCertificateApprovedDetails(ByVal executionId As Long, ByVal directorId As Long, ByVal directorName As String, Optional ByVal loginUserId As Integer? = Nothing)
        Dim objCertData As New BLCertificateData()
        objCertData = objCertData.GetCertificateDataByExecutionId(executionId)
        If objCertData IsNot Nothing Then
            objCertData.dbModifiedUserId = loginUserId

            ' The director ID and name passed in become the approver; the other loaded fields are
            ' saved back unchanged apart from the modifier and the approval date.
            objCertData.dbEmployeeId_DormeVelEmployeeBasics_Approved = directorId
            objCertData.dbApprovedBy = directorName
            objCertData.dbCertificateApprovedDate = BaseBusiness.GetCurrentDateTime(DateTime.MinValue, 0)

            'SAVE OR UPDATE to table
            objCertData.SaveOrUpdateCertificate(objCertData)
        End If
    End Sub

End Class
End Namespace
