' A data-carrying class derived from BaseBusiness, where every instance value sits in a private
' field behind a plain get/set property. DataContractSerializer moves values through the
' properties marked as data members, while the Serializable attribute lets field-based formatters
' copy the private fields directly. No property here derives its value from another, and no setter
' validates or transforms its input, so totals, balances and flags hold exactly what callers
' assign. The constructor fixes a few starting values, and the shared per-thread RunningTotal is
' left entirely to callers.
Imports System.Data.Linq
Imports System.Data.SqlClient

<Serializable()>
<System.Runtime.Serialization.DataContract()>
Partial Public Class BLTransaction
    Inherits BaseBusiness
    ''' <summary>
    ''' Shared by every instance, one value per thread, so requests served side by side keep their
    ''' own total; each listing sets it before it adds to it. DataContractSerializer skips shared
    ''' fields, so it never travels with a record. The constructor does not reset it. It is
    ''' separate from the per-instance Runningtot and RunningTotCal.
    ''' </summary>
    <ThreadStatic()> Public Shared RunningTotal As Decimal?
    ''' <summary>
    ''' Runs only when code calls New. DataContractSerializer builds instances without calling
    ''' constructors, so a deserialized record gets these starting values only from the incoming
    ''' data, and any field it lacks stays at its CLR default.
    ''' </summary>
    Sub New()
        _dbID_PI_ChecklistExecution = Nothing
        _dbID_PI_Entity = Nothing
        _dbAgendamentorId_DormeVelAgendamentor = Nothing
        ' Assigning Nothing to a nullable field leaves it with no value, the same state it has
        ' before the constructor body runs.
        _dbID_PI_PaymentMethod = Nothing     'Nullable Type
        ' This is the one field the constructor sets to a non-default value, so a record built
        ' with New reports an empty document number rather than Nothing. A deserialized record
        ' whose data has no dbDocumentNumber element still holds Nothing, so callers reading it
        ' should handle both.
        _dbDocumentNumber = String.Empty
    End Sub

#Region "Public Properties"
    ''' <summary>
    ''' Non-nullable, so a record that was never given a key reads 0, and "not set" cannot be told
    ''' apart from a key of 0 by testing for Nothing.
    ''' </summary>
    Private _dbID As Long
    ''' <summary>
    ''' DataMember without a Name makes the property name the element name, so renaming a property
    ''' changes the serialized contract. Without an Order, DataContractSerializer writes base class
    ''' members first and then this class's members in alphabetical order.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID As Long
        Get
            Return _dbID
        End Get
        Set(value As Long)
            _dbID = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a record can carry no total at all, which serializes as nil rather than 0.
    ''' Nothing in this class fills it from RunningTotal or RunningTotCal.
    ''' </summary>
    Private _Runningtot As Decimal?
    <System.Runtime.Serialization.DataMember()> _
    Public Property Runningtot As Decimal?
        Get
            Return _Runningtot
        End Get
        Set(value As Decimal?)
            _Runningtot = value
        End Set
    End Property

    ''' <summary>
    ''' Left as Nothing by the constructor, so a record with no checklist execution link keeps no
    ''' value instead of 0.
    ''' </summary>
    Private _dbID_PI_ChecklistExecution As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_ChecklistExecution As Long?
        Get
            Return _dbID_PI_ChecklistExecution
        End Get
        Set(value As Long?)
            _dbID_PI_ChecklistExecution = value
        End Set
    End Property

    Private _dbID_PI_Entity As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_Entity As Long?
        Get
            Return _dbID_PI_Entity
        End Get
        Set(value As Long?)
            _dbID_PI_Entity = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the nullable ID_PI_ keys beside it, this one is a plain Long, so an unassigned record
    ''' reads 0 here and serializes 0, never nil.
    ''' </summary>
    Private _dbID_PI_TransactionType As Long
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_TransactionType As Long
        Get
            Return _dbID_PI_TransactionType
        End Get
        Set(value As Long)
            _dbID_PI_TransactionType = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer, not a Long like the other ID fields, and non-nullable, so an unassigned record
    ''' reads 0.
    ''' </summary>
    Private _dbEmployeeId_ch_tblemployeebasics As Integer
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeId_ch_tblemployeebasics As Integer
        Get
            Return _dbEmployeeId_ch_tblemployeebasics
        End Get
        Set(value As Integer)
            _dbEmployeeId_ch_tblemployeebasics = value
        End Set
    End Property


    Private _dbDescription As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDescription As String
        Get
            Return _dbDescription
        End Get
        Set(value As String)
            _dbDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Stores any Short as given, from -32768 to 32767, with no check that it is a sign-like value
    ''' such as 1 or -1.
    ''' </summary>
    Private _dbAccountSign As Short
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbAccountSign As Short
        Get
            Return _dbAccountSign
        End Get
        Set(value As Short)
            _dbAccountSign = value
        End Set
    End Property

    Private _dbCode As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCode As String
        Get
            Return _dbCode
        End Get
        Set(value As String)
            _dbCode = value
        End Set
    End Property

    ''' <summary>
    ''' Non-nullable Decimal, so a fresh record reads 0 and serializes 0, whereas the nullable
    ''' BalanceValue on the same record serializes as nil.
    ''' </summary>
    Private _dbTransactionValue As Decimal
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTransactionValue As Decimal
        Get
            Return _dbTransactionValue
        End Get
        Set(value As Decimal)
            _dbTransactionValue = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separately from dbTransactionValue. Setting this does not change any balance property.
    ''' </summary>
    Private _dbPaidValue As Decimal
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPaidValue As Decimal
        Get
            Return _dbPaidValue
        End Get
        Set(value As Decimal)
            _dbPaidValue = value
        End Set
    End Property

    ''' <summary>
    ''' Not computed here from the transaction and paid values: with dbTransactionValue 100 and
    ''' dbPaidValue 40, BalanceValue stays Nothing until a caller assigns it, for example 60.
    ''' </summary>
    Private _balanceValue As Decimal?
    <System.Runtime.Serialization.DataMember()> _
   Public Property BalanceValue As Decimal?
        Get
            Return _balanceValue
        End Get
        Set(value As Decimal?)
            _balanceValue = value
        End Set
    End Property
    ''' <summary>
    ''' A second, independent balance value. Nothing here keeps it equal to or related to
    ''' BalanceValue.
    ''' </summary>
    Private _actualBalanceValue As Decimal?
    <System.Runtime.Serialization.DataMember()> _
   Public Property ActualBalanceValue As Decimal?
        Get
            Return _actualBalanceValue
        End Get
        Set(value As Decimal?)
            _actualBalanceValue = value
        End Set
    End Property
    ''' <summary>
    ''' A per-instance nullable total, separate from Runningtot. It is never filled automatically,
    ''' so it stays Nothing unless assigned.
    ''' </summary>
    Private _RunningTotCal As Decimal?
    <System.Runtime.Serialization.DataMember()> _
   Public Property RunningTotCal As Decimal?
        Get
            Return _RunningTotCal
        End Get
        Set(value As Decimal?)
            _RunningTotCal = value
        End Set
    End Property
    Private _dbDocumentNumber As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbDocumentNumber As String
        Get
            Return _dbDocumentNumber
        End Get
        Set(value As String)
            _dbDocumentNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so Nothing marks a record with no transaction date, and it serializes as nil.
    ''' </summary>
    Private _dbTransactionDate As Date?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbTransactionDate As Date?
        Get
            Return _dbTransactionDate
        End Get
        Set(value As Date?)
            _dbTransactionDate = value
        End Set
    End Property

    ''' <summary>
    ''' The audit fields from here to dbModifiedDate are all nullable, and none is stamped by this
    ''' class, so they stay Nothing until a caller sets them.
    ''' </summary>
    Private _dbCreatedDeviceId As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDeviceId As Long?
        Get
            Return _dbCreatedDeviceId
        End Get
        Set(value As Long?)
            _dbCreatedDeviceId = value
        End Set
    End Property

    Private _dbModifiedDeviceId As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDeviceId As Long?
        Get
            Return _dbModifiedDeviceId
        End Get
        Set(value As Long?)
            _dbModifiedDeviceId = value
        End Set
    End Property

    Private _dbCreatedUserId As Integer?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedUserId As Integer?
        Get
            Return _dbCreatedUserId
        End Get
        Set(value As Integer?)
            _dbCreatedUserId = value
        End Set
    End Property

    Private _dbCreatedDate As Date?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbCreatedDate As Date?
        Get
            Return _dbCreatedDate
        End Get
        Set(value As Date?)
            _dbCreatedDate = value
        End Set
    End Property

    Private _dbModifiedUserId As Integer?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedUserId As Integer?
        Get
            Return _dbModifiedUserId
        End Get
        Set(value As Integer?)
            _dbModifiedUserId = value
        End Set
    End Property

    Private _dbModifiedDate As Date?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbModifiedDate As Date?
        Get
            Return _dbModifiedDate
        End Get
        Set(value As Date?)
            _dbModifiedDate = value
        End Set
    End Property


    Private _deviceUDID As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property DeviceUDID As String
        Get
            Return _deviceUDID
        End Get
        Set(value As String)
            _deviceUDID = value
        End Set
    End Property

    ''' <summary>
    ''' Only a stored flag. No setter in this class checks it, so setting it to True does not stop
    ''' other properties from being changed.
    ''' </summary>
    Private _isReadOnly As Boolean
    <System.Runtime.Serialization.DataMember()> _
    Public Property IsReadOnly As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    Private _scheduleNumber As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property ScheduleNumber As String
        Get
            Return _scheduleNumber
        End Get
        Set(value As String)
            _scheduleNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Left as Nothing by the constructor, like the other optional link keys.
    ''' </summary>
    Private _dbAgendamentorId_DormeVelAgendamentor As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbAgendamentorId_DormeVelAgendamentor As Long?
        Get
            Return _dbAgendamentorId_DormeVelAgendamentor
        End Get
        Set(value As Long?)
            _dbAgendamentorId_DormeVelAgendamentor = value
        End Set
    End Property

    Private _dbEmployeeName As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbEmployeeName As String
        Get
            Return _dbEmployeeName
        End Get
        Set(value As String)
            _dbEmployeeName = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets this nullable key to Nothing. PaymentMethod and
    ''' dbPaymentMethodReference are separate text properties that nothing here keeps in step with
    ''' this key.
    ''' </summary>
    Private _dbID_PI_PaymentMethod As Long?
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbID_PI_PaymentMethod As Long?
        Get
            Return _dbID_PI_PaymentMethod
        End Get
        Set(value As Long?)
            _dbID_PI_PaymentMethod = value
        End Set
    End Property

    Private _paymentMethod As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property PaymentMethod As String
        Get
            Return _paymentMethod
        End Get
        Set(value As String)
            _paymentMethod = value
        End Set
    End Property

    Private _dbPaymentMethodReference As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property dbPaymentMethodReference As String
        Get
            Return _dbPaymentMethodReference
        End Get
        Set(value As String)
            _dbPaymentMethodReference = value
        End Set
    End Property

    Private _invoiceNumber As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property InvoiceNumber As String
        Get
            Return _invoiceNumber
        End Get
        Set(value As String)
            _invoiceNumber = value
        End Set
    End Property

    Private _tradingCompany As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property TradingCompany As String
        Get
            Return _tradingCompany
        End Get
        Set(value As String)
            _tradingCompany = value
        End Set
    End Property

    Private _contactName As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property ContactName As String
        Get
            Return _contactName
        End Get
        Set(value As String)
            _contactName = value
        End Set
    End Property

    Private _invoiceName As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property InvoiceName As String
        Get
            Return _invoiceName
        End Get
        Set(value As String)
            _invoiceName = value
        End Set
    End Property

    Private _invoiceAddress As String
    <System.Runtime.Serialization.DataMember()> _
    Public Property InvoiceAddress As String
        Get
            Return _invoiceAddress
        End Get
        Set(value As String)
            _invoiceAddress = value
        End Set
    End Property

    ''' <summary>
    ''' A stored flag only. No member of this class acts on its value.
    ''' </summary>
    Private _enabledDelete As Boolean
    <System.Runtime.Serialization.DataMember()> _
   Public Property EnabledDelete As Boolean
        Get
            Return _enabledDelete
        End Get
        Set(value As Boolean)
            _enabledDelete = value
        End Set
    End Property

    ''' <summary>
    ''' These backing fields are declared as a group ahead of their properties. _ReceivedFileName is
    ''' exposed much later as dbReceivedFileName, and _IsDistributor as IsDistributorPresent, so the
    ''' field name and the serialized name differ for both.
    ''' </summary>
    Private _ReceivedFileName As String
    Private _Paidtype As String
    ''' <summary>
    ''' Held as text, unlike the Date? transaction date. Any string is stored without parsing, so
    ''' callers must not assume it holds a valid date.
    ''' </summary>
    Private _PaidDate As String
    Private _Paidby As String
    Private _DistributorEmail As String
    Private _IsValidDistributor As Boolean
    Private _IsDistributor As Boolean
    ''' <summary>
    ''' Despite the Is prefix, this holds a nullable date rather than a Boolean. Nothing means no
    ''' value was recorded.
    ''' </summary>
    Private _IsDistributorEmailedDate As Date?
    <System.Runtime.Serialization.DataMember()>
    Public Property Paidtype As String
        Get
            Return _Paidtype
        End Get
        Set(value As String)
            _Paidtype = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property PaidDate As String
        Get
            Return _PaidDate
        End Get
        Set(value As String)
            _PaidDate = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property Paidby As String
        Get
            Return _Paidby
        End Get
        Set(value As String)
            _Paidby = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property DistributorEmail As String
        Get
            Return _DistributorEmail
        End Get
        Set(value As String)
            _DistributorEmail = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property IsValidDistributor As Boolean
        Get
            Return _IsValidDistributor
        End Get
        Set(value As Boolean)
            _IsValidDistributor = value
        End Set
    End Property

    <System.Runtime.Serialization.DataMember()>
    Public Property IsDistributorEmailedDate As Date?
        Get
            Return _IsDistributorEmailedDate
        End Get
        Set(value As Date?)
            _IsDistributorEmailedDate = value
        End Set
    End Property
    ''' <summary>
    ''' The serialized element is IsDistributorPresent, while the value lives in _IsDistributor, so
    ''' a rename on either side must keep the pair matched.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property IsDistributorPresent As Boolean
        Get
            Return _IsDistributor
        End Get
        Set(value As Boolean)
            _IsDistributor = value
        End Set
    End Property


    ''' <summary>
    ''' The address parts from here to PostalCode are stored as separate strings. No member here
    ''' joins them or checks them against the invoice address fields.
    ''' </summary>
    Private _address As String
    <System.Runtime.Serialization.DataMember()>
   Public Property Address() As String
        Get
            Return _address
        End Get
        Set(ByVal vAddress As String)
            _address = vAddress
        End Set
    End Property

    Private _doorNo As String
    <System.Runtime.Serialization.DataMember()>
   Public Property DoorNo() As String
        Get
            Return _doorNo
        End Get
        Set(ByVal vDoorNo As String)
            _doorNo = vDoorNo
        End Set
    End Property

    Private _floor As String
    <System.Runtime.Serialization.DataMember()>
   Public Property Floor() As String
        Get
            Return _floor
        End Get
        Set(ByVal vFloor As String)
            _floor = vFloor
        End Set
    End Property

    Private _block As String
    <System.Runtime.Serialization.DataMember()>
   Public Property Block() As String
        Get
            Return _block
        End Get
        Set(ByVal vBlock As String)
            _block = vBlock
        End Set
    End Property

    Private _location As String
    <System.Runtime.Serialization.DataMember()>
   Public Property Location() As String
        Get
            Return _location
        End Get
        Set(ByVal vLocation As String)
            _location = vLocation
        End Set
    End Property

    Private _postalCode As String
    <System.Runtime.Serialization.DataMember()>
   Public Property PostalCode() As String
        Get
            Return _postalCode
        End Get
        Set(ByVal vPostalCode As String)
            _postalCode = vPostalCode
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a price can be absent, and that serializes as nil rather than 0.
    ''' </summary>
    Private _dbPrice As Decimal?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbPrice As Decimal?
        Get
            Return _dbPrice
        End Get
        Set(ByVal value As Decimal?)
            _dbPrice = value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of dbPrice: with a price of 100 and a VAT percent of 23, no property
    ''' here becomes 123 unless a caller assigns it.
    ''' </summary>
    Private _dbVATPercent As Decimal?
    <System.Runtime.Serialization.DataMember()>
    Public Property dbVATPercent As Decimal?
        Get
            Return _dbVATPercent
        End Get
        Set(ByVal value As Decimal?)
            _dbVATPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Not derived from dbPrice or dbVATPercent. It stays Nothing until set, even when both of
    ''' those hold values.
    ''' </summary>
    Private _TotalValue As Decimal?
    <System.Runtime.Serialization.DataMember()>
    Public Property TotalValue As Decimal?
        Get
            Return _TotalValue
        End Get
        Set(ByVal value As Decimal?)
            _TotalValue = value
        End Set
    End Property

    Private _employeeBasic_SalesMan As String
    <System.Runtime.Serialization.DataMember()>
    Public Property EmployeeBasic_SalesMan As String
        Get
            Return _employeeBasic_SalesMan
        End Get
        Set(value As String)
            _employeeBasic_SalesMan = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes _ReceivedFileName, declared in the group of fields above. Its data member
    ''' name, dbReceivedFileName, carries the db prefix that the field lacks.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property dbReceivedFileName As String
        Get
            Return _ReceivedFileName
        End Get
        Set(value As String)
            _ReceivedFileName = value
        End Set
    End Property

    ''' <summary>
    ''' A plain Boolean, so a fresh record reads False, and nothing here ties it to InvoiceNumber
    ''' being filled.
    ''' </summary>
    Private _isInvoiced As Boolean
    <System.Runtime.Serialization.DataMember()>
    Public Property IsInvoiced As Boolean
        Get
            Return _isInvoiced
        End Get
        Set(value As Boolean)
            _isInvoiced = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including Nothing or an empty string. Nothing here checks it against
    ''' IsInvoiced.
    ''' </summary>
    Private _erp_SalesOrderNumber As String
    <System.Runtime.Serialization.DataMember()>
    Public Property ERP_SalesOrderNumber As String
        Get
            Return _erp_SalesOrderNumber
        End Get
        Set(value As String)
            _erp_SalesOrderNumber = value
        End Set
    End Property
#End Region

End Class
