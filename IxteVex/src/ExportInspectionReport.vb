' Holds one inspection row for a spreadsheet report. The row covers identifiers, scheduling and
' execution times, the result, people and contact details, addresses, pricing and related numbers.
' Each property reads and writes its own private field with no validation, so values come out
' exactly as assigned. Nearly every field is a String that the filling code has already formatted.
' ExpirationDate is the only typed value, and it keeps Nothing when no date is set.
Imports System.Runtime.Serialization

Public Class ExportInspectionReport
    ''' <summary>
    ''' Same name as the field in ExcelCloseInspection, but stored separately. Nothing here converts
    ''' a row of one type into the other.
    ''' </summary>
    Private _AgenCode As String
    <DataMember()>
    Public Property AgenCode As String
        Get
            Return _AgenCode
        End Get
        Set(value As String)
            _AgenCode = value
        End Set
    End Property

    Private _AssetNumber As String
    <DataMember()>
    Public Property AssetNumber As String
        Get
            Return _AssetNumber
        End Get
        Set(value As String)
            _AssetNumber = value
        End Set
    End Property

    Private _InspectionType As String
    <DataMember()>
    Public Property InspectionType As String
        Get
            Return _InspectionType
        End Get
        Set(value As String)
            _InspectionType = value
        End Set
    End Property

    Private _Natureza As String
    <DataMember()>
    Public Property Natureza As String
        Get
            Return _Natureza
        End Get
        Set(value As String)
            _Natureza = value
        End Set
    End Property

    ''' <summary>
    ''' ScheduleDate, ScheduleTime and ScheduleStartTime are separate strings. The date and times
    ''' can be filled independently, and none is checked against the others.
    ''' </summary>
    Private _ScheduleDate As String
    <DataMember()>
    Public Property ScheduleDate As String
        Get
            Return _ScheduleDate
        End Get
        Set(value As String)
            _ScheduleDate = value
        End Set
    End Property

    Private _ScheduleTime As String
    <DataMember()>
    Public Property ScheduleTime As String
        Get
            Return _ScheduleTime
        End Get
        Set(value As String)
            _ScheduleTime = value
        End Set
    End Property

    Private _ScheduleStartTime As String
    <DataMember()>
    Public Property ScheduleStartTime As String
        Get
            Return _ScheduleStartTime
        End Get
        Set(value As String)
            _ScheduleStartTime = value
        End Set
    End Property
    ''' <summary>
    ''' StartDate and ExecutionStartTime are also text. Nothing here compares them with the schedule
    ''' fields or checks their order.
    ''' </summary>
    Private _StartDate As String
    <DataMember()>
    Public Property StartDate As String
        Get
            Return _StartDate
        End Get
        Set(value As String)
            _StartDate = value
        End Set
    End Property
    Private _ExecutionStartTime As String
    <DataMember()>
    Public Property ExecutionStartTime As String
        Get
            Return _ExecutionStartTime
        End Get
        Set(value As String)
            _ExecutionStartTime = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given. It is not computed from ExecutionStartTime or from any other field, so it
    ''' holds only what the caller supplied.
    ''' </summary>
    Private _InspectionTime As String
    <DataMember()>
    Public Property InspectionTime As String
        Get
            Return _InspectionTime
        End Get
        Set(value As String)
            _InspectionTime = value
        End Set
    End Property

    ''' <summary>
    ''' Free text; the class enforces no set of allowed result values.
    ''' </summary>
    Private _Resultvalue As String
    <DataMember()>
    Public Property Resultvalue As String
        Get
            Return _Resultvalue
        End Get
        Set(value As String)
            _Resultvalue = value
        End Set
    End Property

    Private _Inspector As String
    <DataMember()>
    Public Property Inspector As String
        Get
            Return _Inspector
        End Get
        Set(value As String)
            _Inspector = value
        End Set
    End Property

    Private _RequerenteNome As String
    <DataMember()>
    Public Property RequerenteNome As String
        Get
            Return _RequerenteNome
        End Get
        Set(value As String)
            _RequerenteNome = value
        End Set
    End Property
    ''' <summary>
    ''' Separate from dbInvoiceAddress, so a row can hold two different addresses, and neither is
    ''' copied into the other.
    ''' </summary>
    Private _dbAddressResult As String
    <DataMember()>
    Public Property dbAddressResult As String
        Get
            Return _dbAddressResult
        End Get
        Set(value As String)
            _dbAddressResult = value
        End Set
    End Property
    ''' <summary>
    ''' Email and Telefone are unchecked strings, so malformed or empty values are kept as they are.
    ''' </summary>
    Private _Email As String
    <DataMember()>
    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property
    Private _Telefone As String
    <DataMember()>
    Public Property Telefone As String
        Get
            Return _Telefone
        End Get
        Set(value As String)
            _Telefone = value
        End Set
    End Property

    ''' <summary>
    ''' The only non-String field. It is Nullable, so a missing date stays Nothing instead of
    ''' becoming DateTime.MinValue, and the code that writes the cell must choose its own date
    ''' format.
    ''' </summary>
    Private _ExpirationDate As Nullable(Of DateTime)
    <DataMember()>
    Public Property ExpirationDate As Nullable(Of DateTime)
        Get
            Return _ExpirationDate
        End Get
        Set(value As Nullable(Of DateTime))
            _ExpirationDate = value
        End Set
    End Property
    ''' <summary>
    ''' ObjectRegion and HouseRegion are independent text fields; setting one does not change the
    ''' other.
    ''' </summary>
    Private _ObjectRegion As String
    <DataMember()>
    Public Property ObjectRegion As String
        Get
            Return _ObjectRegion
        End Get
        Set(value As String)
            _ObjectRegion = value
        End Set
    End Property
    Private _DistributorName As String
    <DataMember()>
    Public Property DistributorName As String
        Get
            Return _DistributorName
        End Get
        Set(value As String)
            _DistributorName = value
        End Set
    End Property
    ''' <summary>
    ''' Certificate number as text. The class neither generates nor checks it, and an unset value
    ''' reads Nothing.
    ''' </summary>
    Private _CertificateNumber As String
    <DataMember()>
    Public Property CertificateNumber As String
        Get
            Return _CertificateNumber
        End Get
        Set(value As String)
            _CertificateNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Price is text here, unlike the Decimal Price in SalesmanReport. Totals across rows need the
    ''' text parsed first, and any currency formatting comes from the caller.
    ''' </summary>
    Private _Price As String
    <DataMember()>
    Public Property Price As String
        Get
            Return _Price
        End Get
        Set(value As String)
            _Price = value
        End Set
    End Property
    ''' <summary>
    ''' Product and Checklist are stored as text, each set on its own, with no link checked between
    ''' them.
    ''' </summary>
    Private _Product As String
    <DataMember()>
    Public Property Product As String
        Get
            Return _Product
        End Get
        Set(value As String)
            _Product = value
        End Set
    End Property

    Private _Checklist As String
    <DataMember()>
    Public Property Checklist As String
        Get
            Return _Checklist
        End Get
        Set(value As String)
            _Checklist = value
        End Set
    End Property
    ''' <summary>
    ''' Text, so any state wording the caller assigns is kept; the class enforces no set of states.
    ''' </summary>
    Private _StateInspection As String
    <DataMember()>
    Public Property StateInspection As String
        Get
            Return _StateInspection
        End Get
        Set(value As String)
            _StateInspection = value
        End Set
    End Property
    Private _CameraName As String
    <DataMember()>
    Public Property CameraName As String
        Get
            Return _CameraName
        End Get
        Set(value As String)
            _CameraName = value
        End Set
    End Property
    ''' <summary>
    ''' Invoice address text. dbInvoiceLocalidate, further down, is stored in its own field and is
    ''' not derived from this one.
    ''' </summary>
    Private _dbInvoiceAddress As String
    <DataMember()>
    Public Property dbInvoiceAddress As String
        Get
            Return _dbInvoiceAddress
        End Get
        Set(value As String)
            _dbInvoiceAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Plain text with no lookup, so the report shows whatever the caller assigns.
    ''' </summary>
    Private _CountyHall As String
    <DataMember()>
    Public Property CountyHall As String
        Get
            Return _CountyHall
        End Get
        Set(value As String)
            _CountyHall = value
        End Set
    End Property
    Private _HouseRegion As String
    <DataMember()>
    Public Property HouseRegion As String
        Get
            Return _HouseRegion
        End Get
        Set(value As String)
            _HouseRegion = value
        End Set
    End Property
    ''' <summary>
    ''' SupplierNo, ServiceNo, CuiId and ConsumerNo are strings, so leading zeros and separators
    ''' survive exactly as given.
    ''' </summary>
    Private _SupplierNo As String
    <DataMember()>
    Public Property SupplierNo As String
        Get
            Return _SupplierNo
        End Get
        Set(value As String)
            _SupplierNo = value
        End Set
    End Property
    Private _ServiceNo As String
    <DataMember()>
    Public Property ServiceNo As String
        Get
            Return _ServiceNo
        End Get
        Set(value As String)
            _ServiceNo = value
        End Set
    End Property
    Private _CuiId As String
    <DataMember()>
    Public Property CuiId As String
        Get
            Return _CuiId
        End Get
        Set(value As String)
            _CuiId = value
        End Set
    End Property
    Private _ConsumerNo As String
    <DataMember()>
    Public Property ConsumerNo As String
        Get
            Return _ConsumerNo
        End Get
        Set(value As String)
            _ConsumerNo = value
        End Set
    End Property
    Private _dbInvoiceLocalidate As String
    <DataMember()>
    Public Property dbInvoiceLocalidate As String
        Get
            Return _dbInvoiceLocalidate
        End Get
        Set(value As String)
            _dbInvoiceLocalidate = value
        End Set
    End Property
End Class
