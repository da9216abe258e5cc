' Completes an inspection visit for a schedule in three ways: it checks for a posted invoice,
' builds a credit invoice through the provider that configuration selects, and publishes the
' inspection result. PublishInspectionResult finds the schedule's active checklist execution and
' resolves the company address for the ticket. It can also build a ticket, and it hands report
' generation and mailing to InspectionReportEmailSend as a background delegate call under the
' caller's Windows identity. That background call generates one PDF report and reuses its URL for
' both the customer mail and the distributor mail. The distributor visit fields are written to the
' execution row on the calling thread, whether or not the mails have run yet.
Imports System.Runtime.Serialization
Imports System.Linq.Dynamic.Core
Imports BralaVex
Imports LORLARIA.TranslationLayer.BEProduct
Imports LORLARIA.TranslationLayer
Imports WELMERIA.Utilities
Imports System.ServiceModel
Imports System.Data.Linq.SqlClient
Imports System.Security.Principal
Imports System.ServiceModel.Web
Imports System.Transactions
Imports System.Linq.Expressions
Imports System.Linq

<DataContract()>
Public Class BLCompleteInspection
    Inherits BaseBusiness
    ''' <summary>
    ''' Holds exactly one generated ticket report when ticket printing was requested, and stays
    ''' Nothing otherwise.
    ''' </summary>
    <DataMember()>
    Public Property TicketPrinting As List(Of SPFTReportGeneration)
    <DataMember()>
    Public Property InvoiceData As List(Of BLAccountsDocument)
    ''' <summary>
    ''' Set by PublishInspectionResult from GetDelegationCompanyAddress; it is an empty string when
    ''' the schedule or its address cannot be found.
    ''' </summary>
    <DataMember()>
    Public Property CompanyAddress As String
    <DataMember()> Public Property InspectionDate As Nullable(Of DateTime)
    <DataMember()> Public Property IsInvoiced As Boolean
    <DataMember()> Public Property IsReadOnly As Boolean

    ''' <summary>
    ''' method to check whether a posted invoice exists for the schedule
    ''' </summary>
    ''' <param name="technicianId"></param>
    ''' <param name="scheduleId"></param>
    ''' <returns></returns>
    Public Function RefreshInvoice(ByVal technicianId As Integer, ByVal scheduleId As Long) As Boolean
        Dim result As Boolean = False
        Using objBrareVio As New BrareVio
            ' The schedule counts as invoiced when any non-credit document header for it has
            ' PostingStatus "C"; FirstOrDefault needs only one match, so several posted invoices
            ' still give True and none gives False.
            Dim objData = (From DH In objBrareVio.PI_DocumentHeaders
                            Where DH.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso
                                DH.IsCreditInvoice = False AndAlso DH.PostingStatus = "C").FirstOrDefault

            If objData IsNot Nothing Then
                result = True
            End If
        End Using
        Return result
    End Function

    ''' <summary>
    ''' GenerateCreditInvoice: method to get Documents and transactions(credit invoice data)
    ''' </summary>
    ''' <param name="technicianId">Login technician Id</param>
    ''' <returns>Documents(Sales Document)</returns>
    ''' <remarks></remarks>
    Public Function GenerateCreditInvoice(ByVal technicianId As Integer, ByVal companyId As Integer,
                                           ByVal isCompanyInvoice As Boolean, ByVal idEstablishment_InvoiceAddress As Long,
                                           ByVal productId As Integer,
                                           ByVal productDescription As String,
                                           ByVal documentNumber As String, ByVal transactionCode As String,
                                           ByVal transactionDesc As String, ByVal price As Decimal,
                                           ByVal vatPercent As Decimal, ByVal contractRef As String, ByRef messageKey As String, ByRef errorCode As String) As BLAccountsDocument
        Try
            ' This new, empty document is what comes back when payments registration is off, the
            ' configuration is missing, or no provider branch below applies; in those cases
            ' callers get an object rather than Nothing.
            Dim BLAccountsDocument As New BLAccountsDocument
            Dim objBLClientParameters As New BLClientParameters
            Dim isPaymentsRegistration As Boolean = False
            Dim enableCustomInvoice As Boolean = False
            Dim invoiceApplicationId As Integer = 0
            Dim appCode As String = String.Empty
            Dim chDocType As String = String.Empty
            Dim documentType As String = String.Empty

            Using objCHDtx As New BrareVio
                ' The transaction type's document type is passed to every provider call; an
                ' unknown transaction code gives an empty string here instead of Nothing.
                documentType = (From TT In objCHDtx.PI_TransactionTypes
                          Where TT.Code = transactionCode
                          Select docType = TT.DocumentType).FirstOrDefault()
                If documentType Is Nothing Then
                    documentType = String.Empty
                End If
            End Using
            objBLClientParameters = objBLClientParameters.GetClientParameters()
            Dim objBLConfiguationParameter As New BLConfigurationParameters
            ' Configuration is looked up by company and product. When it is Nothing, every flag
            ' keeps its False or 0 default, so no provider is called.
            objBLConfiguationParameter = objBLConfiguationParameter.GetConfigurationParameters(companyId, Nothing, productId, 0)

            If objBLConfiguationParameter IsNot Nothing Then
                If objBLConfiguationParameter.dbEnableInvoice.HasValue = True Then
                    enableCustomInvoice = objBLConfiguationParameter.dbEnableInvoice.Value
                End If
                If objBLConfiguationParameter.dbID_InvoiceApplicationType.HasValue = True Then
                    invoiceApplicationId = objBLConfiguationParameter.dbID_InvoiceApplicationType.Value
                End If
                appCode = objBLConfiguationParameter.dbInvoice_AppCode
                If objBLConfiguationParameter.dbPaymentsRegistration.HasValue = True Then
                    isPaymentsRegistration = objBLConfiguationParameter.dbPaymentsRegistration.Value
                End If
            End If

            If isPaymentsRegistration = True Then

                ' Each provider call needs custom invoicing enabled, an application type match and
                ' transaction code "IC"; with any other code the empty document is returned.
                If enableCustomInvoice = True AndAlso invoiceApplicationId = BLClientParameters.InvoiceType.KEY_INVOICE AndAlso transactionCode = "IC" Then
                    BLAccountsDocument = BLAccountsDocument.GetCreditInvoiceData_RENRORO(technicianId, companyId, isCompanyInvoice,
                                                                                      idEstablishment_InvoiceAddress, productDescription, documentNumber, 
                                                                                      transactionCode, documentType, price, vatPercent, transactionDesc, errorCode, objBLClientParameters, objBLConfiguationParameter)
                End If

                ' For the custom type, an empty or missing app code throws before the transaction
                ' code is looked at, so even a non-"IC" request fails here.
                If enableCustomInvoice = True AndAlso invoiceApplicationId = BLClientParameters.InvoiceType.CUSTOM_INVOICE Then
                    If appCode Is Nothing OrElse String.IsNullOrEmpty(appCode) Then
                        Throw ExceptionContainer.PIException(GetDBString("lbl_InvoiceApplicationConfiguration",
                                                                             "Please configure Custom invoice service type in back office's client parameter"), "Invoice")
                    End If
                    ' The app code is compared by enum name, not number: " sgs " upper-cased and
                    ' trimmed gives "SGS", which matches CustomInvoice.SGS. A code naming JDE or
                    ' anything else leaves the document unchanged.
                    If appCode.ToUpper.Trim = CustomInvoice.SGS.ToString AndAlso transactionCode = "IC" Then
                        BLAccountsDocument = BLAccountsDocument.GetCreditInvoiceData_PELSARA(technicianId, companyId, isCompanyInvoice,
                                                                                         idEstablishment_InvoiceAddress, transactionCode, productDescription, documentNumber,
                                                                                         documentType, price, vatPercent, transactionDesc, errorCode, objBLClientParameters, objBLConfiguationParameter)

                    ElseIf appCode.ToUpper.Trim = CustomInvoice.BVR.ToString AndAlso transactionCode = "IC" Then
                        ' Only the BVR provider receives contractRef. These custom calls pass
                        ' transactionCode before productDescription, while the KEY_INVOICE call
                        ' above passes it after documentNumber, so keep each provider's argument
                        ' order when editing.
                        BLAccountsDocument = BLAccountsDocument.GetCreditInvoiceData_BVR(technicianId, companyId, isCompanyInvoice,
                                                                                         idEstablishment_InvoiceAddress, transactionCode, productDescription,
                                                                                         documentNumber, documentType, price, vatPercent, transactionDesc, contractRef, errorCode, objBLClientParameters, objBLConfiguationParameter)

                    End If

                End If
                If enableCustomInvoice = True AndAlso invoiceApplicationId = BLClientParameters.InvoiceType.TEST_INVOICE AndAlso transactionCode = "IC" Then
                    BLAccountsDocument = BLAccountsDocument.GetTestCreditInvoiceData(technicianId, companyId, isCompanyInvoice,
                                                                                     idEstablishment_InvoiceAddress, transactionCode, productDescription,
                                                                                     documentNumber, documentType, price, vatPercent, transactionDesc, errorCode, objBLClientParameters, objBLConfiguationParameter)

                End If
            End If
            Return BLAccountsDocument
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' GenerateCreditInvoice matches these members through ToString, so a member's name, not its
    ''' number, decides which app code it accepts.
    ''' </summary>
    Public Enum CustomInvoice
        SGS = 1
        BVR = 2
        JDE = 3
    End Enum

    Public Function PublishInspectionResult(ByVal technicianId As Integer, ByVal scheduleId As Long, ByVal isTicketPrinting As Integer,
                                            ByVal isPDFReportEmail As Integer, ByVal isDistributorEmail As Integer, ByVal templateCode As String,
                                            ByVal mailTo As String, ByVal mailCC As String, ByVal isDistributorpresent As Integer,
                                            ByVal distributorMailID As String, ByRef messageKey As String, ByRef errorCode As String) As BLCompleteInspection

        Try
            Dim BLCompleteInspection As New BLCompleteInspection
            Dim objBLClientParameters As New BLClientParameters
            Dim finalMessage As String = String.Empty
            Dim executionID As Nullable(Of Long)
            Using objBrareVio As New BrareVio
                ' Takes a non-archived execution for the schedule. FirstOrDefault yields 0 when
                ' there is none, and the check below turns that into Nothing, so HasValue means a
                ' real row was found.
                executionID = (From CE In objBrareVio.PI_ChecklistExecutions
                              Where CE.AgendamentorId_DormeVelAgendamentor = scheduleId AndAlso CE.IsArchive = False
                              Select CE.ID).FirstOrDefault()
                If executionID Is Nothing OrElse executionID = 0 Then
                    executionID = Nothing
                End If
                ' The address is read before the early return, so the result carries it even when
                ' no execution exists.
                BLCompleteInspection.CompanyAddress = GetDelegationCompanyAddress(objBrareVio, scheduleId, True)

            End Using
            objBLClientParameters = objBLClientParameters.GetClientParameters()
            ' Without an active execution there is no ticket to print, no report to mail and no
            ' distributor visit to record.
            If Not executionID.HasValue Then Return BLCompleteInspection
            ' The Integer flags count as requested for any non-zero value.
            If isTicketPrinting <> 0 Then
                Dim objSPFTReportGeneration As New SPFTReportGeneration
                objSPFTReportGeneration = objSPFTReportGeneration.GenerateSPFTReprot(executionID)
                BLCompleteInspection.TicketPrinting = New List(Of SPFTReportGeneration)
                BLCompleteInspection.TicketPrinting.Add(objSPFTReportGeneration)
            End If

            ' The caller's identity is captured here because the mail work runs on another thread,
            ' where InspectionReportEmailSend impersonates it before generating the report and
            ' sending mail.
            Dim currentIdentity As WindowsIdentity = WindowsIdentity.GetCurrent
            If isPDFReportEmail <> 0 OrElse isDistributorEmail <> 0 Then
                Dim objInspectionReportSendMail_IPad As New dlcInspectionReportSendMail_IPad(AddressOf InspectionReportEmailSend)
                ' BeginInvoke returns at once with no callback. The message keys below are added
                ' as soon as the work has been started, before it has run.
                objInspectionReportSendMail_IPad.BeginInvoke(technicianId, scheduleId, executionID, isPDFReportEmail, isDistributorEmail, templateCode, mailTo, mailCC, distributorMailID, currentIdentity, Nothing, Nothing)
                If isPDFReportEmail <> 0 Then
                    ' Keys are joined with a literal backslash-n sequence. For example, with both
                    ' flags on and an empty messageKey, the result is
                    ' "\nmsg_EmailSentSuccessfully\nmsg_DistributorEmailSentSuccessfully".
                    messageKey = messageKey & "\nmsg_EmailSentSuccessfully"
                End If
                If isDistributorEmail <> 0 Then
                    messageKey = messageKey & "\nmsg_DistributorEmailSentSuccessfully"
                End If
            End If
            ' This runs on every call that has an execution, even when no mail is sent, so the
            ' visited flag is rewritten from isDistributorpresent each time.
            UpdateDistributorEmailSendTime(executionID, isDistributorpresent, isDistributorEmail)
            Return BLCompleteInspection
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' The signature leaves out Client_Id and languageId, so calls made through the delegate leave
    ''' both at their default of 0.
    ''' </summary>
    Public Delegate Sub dlcInspectionReportSendMail_IPad(ByVal technicianId As Integer, ByVal scheduleId As Long,
                                           ByVal idExecution As Long, ByVal isPDFReportEmail As Integer, ByVal isDistributorEmail As Integer, ByVal templateCode As String,
                                           ByVal mailTo As String, ByVal mailCC As String, ByVal distributorMailID As String, _
                                           ByVal identity As WindowsIdentity)
    Private Sub InspectionReportEmailSend(ByVal technicianId As Integer, ByVal scheduleId As Long, ByVal idExecution As Long, ByVal isPDFReportEmail As Integer, ByVal isDistributorEmail As Integer, ByVal templateCode As String, ByVal mailTo As String, ByVal mailCC As String,
                                           ByVal distributorMailID As String, ByVal identity As WindowsIdentity, Optional ByVal Client_Id As Integer = 0, Optional ByVal languageId As Integer = 0)
        Dim errorCode As String = String.Empty
        Dim strPDFURL As String = String.Empty
        'impersonation start
        Dim ID_ReportGeneration As Long = 0
        ' Impersonation comes first so that report generation and both sends below run under the
        ' captured identity.
        identity.Impersonate()
        ' This repeats the caller's condition, so a direct call with neither flag set generates no
        ' report.
        If isPDFReportEmail <> 0 OrElse isDistributorEmail <> 0 Then
            Dim objBLReportGeneration As New BLReportGeneration
            ' One report serves both mails: its URL and ID_ReportGeneration are reused by the PDF
            ' mail, and the URL by the distributor mail.
            strPDFURL = objBLReportGeneration.GenerateReport(scheduleId, 0, 0, 0, errorCode, ID_ReportGeneration, "", "", 0, 0)
        End If

        If isPDFReportEmail <> 0 Then
            PDFReportMailSend(technicianId, idExecution, templateCode, mailTo, mailCC, strPDFURL, ID_ReportGeneration, errorCode)

        End If
        If isDistributorEmail <> 0 Then
            Dim objEmailBusiness As New EmailBusiness
            ' The distributor mail gets the same PDF URL, plus the client and language ids, which
            ' are 0 when started from PublishInspectionResult.
            objEmailBusiness.SendFailedInspectionInfoToDistributor(idExecution, strPDFURL, distributorMailID, Client_Id, languageId)
        End If
    End Sub
    Private Function UpdateDistributorEmailSendTime(ByVal pExecutionID As Long, ByVal IsDistributorPresent As Integer, ByVal IsDistributorEmail As Integer) As Boolean
        Dim objBrareVio As New BrareVio
        Dim objCHChecklistExecution As New PI_ChecklistExecution
        Try
            ' The execution row is loaded by id and edited in place; nothing is written when no
            ' row matches.
            objCHChecklistExecution = (From CE In objBrareVio.PI_ChecklistExecutions
                                 Where CE.ID = pExecutionID).FirstOrDefault
            If objCHChecklistExecution Is Nothing = False Then
                If IsDistributorEmail <> 0 Then
                    ' Only the date part of GetCurrentDateTime is stored, so the time of day is
                    ' dropped.
                    objCHChecklistExecution.DistributorvisitedDateTime = GetCurrentDateTime.Date
                End If
                ' DistributorVisited is overwritten on every call, so a value of 0 clears a flag
                ' set by an earlier call.
                If IsDistributorPresent <> 0 Then
                    objCHChecklistExecution.DistributorVisited = True
                Else
                    objCHChecklistExecution.DistributorVisited = False
                End If
                objBrareVio.SubmitChanges()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The address printed for the company on the ticket: the delegation (client address) of the
    ''' schedule's project, else the company's main address. With isPrintingAddress its printing
    ''' address is taken when it has one; otherwise street, postal code and locality are joined.
    ''' </summary>
    Private Function GetDelegationCompanyAddress(ByVal dataContext As BrareVio, ByVal scheduleId As Long, ByVal isPrintingAddress As Boolean) As String
        Dim project = (From AG In dataContext.DormeVelAgendamentors Where AG.AgendamentorId = scheduleId
                       Select AG.DormeVelProjectBasic.ClientId, AG.DormeVelProjectBasic.ClientAddressId_DormeVelClientAddress).FirstOrDefault()
        If project Is Nothing Then Return String.Empty
        Dim address As DormeVelClientAddress
        If project.ClientAddressId_DormeVelClientAddress.HasValue Then
            address = dataContext.DormeVelClientAddresses.FirstOrDefault(Function(CA) CA.ClientAddressId = project.ClientAddressId_DormeVelClientAddress.Value)
        Else
            address = dataContext.DormeVelClientAddresses.FirstOrDefault(Function(CA) CA.ClientId = project.ClientId AndAlso CA.IsMainAddress = True)
        End If
        If address Is Nothing Then Return String.Empty
        If isPrintingAddress AndAlso Not String.IsNullOrEmpty(address.PrintingAddress) Then Return address.PrintingAddress
        ' Empty parts are dropped before joining. For example, "Main St", "1000" and "Town" give
        ' "Main St, 1000 Town"; with no street the result is "1000 Town"; when postal code and
        ' locality are both missing, " " trims to empty and is filtered out.
        Return String.Join(", ", New String() {address.Address, (address.CodigpoPostal & " " & address.Localidade).Trim()}.Where(Function(a) Not String.IsNullOrEmpty(a)))
    End Function

    Private Function PDFReportMailSend(ByVal technicianId As Integer, ByVal executionId As Long, ByVal templateCode As String, ByVal mailTo As String, ByVal mailCC As String, ByVal strPDFURL As String, ByVal ID_ReportGeneration As Long, ByRef errorCode As String) As Boolean
        Try
            Dim objEmailDataSource As New EmailDataSource
            ' The two String.Empty arguments are passed as they are; the Boolean returned is
            ' whatever SendMailReport reports.
            Return objEmailDataSource.SendMailReport(technicianId, templateCode, executionId, String.Empty,
                                                     mailTo, mailCC, String.Empty, strPDFURL, errorCode, ID_ReportGeneration)

        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Logger.ErrorLog(ex)
            Throw ex
        End Try
    End Function
End Class
