' Maps each row of dbo.PI_Erp_InvoiceData to an object for LINQ to SQL, covering a
' database-generated key plus invoice header, amount and client address columns. Every column
' other than the key is a String or a Nullable type. No association is declared, so
' ProInspectorInvoiceId and the ERP codes are plain values that this class never resolves to other
' rows. Each setter compares the incoming value with its field and, only on a difference, raises
' PropertyChanging, writes the field, then raises PropertyChanged with its own name. That order
' lets a DataContext note the object before an edit and lets bound views refresh after it.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_Erp_InvoiceData")> _
Public Class PI_Erp_InvoiceData
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single instance serves every changing notification, so no allocation happens per edit and
    ''' subscribers cannot tell from the args which of the many columns is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ERP_Invoice_Number As String

    Private _ProInspectorInvoiceId As Nullable(Of Integer)

    Private _InvoiceDate As Nullable(Of Date)

    Private _DocType As String

    Private _DocumentCompany As String

    Private _CertificationNumber As String

    Private _HashCode As String

    Private _VAT As String

    Private _TaxableAmount As Nullable(Of Decimal)

    Private _GrossAmount As Nullable(Of Decimal)

    Private _TaxAmount As Nullable(Of Decimal)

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

    Private _Legal_Number As String

    Private _ArticleDescription As String

    ''' <summary>
    ''' With no child collections to set up, the constructor only runs the base one; string and
    ''' nullable fields start as Nothing and _ID as 0 until an insert fills it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The server assigns this IDENTITY value; after an insert, AutoSync.OnInsert copies it into
    ''' _ID through the Storage field, so this setter and its events do not run for that write.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' The nested comparison reads as "values differ"; reassigning the same ID is a no-op
            ' with no events.
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ERP_Invoice_Number", DbType:="VarChar(30)")> _
    Public Property ERP_Invoice_Number() As String
        Get
            Return Me._ERP_Invoice_Number
        End Get
        Set(ByVal value As String)
            ' The comparison is ordinal, so "INV1" and "inv1" count as different and raise events;
            ' the setter does not check the value against the column's 30-character limit.
            If (String.Equals(Me._ERP_Invoice_Number, value) = False) Then
                Me.SendPropertyChanging()
                Me._ERP_Invoice_Number = value
                Me.SendPropertyChanged("ERP_Invoice_Number")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a plain nullable Int column with no association attribute, so assigning an ID here
    ''' neither loads nor checks any matching row.
    ''' </summary>
    <Column(Storage:="_ProInspectorInvoiceId", DbType:="Int")> _
    Public Property ProInspectorInvoiceId() As Nullable(Of Integer)
        Get
            Return Me._ProInspectorInvoiceId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable equality treats two Nothing values as equal but Nothing versus any value,
            ' including 0, as different, so setting 0 on a fresh object still raises both events.
            If (Me._ProInspectorInvoiceId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ProInspectorInvoiceId = value
                Me.SendPropertyChanged("ProInspectorInvoiceId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL Server's DateTime type covers a narrower span of years than .NET Date, so a value such
    ''' as Date.MinValue passes this setter but fails when the change is submitted.
    ''' </summary>
    <Column(Storage:="_InvoiceDate", DbType:="DateTime")> _
    Public Property InvoiceDate() As Nullable(Of Date)
        Get
            Return Me._InvoiceDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Date equality compares ticks and ignores Kind, so assigning the same clock time with
            ' a different Kind counts as unchanged and raises no events.
            If (Me._InvoiceDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._InvoiceDate = value
                Me.SendPropertyChanged("InvoiceDate")
            End If
        End Set
    End Property

    <Column(Storage:="_DocType", DbType:="VarChar(30)")> _
    Public Property DocType() As String
        Get
            Return Me._DocType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DocType, value) = False) Then
                Me.SendPropertyChanging()
                Me._DocType = value
                Me.SendPropertyChanged("DocType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DocType, DocumentCompany and CertificationNumber each have a 30-character limit that only
    ''' their column enforces, not their setter.
    ''' </summary>
    <Column(Storage:="_DocumentCompany", DbType:="VarChar(30)")> _
    Public Property DocumentCompany() As String
        Get
            Return Me._DocumentCompany
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DocumentCompany, value) = False) Then
                Me.SendPropertyChanging()
                Me._DocumentCompany = value
                Me.SendPropertyChanged("DocumentCompany")
            End If
        End Set
    End Property

    <Column(Storage:="_CertificationNumber", DbType:="VarChar(30)")> _
    Public Property CertificationNumber() As String
        Get
            Return Me._CertificationNumber
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CertificationNumber, value) = False) Then
                Me.SendPropertyChanging()
                Me._CertificationNumber = value
                Me.SendPropertyChanged("CertificationNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' HashCode is an ordinary VarChar(10) column value with no link to Object.GetHashCode, which
    ''' this class does not override.
    ''' </summary>
    <Column(Storage:="_HashCode", DbType:="VarChar(10)")> _
    Public Property HashCode() As String
        Get
            Return Me._HashCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HashCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._HashCode = value
                Me.SendPropertyChanged("HashCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VAT is kept as text of up to 10 characters, so it must be parsed before any arithmetic.
    ''' </summary>
    <Column(Storage:="_VAT", DbType:="VarChar(10)")> _
    Public Property VAT() As String
        Get
            Return Me._VAT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VAT, value) = False) Then
                Me.SendPropertyChanging()
                Me._VAT = value
                Me.SendPropertyChanged("VAT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column keeps three decimal places, one more than GrossAmount and TaxAmount; the class
    ''' does no calculation linking the three amounts.
    ''' </summary>
    <Column(Storage:="_TaxableAmount", DbType:="Decimal(18,3)")> _
    Public Property TaxableAmount() As Nullable(Of Decimal)
        Get
            Return Me._TaxableAmount
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._TaxableAmount.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TaxableAmount = value
                Me.SendPropertyChanged("TaxableAmount")
            End If
        End Set
    End Property

    <Column(Storage:="_GrossAmount", DbType:="Decimal(18,2)")> _
    Public Property GrossAmount() As Nullable(Of Decimal)
        Get
            Return Me._GrossAmount
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' Decimal equality is numeric, so replacing 10.5 with 10.50 counts as unchanged and
            ' raises no events even though the scale differs.
            If (Me._GrossAmount.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._GrossAmount = value
                Me.SendPropertyChanged("GrossAmount")
            End If
        End Set
    End Property

    <Column(Storage:="_TaxAmount", DbType:="Decimal(18,2)")> _
    Public Property TaxAmount() As Nullable(Of Decimal)
        Get
            Return Me._TaxAmount
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._TaxAmount.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TaxAmount = value
                Me.SendPropertyChanged("TaxAmount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ClientNIF is free text of up to 50 characters, with no format check in this class.
    ''' </summary>
    <Column(Storage:="_ClientNIF", DbType:="VarChar(50)")> _
    Public Property ClientNIF() As String
        Get
            Return Me._ClientNIF
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ClientNIF, value) = False) Then
                Me.SendPropertyChanging()
                Me._ClientNIF = value
                Me.SendPropertyChanged("ClientNIF")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Client name and address allow up to 300 characters, while the ERP client and address codes
    ''' beside them allow 30.
    ''' </summary>
    <Column(Storage:="_Erp_ClientName", DbType:="VarChar(300)")> _
    Public Property Erp_ClientName() As String
        Get
            Return Me._Erp_ClientName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Erp_ClientName, value) = False) Then
                Me.SendPropertyChanging()
                Me._Erp_ClientName = value
                Me.SendPropertyChanged("Erp_ClientName")
            End If
        End Set
    End Property

    <Column(Storage:="_Erp_ClientCode", DbType:="VarChar(30)")> _
    Public Property Erp_ClientCode() As String
        Get
            Return Me._Erp_ClientCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Erp_ClientCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._Erp_ClientCode = value
                Me.SendPropertyChanged("Erp_ClientCode")
            End If
        End Set
    End Property

    <Column(Storage:="_Erp_AddressCode", DbType:="VarChar(30)")> _
    Public Property Erp_AddressCode() As String
        Get
            Return Me._Erp_AddressCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Erp_AddressCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._Erp_AddressCode = value
                Me.SendPropertyChanged("Erp_AddressCode")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientAddress", DbType:="VarChar(300)")> _
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ClientAddress, value) = False) Then
                Me.SendPropertyChanging()
                Me._ClientAddress = value
                Me.SendPropertyChanged("ClientAddress")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The address is split across ClientAddress, DoorNo, Floor, Block, Location and PostalCode,
    ''' each a separate column with its own length; nothing here combines them.
    ''' </summary>
    <Column(Storage:="_DoorNo", DbType:="VarChar(10)")> _
    Public Property DoorNo() As String
        Get
            Return Me._DoorNo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DoorNo, value) = False) Then
                Me.SendPropertyChanging()
                Me._DoorNo = value
                Me.SendPropertyChanged("DoorNo")
            End If
        End Set
    End Property

    <Column(Storage:="_Floor", DbType:="VarChar(10)")> _
    Public Property Floor() As String
        Get
            Return Me._Floor
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Floor, value) = False) Then
                Me.SendPropertyChanging()
                Me._Floor = value
                Me.SendPropertyChanged("Floor")
            End If
        End Set
    End Property

    <Column(Storage:="_Block", DbType:="VarChar(10)")> _
    Public Property Block() As String
        Get
            Return Me._Block
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Block, value) = False) Then
                Me.SendPropertyChanging()
                Me._Block = value
                Me.SendPropertyChanged("Block")
            End If
        End Set
    End Property

    <Column(Storage:="_Location", DbType:="VarChar(100)")> _
    Public Property Location() As String
        Get
            Return Me._Location
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Location, value) = False) Then
                Me.SendPropertyChanging()
                Me._Location = value
                Me.SendPropertyChanged("Location")
            End If
        End Set
    End Property

    <Column(Storage:="_PostalCode", DbType:="VarChar(20)")> _
    Public Property PostalCode() As String
        Get
            Return Me._PostalCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PostalCode, value) = False) Then
                Me.SendPropertyChanging()
                Me._PostalCode = value
                Me.SendPropertyChanged("PostalCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Telephone and PostalCode are text of up to 20 characters, so leading zeros, spaces and
    ''' symbols are kept as given.
    ''' </summary>
    <Column(Storage:="_Telephone", DbType:="VarChar(20)")> _
    Public Property Telephone() As String
        Get
            Return Me._Telephone
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Telephone, value) = False) Then
                Me.SendPropertyChanging()
                Me._Telephone = value
                Me.SendPropertyChanged("Telephone")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any string as the email; only the 200-character column bounds it.
    ''' </summary>
    <Column(Storage:="_Email", DbType:="VarChar(200)")> _
    Public Property Email() As String
        Get
            Return Me._Email
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Email, value) = False) Then
                Me.SendPropertyChanging()
                Me._Email = value
                Me.SendPropertyChanged("Email")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Country_Code is free text with no lookup against any list in this class.
    ''' </summary>
    <Column(Storage:="_Country_Code", DbType:="VarChar(20)")> _
    Public Property Country_Code() As String
        Get
            Return Me._Country_Code
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Country_Code, value) = False) Then
                Me.SendPropertyChanging()
                Me._Country_Code = value
                Me.SendPropertyChanged("Country_Code")
            End If
        End Set
    End Property

    <Column(Storage:="_Observation", DbType:="VarChar(200)")> _
    Public Property Observation() As String
        Get
            Return Me._Observation
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Observation, value) = False) Then
                Me.SendPropertyChanging()
                Me._Observation = value
                Me.SendPropertyChanged("Observation")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Legal_Number is a column of its own beside ERP_Invoice_Number and CertificationNumber; the
    ''' class keeps no relation between them.
    ''' </summary>
    <Column(Storage:="_Legal_Number", DbType:="VarChar(30)")> _
    Public Property Legal_Number() As String
        Get
            Return Me._Legal_Number
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Legal_Number, value) = False) Then
                Me.SendPropertyChanging()
                Me._Legal_Number = value
                Me.SendPropertyChanged("Legal_Number")
            End If
        End Set
    End Property

    <Column(Storage:="_ArticleDescription", DbType:="VarChar(300)")> _
    Public Property ArticleDescription() As String
        Get
            Return Me._ArticleDescription
        End Get
        Set(ByVal value As String)
            ' Like every string setter here, it notifies under its exact property name, which
            ' listeners that match by name depend on.
            If (String.Equals(Me._ArticleDescription, value) = False) Then
                Me.SendPropertyChanging()
                Me._ArticleDescription = value
                Me.SendPropertyChanged("ArticleDescription")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LINQ to SQL listens to PropertyChanging to know when to keep a copy of an entity's original
    ''' values, so the event must fire before any field is written.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' PropertyChangingEvent is the delegate field VB generates behind the event; with no
    ''' subscriber nothing is raised, and Overridable lets a derived class add work around the
    ''' notification.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, PI_Erp_InvoiceData.emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' A new args object is built on each call because, unlike the changing notification,
            ' it carries the property name passed by the setter, such as "TaxAmount".
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
