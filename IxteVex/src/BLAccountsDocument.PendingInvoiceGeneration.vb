Imports BralaVex

Partial Public Class BLAccountsDocument

#Region "Pending invoice generation (document headers in posting status F)"

    ''' <summary>
    ''' Issues the invoice of a pending document header through KeyInvoice (the internal
    ''' invoicing). True when the invoice was issued and the header is posted (status C).
    ''' </summary>
    Public Function InvoiceGeneration_KeyInvoice(ByVal docHeader As BLDocumentHeader, ByVal clientParams As BLClientParameters, ByVal config As BLConfigurationParameters) As Boolean
        Dim data As PendingInvoice = GetPendingInvoice(docHeader)
        If data Is Nothing Then Return False
        Dim errorCode As String = String.Empty
        Dim document As BLAccountsDocument = GetCreditInvoiceData_RENRORO(data.TechnicianId, data.CompanyId, False, data.EstablishmentId, data.ProductDescription, docHeader.dbInspectionCode,
                                                                           data.TransactionCode, data.DocumentType, data.Price, data.VatPercent, data.Description, errorCode, clientParams, config)
        Return PostPendingInvoice(docHeader, document, errorCode)
    End Function

    ''' <summary>
    ''' Issues the invoice of a pending document header through the SGS ERP service.
    ''' </summary>
    Public Function InvoiceGeneration_SGS(ByVal docHeader As BLDocumentHeader, ByVal clientParams As BLClientParameters, ByVal config As BLConfigurationParameters) As Boolean
        Dim data As PendingInvoice = GetPendingInvoice(docHeader)
        If data Is Nothing Then Return False
        Dim errorCode As String = String.Empty
        Dim document As BLAccountsDocument = GetCreditInvoiceData_PELSARA(data.TechnicianId, data.CompanyId, False, data.EstablishmentId, data.TransactionCode, data.ProductDescription,
                                                                          docHeader.dbInspectionCode, data.DocumentType, data.Price, data.VatPercent, data.Description, errorCode, clientParams, config)
        Return PostPendingInvoice(docHeader, document, errorCode)
    End Function

    ''' <summary>
    ''' Issues the invoice of a pending document header through the BVR ERP service.
    ''' </summary>
    Public Function InvoiceGeneration_BVR(ByVal docHeader As BLDocumentHeader, ByVal clientParams As BLClientParameters, ByVal config As BLConfigurationParameters) As Boolean
        Dim data As PendingInvoice = GetPendingInvoice(docHeader)
        If data Is Nothing Then Return False
        Dim errorCode As String = String.Empty
        Dim document As BLAccountsDocument = GetCreditInvoiceData_BVR(data.TechnicianId, data.CompanyId, False, data.EstablishmentId, data.TransactionCode, data.ProductDescription,
                                                                      docHeader.dbInspectionCode, data.DocumentType, data.Price, data.VatPercent, data.Description, data.ContractReference,
                                                                      errorCode, clientParams, config)
        Return PostPendingInvoice(docHeader, document, errorCode)
    End Function

    ''' <summary>
    ''' Hands a pending document header to JDE: the schedule is staged for the ERP export and
    ''' the header waits in posting status P until JDE's invoice data comes back
    ''' (InvoiceData.UpdateInvoiceData posts it). A schedule already staged is not staged twice.
    ''' </summary>
    Public Function InvoiceGeneration_JDE(ByVal docHeader As BLDocumentHeader, ByVal clientParams As BLClientParameters, ByVal config As BLConfigurationParameters) As Boolean
        Dim scheduleId As Integer = CInt(docHeader.dbAgendamentorId_DormeVelAgendamentor)
        Dim staging As New BLStaging
        If staging.GetStagingByScheduleId(scheduleId) Is Nothing Then
            Dim now As Date = GetCurrentDateTime(Date.MinValue, 0)
            If staging.InsertStaging(New BLStaging With {.dbID = 0, .dbScheduleId = scheduleId, .dbStatus = BLAccountsDocument.enmGenerateInvoiceStatus.P.ToString(),
                                                         .dbDescription = docHeader.dbInspectionCode, .dbIsInvoiceUpdated = False, .dbIsCurrentAccountUpdated = False,
                                                         .dbCreatedUserId = docHeader.dbCreatedUserId, .dbCreatedDate = now}) <= 0 Then
                Return False
            End If
        End If
        docHeader.dbPostingStatus = BLAccountsDocument.enmGenerateInvoiceStatus.P.ToString()
        docHeader.dbPostingPreparationOn = GetCurrentDateTime(Date.MinValue, 0)
        Return docHeader.SaveOrUpdateDocumentHeader(docHeader) > 0
    End Function

    ''' <summary>
    ''' What the ERP builders need to issue the invoice of a pending header, read from its
    ''' schedule: the technician, the client (company), the invoice address establishment (the
    ''' schedule's, else its object's, else the object itself), the product, the charge booked
    ''' for the schedule (transaction code, document type, value, VAT) and the customer reference.
    ''' </summary>
    Private Class PendingInvoice
        Public TechnicianId As Integer
        Public CompanyId As Integer
        Public EstablishmentId As Long
        Public ProductDescription As String
        Public TransactionCode As String
        Public DocumentType As String
        Public Price As Decimal
        Public VatPercent As Decimal
        Public Description As String
        Public ContractReference As String
    End Class

    Private Function GetPendingInvoice(ByVal docHeader As BLDocumentHeader) As PendingInvoice
        Using dc As New BrareVio
            Dim row = (From AG In dc.DormeVelAgendamentors
                       Join PB In dc.DormeVelProjectBasics On AG.ProjectId Equals PB.ProjectId
                       Join PO In dc.DormeVelProjectObjects On AG.ProjectObjectId Equals PO.ProjectObjectId
                       Where AG.AgendamentorId = docHeader.dbAgendamentorId_DormeVelAgendamentor
                       Select AG.TechnicoId, PB.ClientId, AG.Price, AG.VATPercent, AG.CustomerReferenceNumber,
                              InvoiceAddress = If(AG.ID_Establishment_InvoiceAddress, If(PO.ID_Establishment_InvoiceAddress, PO.EstablishmentID)),
                              Product = PB.PI_TblMasterServiceType.Description).FirstOrDefault()
            If row Is Nothing Then
                Logger.TraceLog("Pending invoice: no schedule for document header " & docHeader.dbId, "")
                Return Nothing
            End If
            Dim charge = (From TR In dc.PI_Transactions
                          Where TR.AgendamentorId_DormeVelAgendamentor = docHeader.dbAgendamentorId_DormeVelAgendamentor AndAlso TR.AccountSign = -1
                          Order By TR.TransactionDate
                          Select TR.Code, TR.TransactionValue, TR.Description, DocumentType = TR.PI_TransactionType.DocumentType).FirstOrDefault()
            Dim result As New PendingInvoice With {
                .TechnicianId = row.TechnicoId.GetValueOrDefault(0),
                .CompanyId = row.ClientId.GetValueOrDefault(0),
                .EstablishmentId = row.InvoiceAddress.GetValueOrDefault(0),
                .ProductDescription = If(String.IsNullOrEmpty(docHeader.dbArticleDescription), row.Product, docHeader.dbArticleDescription),
                .Price = If(docHeader.dbNetValue, row.Price.GetValueOrDefault(0)),
                .VatPercent = If(docHeader.dbVAT, row.VATPercent.GetValueOrDefault(0)),
                .ContractReference = row.CustomerReferenceNumber,
                .DocumentType = docHeader.dbDocType}
            If charge IsNot Nothing Then
                result.TransactionCode = charge.Code
                result.Description = charge.Description
                If String.IsNullOrEmpty(result.DocumentType) Then result.DocumentType = charge.DocumentType
            End If
            If docHeader.dbIsCreditInvoice.GetValueOrDefault(False) Then result.TransactionCode = "IC"
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Writes the issued invoice onto the header and posts it (status C). An invoice not issued
    ''' leaves the header pending and is logged with the builder's error code.
    ''' </summary>
    Private Function PostPendingInvoice(ByVal docHeader As BLDocumentHeader, ByVal document As BLAccountsDocument, ByVal errorCode As String) As Boolean
        If document Is Nothing OrElse String.IsNullOrEmpty(document.IdDocument) Then
            Logger.TraceLog("Pending invoice not issued for " & docHeader.dbInspectionCode & ": " & errorCode, "")
            Return False
        End If
        docHeader.dbDocumentId = document.IdDocument
        docHeader.dbDocType = document.InvoiceDocumentType
        docHeader.dbDocRef = document.CertificationShort
        docHeader.dbCertificationNumber = document.CertificationNumber
        docHeader.dbVAT = document.IVAPercentage
        docHeader.dbNetValue = document.BaseValue
        docHeader.dbVATValue = document.IVAValue
        docHeader.dbTotalValue = document.TotalValue
        docHeader.dbInvoiceDate = document.DocumentDate
        docHeader.dbERP_Invoice_Number = document.ERP_Invoice_Number
        docHeader.dbPostingStatus = BLAccountsDocument.enmGenerateInvoiceStatus.C.ToString()
        docHeader.dbPostingCompletedOn = GetCurrentDateTime(Date.MinValue, 0)
        Return docHeader.SaveOrUpdateDocumentHeader(docHeader) > 0
    End Function

#End Region

End Class
