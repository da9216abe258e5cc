' Receives invoice records, writes them to the PI_Erp_InvoiceData table and then, on a background
' thread, copies every stored row onto its matching document header and transaction.
' UpdateInvoiceData maps the incoming list to data rows, inserts them through DLInvoiceData and
' fills an InvoiceDataResponse. It then starts UpdateDocumentHeader through the
' dlcUpdateDocumentHeader delegate without waiting for it. UpdateDocumentHeader reads the whole
' table, not just the rows just inserted, and updates the header, staging and transaction for each
' row tied to an inspection. It deletes a row once that row's header has been saved.
Imports System.Runtime.Serialization
Imports BralaVex
Imports WELMERIA.Utilities
Imports System.Runtime.Caching
<DataContract()>
Public Class InvoiceData
    Inherits BaseBusiness


    Private _Id As Long
    Private _ERP_Invoice_Number As String
    Private _ProInspectorInvoiceId As Long?
    Private _InvoiceDate As DateTime?
    Private _DocType As String
    Private _DocumentCompany As String
    Private _CertificationNumber As String
    Private _HashCode As String
    Private _VAT As String
    Private _TaxableAmount As Decimal?
    Private _GrossAmount As Decimal?
    Private _TaxAmount As Decimal?
    Private _ArticleDescription As String
    Private _Legal_Number As String
    Private _ClientNIF As String
    Private _Erp_ClientName As String
    Private _Erp_ClientCode As String
    Private _Erp_AddressCode As String
    Private _ClientAddress As String
    Private _DoorNo As String
    Private _Floor As String
    Private _Block As String
    Private _Location As String
    Private _PostalCode As String
    Private _Telephone As String
    Private _Email As String
    Private _Country_Code As String
    Private _Observation As String

    Public Sub New()
        MyBase.New()


    End Sub

    ''' <summary>
    ''' Unlike the other properties, ID has no DataMember attribute, so the data contract serializer
    ''' neither writes nor reads it, and it stays 0 unless set in code.
    ''' </summary>
    Public Property ID() As Long
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Long)
            Me._Id = value
        End Set
    End Property
    <DataMember()>
    Public Property ERP_Invoice_Number() As String
        Get
            Return Me._ERP_Invoice_Number
        End Get
        Set(ByVal value As String)
            Me._ERP_Invoice_Number = value
        End Set
    End Property
    ''' <summary>
    ''' IsRequired makes the serializer reject a message that omits this element, although the Long?
    ''' type still lets the element be sent as nil; the same holds for InvoiceDate and the three
    ''' amounts.
    ''' </summary>
    <DataMember(IsRequired:=True)>
    Public Property ProInspectorInvoiceId() As Long?
        Get
            Return Me._ProInspectorInvoiceId
        End Get
        Set(ByVal value As Long?)
            Me._ProInspectorInvoiceId = value
        End Set
    End Property
    <DataMember(IsRequired:=True)>
    Public Property InvoiceDate() As DateTime?
        Get
            Return Me._InvoiceDate
        End Get
        Set(ByVal value As DateTime?)
            Me._InvoiceDate = value
        End Set
    End Property
    <DataMember()>
    Public Property DocType() As String
        Get
            Return Me._DocType
        End Get
        Set(ByVal value As String)
            Me._DocType = value
        End Set
    End Property
    <DataMember()>
    Public Property DocumentCompany() As String
        Get
            Return Me._DocumentCompany
        End Get
        Set(ByVal value As String)
            Me._DocumentCompany = value
        End Set
    End Property
    <DataMember()>
    Public Property CertificationNumber() As String
        Get
            Return Me._CertificationNumber
        End Get
        Set(ByVal value As String)
            Me._CertificationNumber = value
        End Set
    End Property
    <DataMember()>
    Public Property HashCode() As String
        Get
            Return Me._HashCode
        End Get
        Set(ByVal value As String)
            Me._HashCode = value
        End Set
    End Property
    <DataMember()>
    Public Property VAT() As String
        Get
            Return Me._VAT
        End Get
        Set(ByVal value As String)
            Me._VAT = value
        End Set
    End Property
    <DataMember(IsRequired:=True)>
    Public Property TaxableAmount() As Decimal?
        Get
            Return Me._TaxableAmount
        End Get
        Set(ByVal value As Decimal?)
            Me._TaxableAmount = value
        End Set
    End Property
    <DataMember(IsRequired:=True)>
    Public Property GrossAmount() As Decimal?
        Get
            Return Me._GrossAmount
        End Get
        Set(ByVal value As Decimal?)
            Me._GrossAmount = value
        End Set
    End Property
    <DataMember(IsRequired:=True)>
    Public Property TaxAmount() As Decimal?
        Get
            Return Me._TaxAmount
        End Get
        Set(ByVal value As Decimal?)
            Me._TaxAmount = value
        End Set
    End Property
    <DataMember()>
    Public Property ArticleDescription() As String
        Get
            Return Me._ArticleDescription
        End Get
        Set(ByVal value As String)
            Me._ArticleDescription = value
        End Set
    End Property
    <DataMember()>
    Public Property Legal_Number() As String
        Get
            Return Me._Legal_Number
        End Get
        Set(ByVal value As String)
            Me._Legal_Number = value
        End Set
    End Property
    <DataMember()>
    Public Property ClientNIF() As String
        Get
            Return Me._ClientNIF
        End Get
        Set(ByVal value As String)
            Me._ClientNIF = value
        End Set
    End Property
    <DataMember()>
    Public Property Erp_ClientName() As String
        Get
            Return Me._Erp_ClientName
        End Get
        Set(ByVal value As String)
            Me._Erp_ClientName = value
        End Set
    End Property
    <DataMember()>
    Public Property Erp_ClientCode() As String
        Get
            Return Me._Erp_ClientCode
        End Get
        Set(ByVal value As String)
            Me._Erp_ClientCode = value
        End Set
    End Property
    <DataMember()>
    Public Property Erp_AddressCode() As String
        Get
            Return Me._Erp_AddressCode
        End Get
        Set(ByVal value As String)
            Me._Erp_AddressCode = value
        End Set
    End Property
    <DataMember()>
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get
        Set(ByVal value As String)
            Me._ClientAddress = value
        End Set
    End Property
    <DataMember()>
    Public Property DoorNo() As String
        Get
            Return Me._DoorNo
        End Get
        Set(ByVal value As String)
            Me._DoorNo = value
        End Set
    End Property
    <DataMember()>
    Public Property Floor() As String
        Get
            Return Me._Floor
        End Get
        Set(ByVal value As String)
            Me._Floor = value
        End Set
    End Property
    <DataMember()>
    Public Property Block() As String
        Get
            Return Me._Block
        End Get
        Set(ByVal value As String)
            Me._Block = value
        End Set
    End Property
    <DataMember()>
    Public Property Location() As String
        Get
            Return Me._Location
        End Get
        Set(ByVal value As String)
            Me._Location = value
        End Set
    End Property
    <DataMember()>
    Public Property PostalCode() As String
        Get
            Return Me._PostalCode
        End Get
        Set(ByVal value As String)
            Me._PostalCode = value
        End Set
    End Property
    <DataMember()>
    Public Property Telephone() As String
        Get
            Return Me._Telephone
        End Get
        Set(ByVal value As String)
            Me._Telephone = value
        End Set
    End Property
    <DataMember()>
    Public Property Email() As String
        Get
            Return Me._Email
        End Get
        Set(ByVal value As String)
            Me._Email = value
        End Set
    End Property
    <DataMember()>
    Public Property Country_Code() As String
        Get
            Return Me._Country_Code
        End Get
        Set(ByVal value As String)
            Me._Country_Code = value
        End Set
    End Property
    <DataMember()>
    Public Property Observation() As String
        Get
            Return Me._Observation
        End Get
        Set(ByVal value As String)
            Me._Observation = value
        End Set
    End Property
    ''' <summary>
    ''' The response reflects only the insert: Status True with "OK" when InsertInvoiceData returns
    ''' True, False with "Not OK" when it returns False, and False with the exception's message if
    ''' mapping or insert throws. An empty list still goes to InsertInvoiceData and still starts the
    ''' header update.
    ''' </summary>
    Public Function UpdateInvoiceData(ByVal lstInvoiceData As List(Of InvoiceData)) As InvoiceDataResponse
        Dim _response As New InvoiceDataResponse
        Try
            Dim lstPI_Erp_InvoiceDatas As New List(Of PI_Erp_InvoiceData)
            Dim dlInvoiceData As New DLInvoiceData
            ' The invoice date is moved forward one hour before it is stored, so 10:00 is
            ' stored as 11:00; a nil date stays nil. ID is not copied.
            lstPI_Erp_InvoiceDatas = lstInvoiceData.Select(Function(_getPI_Erp_InvoiceData) New PI_Erp_InvoiceData With {.ERP_Invoice_Number = _getPI_Erp_InvoiceData.ERP_Invoice_Number, .ProInspectorInvoiceId = _getPI_Erp_InvoiceData.ProInspectorInvoiceId, .InvoiceDate = _getPI_Erp_InvoiceData.InvoiceDate?.AddHours(1), .DocType = _getPI_Erp_InvoiceData.DocType, .DocumentCompany = _getPI_Erp_InvoiceData.DocumentCompany, .CertificationNumber = _getPI_Erp_InvoiceData.CertificationNumber, .HashCode = _getPI_Erp_InvoiceData.HashCode, .VAT = _getPI_Erp_InvoiceData.VAT, .TaxableAmount = _getPI_Erp_InvoiceData.TaxableAmount, .GrossAmount = _getPI_Erp_InvoiceData.GrossAmount, .TaxAmount = _getPI_Erp_InvoiceData.TaxAmount, .ArticleDescription = _getPI_Erp_InvoiceData.ArticleDescription, .Legal_Number = _getPI_Erp_InvoiceData.Legal_Number, .ClientNIF = _getPI_Erp_InvoiceData.ClientNIF, .Erp_ClientName = _getPI_Erp_InvoiceData.Erp_ClientName, .Erp_ClientCode = _getPI_Erp_InvoiceData.Erp_ClientCode, .Erp_AddressCode = _getPI_Erp_InvoiceData.Erp_AddressCode, .ClientAddress = _getPI_Erp_InvoiceData.ClientAddress, .DoorNo = _getPI_Erp_InvoiceData.DoorNo, .Floor = _getPI_Erp_InvoiceData.Floor, .Block = _getPI_Erp_InvoiceData.Block, .Location = _getPI_Erp_InvoiceData.Location, .PostalCode = _getPI_Erp_InvoiceData.PostalCode, .Telephone = _getPI_Erp_InvoiceData.Telephone, .Email = _getPI_Erp_InvoiceData.Email, .Country_Code = _getPI_Erp_InvoiceData.Country_Code, .Observation = _getPI_Erp_InvoiceData.Observation}).ToList
            If dlInvoiceData.InsertInvoiceData(lstPI_Erp_InvoiceDatas) Then
                _response.Status = True
                _response.Message = "OK"
            Else
                _response.Status = False
                _response.Message = "Not OK"
            End If
            ' The header update starts whatever the insert returned, because it works from every
            ' row already in the table. BeginInvoke runs it on a thread-pool thread and the
            ' response is returned without waiting, so it may still be running after the caller
            ' has its answer.
            Dim dlcUpdateDocument As New dlcUpdateDocumentHeader(AddressOf UpdateDocumentHeader)
            ' No callback or state is passed, so any error inside UpdateDocumentHeader surfaces
            ' only through its own catch and Logger.ErrorLog.
            dlcUpdateDocument.BeginInvoke(Nothing, Nothing)
            Return _response
        Catch ex As Exception
            _response.Status = False
            _response.Message = ex.Message
            Return _response
        End Try

    End Function
    ''' <summary>
    ''' For each stored row with a ProInspectorInvoiceId, that ID selects a document header, a
    ''' staging record and a transaction. A row with no ID or no matching header is skipped and
    ''' stays in the table, so a later run picks it up again. Any exception stops the loop and is
    ''' logged, so rows already handled stay updated and deleted, the rest wait for the next run,
    ''' and the cleanup after the loop is skipped.
    ''' </summary>
    Private Sub UpdateDocumentHeader()
        Try

            Dim dataContext As New BrareVio
            Dim blDocHeader As New BLDocumentHeader
            Dim blScheduleActivity As New BLTransaction
            Dim staging As New BLStaging

            Dim exportLog As String = String.Empty
            Dim dlerpInvoiceData As List(Of PI_Erp_InvoiceData)

            ' Loads the entire table into memory, so rows left over from earlier calls are handled
            ' together with the new ones.
            dlerpInvoiceData = dataContext.PI_Erp_InvoiceDatas.Select(Function(a) a).ToList()


            For Each dlerp As PI_Erp_InvoiceData In dlerpInvoiceData

                If Not dlerp.ProInspectorInvoiceId Is Nothing Then

                    ' A fresh instance is needed to call the lookup, and the result replaces it;
                    ' Nothing means there is no header for that inspection.
                    blDocHeader = New BLDocumentHeader
                    blDocHeader = blDocHeader.GetDocumentHeaderByInspectionId(dlerp.ProInspectorInvoiceId.Value)
                    If Not blDocHeader Is Nothing Then

                        blDocHeader.dbERP_Invoice_Number = dlerp.ERP_Invoice_Number
                        ' Legal_Number goes into dbDocumentId and HashCode into dbDocRef, while
                        ' TaxableAmount, TaxAmount and GrossAmount fill the net, VAT and total
                        ' values.
                        blDocHeader.dbDocumentId = dlerp.Legal_Number
                        ' The date copied here is the stored one, already an hour later than the
                        ' value UpdateInvoiceData received.
                        blDocHeader.dbInvoiceDate = dlerp.InvoiceDate
                        blDocHeader.dbDocType = dlerp.DocType
                        blDocHeader.dbCertificationNumber = dlerp.CertificationNumber
                        blDocHeader.dbDocRef = dlerp.HashCode
                        blDocHeader.dbNetValue = dlerp.TaxableAmount
                        blDocHeader.dbVATValue = dlerp.TaxAmount
                        blDocHeader.dbTotalValue = dlerp.GrossAmount
                        blDocHeader.dbArticleDescription = dlerp.ArticleDescription
                        ' Sets posting status "C" together with a dbPostingCompletedOn time taken
                        ' from BaseBusiness.GetCurrentDateTime.
                        blDocHeader.dbPostingStatus = "C"
                        blDocHeader.dbPostingCompletedOn = BaseBusiness.GetCurrentDateTime(Date.MinValue, 0)

                        ' The return of SaveOrUpdateDocumentHeader replaces dbId; only a value
                        ' above 0 lets the staging flag and the row deletion go ahead.
                        blDocHeader.dbId = blDocHeader.SaveOrUpdateDocumentHeader(blDocHeader)

                        If blDocHeader.dbId > 0 Then
                            staging = New BLStaging
                            ' Staging is looked up by the same ProInspectorInvoiceId, passed as a
                            ' schedule ID; if none is found, the row is still deleted.
                            staging = staging.GetStagingByScheduleId(dlerp.ProInspectorInvoiceId.Value)
                            If Not staging Is Nothing Then
                                staging.dbIsInvoiceUpdated = True
                                'update staging table
                                staging.UpdateStaging(staging)
                            End If



                            ' Deleting only after a successful header save keeps a row whose save
                            ' returned 0 or less in the table for the next run. DeleteInvoiceData
                            ' rethrows any error, which ends the loop.
                            DeleteInvoiceData(dlerp.ID)


                        End If
                        ' This sits outside the dbId check, so it runs for every row with a
                        ' matching header even when the header save returned 0 or less. Such a row
                        ' is not deleted, so its transaction is updated again on the next run.
                        Dim transaction As New BLTransaction
                        transaction = transaction.GetTransactionByEmployee(dlerp.ProInspectorInvoiceId.Value, 0)
                        ' A row without a GrossAmount leaves the transaction's value as it is.
                        If Not transaction Is Nothing AndAlso dlerp.GrossAmount.HasValue Then
                            transaction.dbTransactionValue = dlerp.GrossAmount.Value
                            ' The same exportLog variable, empty at the start, is passed for every
                            ' row in the loop.
                            transaction.dbID = transaction.SaveOrUpdateTransacrions(transaction, exportLog)
                        End If

                    End If
                End If
            Next
            'Delete Staging for Accrual completed schedule
            staging = New BLStaging
            ' Runs once after all rows, and only when the loop finishes without an exception.
            staging.DeleteStagingTransactionCompleted()

        Catch ex As Exception
            WELMERIA.Utilities.Logger.ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once DLInvoiceData.DeleteInvoiceData finishes and never returns False, since
    ''' any failure is thrown again to the caller.
    ''' </summary>
    Public Function DeleteInvoiceData(ByVal id As Long) As Boolean
        Try
            Dim dLInvoiceData As New DLInvoiceData
            dLInvoiceData.DeleteInvoiceData(id)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Signature matching UpdateDocumentHeader, with no arguments and no result, used so that
    ''' UpdateInvoiceData can start it with BeginInvoke.
    ''' </summary>
    Public Delegate Sub dlcUpdateDocumentHeader()

End Class
''' <summary>
''' Result of UpdateInvoiceData, sent back over the data contract.
''' </summary>
<DataContract()>
Public Class InvoiceDataResponse

    Private _status As Boolean
    Private _message As String

    Public Sub New()
        MyBase.New()


    End Sub

    ''' <summary>
    ''' Required on deserialization; True means the insert reported success, and False means it
    ''' reported failure or an exception was caught.
    ''' </summary>
    <DataMember(IsRequired:=True)>
    Public Property Status() As Boolean
        Get
            Return Me._status
        End Get
        Set(ByVal value As Boolean)
            Me._status = value
        End Set
    End Property
    ''' <summary>
    ''' Holds "OK", "Not OK", or the caught exception's message, as set by UpdateInvoiceData.
    ''' </summary>
    <DataMember()>
    Public Property Message() As String
        Get
            Return Me._message
        End Get
        Set(ByVal value As String)
            Me._message = value
        End Set
    End Property

End Class
