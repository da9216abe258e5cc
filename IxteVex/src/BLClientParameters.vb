' Holds one client's settings as data-contract members: mostly nullable flags, plus some text,
' integer and enum values. It also offers a lookup that loads those settings for the
' installation's own client. The nullable flags let a setting that was never stored be told apart
' from an explicit False. GetClientParameters hands both steps of the lookup to BLClients: first
' it finds the client id, then it loads that client's row.
Imports BralaVex
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLClientParameters
    Inherits BaseBusiness

    ''' <summary>
    ''' Backing field for dbCreateOfflineInspection. Its name differs from the property's, and only
    ''' the property is serialized, under the property's name.
    ''' </summary>
    Private _dbCreateInspection As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbCreateOfflineInspection As Nullable(Of Boolean)
        Get
            Return _dbCreateInspection
        End Get
        Set(value As Nullable(Of Boolean))
            _dbCreateInspection = value
        End Set
    End Property

    <DataMember()>
    Public Property dbMobileTicketPrinting As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbSendPDFReport As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbIsDistributorManadatory As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbCreateInspectionInOnline As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbCreateQuickInspectionInOnline As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbCreateQuickInspectionInOffline As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbShowUnscheduledItems As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbApplyDefaultAnswers As Nullable(Of Boolean)

    ''' <summary>
    ''' The string settings are not checked or trimmed here and may be Nothing when unset.
    ''' </summary>
    <DataMember()>
    Public Property dbNIFCountryCode As String

    <DataMember()>
    Public Property dbNIFService_Url As String

    <DataMember()>
    Public Property dbPrint_Ref1 As String

    <DataMember()>
    Public Property dbPrint_Ref2 As String

    <DataMember()>
    Public Property dbPrint_Ref3 As String

    <DataMember()>
    Public Property dbImportData As String

    <DataMember()>
    Public Property dbUpdateClientInfoTo_Erp As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbInspectionCustomer As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbInvoicingCustomer As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbInspAllocation As String

    <DataMember()>
    Public Property ClientCode As String

    ''' <summary>
    ''' Nullable, so a missing format reaches callers as Nothing rather than 0.
    ''' </summary>
    <DataMember()>
    Public Property dbTicketPrintingFormat As Nullable(Of Integer)

    <DataMember()>
    Public Property dbERPSearch As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbManageDelegations As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbEnableObjectValidity As Nullable(Of Boolean)

    <DataMember()>
    Public Property dbObjectValidityIntervals As String

    <DataMember()>
    Public Property dbObjectValidityIntervalType As String

    <DataMember()>
    Public Property dbValidityRemindDays As Nullable(Of Integer)

    <DataMember()>
    Public Property dbTimeZone As String

    <DataMember()>
    Public Property dbTicketTemplate As String

    <DataMember()>
    Public Property dbERP_CurrencyCode As String

    <DataMember()>
    Public Property dbIsEnableERPTransactionProcess As Nullable(Of Boolean)

    ''' <summary>
    ''' Parameters of the client this installation is set up for (the client of the setup row).
    ''' Nothing when that client does not exist.
    ''' </summary>
    Public Function GetClientParameters() As BLClientParameters
        Dim objClients As New BLClients
        ' GetClientID and GetDataByClientid run on the same BLClients instance, id first. The id
        ' is passed straight on without a check.
        Return objClients.GetDataByClientid(objClients.GetClientID())
    End Function

    ''' <summary>
    ''' Only KEY_INVOICE is given a value explicitly. CUSTOM_INVOICE and TEST_INVOICE follow on as 2
    ''' and 3, so inserting a member between them would renumber the ones after it.
    ''' </summary>
    Public Enum InvoiceType
        KEY_INVOICE = 1
        CUSTOM_INVOICE
        TEST_INVOICE
    End Enum

End Class
