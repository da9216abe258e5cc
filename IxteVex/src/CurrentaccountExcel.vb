' Holds one current-account row for a spreadsheet export. The row covers the transaction date and
' code, the parties involved, invoice and payment details, money amounts and pricing. Every
' property passes straight through to a private field with no validation, so a caller reads back
' exactly what it assigned, including Nothing for the string fields. A few property names differ
' from the fields they use. The two balance properties turn a nullable public value into a
' non-nullable field, which changes what an unset value reads back as.
Imports System.Runtime.Serialization

Public Class CurrentaccountExcel
    Private _dbCode As String
    ''' <summary>
    ''' Nullable, so a row can carry no transaction date at all. Unlike PaidDate, this is a real
    ''' date value, and the reader must format it itself.
    ''' </summary>
    Private _dbTransactionDate As Nullable(Of DateTime)

    Private _scheduleNumber As String
    Private _dbEmployeeName As String

    ''' <summary>
    ''' Backs TradingCompany, not a property of the same name, so setting TradingCompany writes
    ''' here.
    ''' </summary>
    Private _DistributorName As String
    <DataMember()>
    Public Property dbTransactionDate As Nullable(Of DateTime)

        Get
            Return _dbTransactionDate
        End Get
        Set(value As Nullable(Of DateTime))
            _dbTransactionDate = value
        End Set
    End Property
    <DataMember()>
    Public Property dbCode As String
        Get
            Return _dbCode
        End Get
        Set(value As String)
            _dbCode = value
        End Set
    End Property
    <DataMember()>
    Public Property TradingCompany As String
        Get
            Return _DistributorName
        End Get
        Set(value As String)
            _DistributorName = value
        End Set
    End Property
    ''' <summary>
    ''' Backs ContactName, which reads and writes _MorcadoPor.
    ''' </summary>
    Private _MorcadoPor As String
    <DataMember()>
    Public Property ContactName As String
        Get
            Return _MorcadoPor
        End Get
        Set(value As String)
            _MorcadoPor = value
        End Set
    End Property

    <DataMember()>
    Public Property ScheduleNumber As String
        Get
            Return _scheduleNumber
        End Get
        Set(value As String)
            _scheduleNumber = value
        End Set
    End Property
    <DataMember()>
    Public Property dbEmployeeName As String
        Get
            Return _dbEmployeeName
        End Get
        Set(value As String)
            _dbEmployeeName = value
        End Set
    End Property
    Private _dbDescription As String

    <DataMember()>
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    Private _invoiceName As String
    Private _invoiceAddress As String
    Private _PaymentMethod As String
    ''' <summary>
    ''' Read and written through dbPaymentMethodReference rather than through a property named after
    ''' the field.
    ''' </summary>
    Private _PaymentReference As String
    Private _invoiceNumber As String
    <DataMember()>
    Public Property InvoiceName As String
        Get
            Return _invoiceName
        End Get
        Set(value As String)
            _invoiceName = value
        End Set
    End Property
    <DataMember()>
    Public Property InvoiceAddress As String
        Get
            Return _invoiceAddress
        End Get
        Set(value As String)
            _invoiceAddress = value
        End Set
    End Property
    <DataMember()>
    Public Property InvoiceNumber As String
        Get
            Return _invoiceNumber
        End Get
        Set(value As String)
            _invoiceNumber = value
        End Set
    End Property
    <DataMember()>
    Public Property PaymentMethod As String
        Get
            Return _PaymentMethod
        End Get
        Set(value As String)
            _PaymentMethod = value
        End Set
    End Property
    <DataMember()>
    Public Property dbPaymentMethodReference As String
        Get
            Return _PaymentReference
        End Get
        Set(value As String)
            _PaymentReference = value
        End Set
    End Property
    Private _dbDocumentNumber As String
    <DataMember()>
    Public Property dbDocumentNumber As String
        Get
            Return _dbDocumentNumber
        End Get
        Set(value As String)
            _dbDocumentNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Non-nullable, so a row that never sets this reads 0 rather than an empty value. The same
    ''' holds for _dbPaidValue.
    ''' </summary>
    Private _dbTransactionValue As Decimal
    <DataMember()>
    Public Property dbTransactionValue As Decimal
        Get
            Return _dbTransactionValue
        End Get
        Set(value As Decimal)
            _dbTransactionValue = value
        End Set
    End Property

    Private _dbPaidValue As Decimal
    <DataMember()>
    Public Property dbPaidValue As Decimal
        Get
            Return _dbPaidValue
        End Get
        Set(value As Decimal)
            _dbPaidValue = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain Decimal although BalanceValue is Nullable. Assigning Nothing goes through
    ''' GetValueOrDefault and stores 0, and the getter widens the field back, so BalanceValue never
    ''' returns Nothing. For example, setting BalanceValue = Nothing and then reading it gives 0,
    ''' not an empty value.
    ''' </summary>
    Private _dbBalanceValue As Decimal
    <DataMember()>
    Public Property BalanceValue As Nullable(Of Decimal)
        Get
            Return _dbBalanceValue
        End Get
        Set(value As Nullable(Of Decimal))
            _dbBalanceValue = value.GetValueOrDefault()
        End Set
    End Property

    ''' <summary>
    ''' Same rule as _dbBalanceValue: Nothing is stored as 0, so ActualBalanceValue always reads
    ''' back a number.
    ''' </summary>
    Private _dbActualBalanceValue As Decimal
    <DataMember()>
    Public Property ActualBalanceValue As Nullable(Of Decimal)
        Get
            Return _dbActualBalanceValue
        End Get
        Set(value As Nullable(Of Decimal))
            _dbActualBalanceValue = value.GetValueOrDefault()
        End Set
    End Property
    Private _Paidtype As String
    <DataMember()>
    Public Property Paidtype As String
        Get
            Return _Paidtype
        End Get
        Set(value As String)
            _Paidtype = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so no date parsing or formatting happens here. The value appears exactly as
    ''' the caller built it.
    ''' </summary>
    Private _PaidDate As String
    <DataMember()>
    Public Property PaidDate As String
        Get
            Return _PaidDate
        End Get
        Set(value As String)
            _PaidDate = value
        End Set
    End Property
    Private _Paidby As String
    <DataMember()>
    Public Property Paidby As String
        Get
            Return _Paidby
        End Get
        Set(value As String)
            _Paidby = value
        End Set
    End Property
    ''' <summary>
    ''' dbPrice, dbVATPercent and TotalValue keep Nothing as Nothing, unlike the balance pair.
    ''' </summary>
    Private _dbPrice As Nullable(Of Decimal)
    <DataMember()>
    Public Property dbPrice As Nullable(Of Decimal)
        Get
            Return _dbPrice
        End Get
        Set(value As Nullable(Of Decimal))
            _dbPrice = value
        End Set
    End Property
    Private _dbVATPercent As Nullable(Of Decimal)
    <DataMember()>
    Public Property dbVATPercent As Nullable(Of Decimal)
        Get
            Return _dbVATPercent
        End Get
        Set(value As Nullable(Of Decimal))
            _dbVATPercent = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as assigned. Nothing in this class computes it from dbPrice and dbVATPercent, so the
    ''' three values only agree if the caller keeps them consistent.
    ''' </summary>
    Private _TotalValue As Nullable(Of Decimal)
    <DataMember()>
    Public Property TotalValue As Nullable(Of Decimal)
        Get
            Return _TotalValue
        End Get
        Set(value As Nullable(Of Decimal))
            _TotalValue = value
        End Set
    End Property
End Class
