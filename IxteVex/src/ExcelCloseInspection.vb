' Holds one closed-inspection row for a spreadsheet export as a set of String properties. Each
' property passes through to its own private field with no checks. Values come out exactly as
' assigned, and any left unset read back as Nothing. Dates and times are held as text, so this
' class neither parses nor formats them.
Imports System.Runtime.Serialization

Public Class ExcelCloseInspection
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

    ''' <summary>
    ''' Same name as the field in ExportInspectionReport, but the two classes share no code, and
    ''' each holds its own copy.
    ''' </summary>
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
    Private _dbAddress As String
    <DataMember()>
    Public Property dbAddress As String
        Get
            Return _dbAddress
        End Get
        Set(value As String)
            _dbAddress = value
        End Set
    End Property

    Private _dbInspectionType As String
    <DataMember()>
    Public Property dbInspectionType As String
        Get
            Return _dbInspectionType
        End Get
        Set(value As String)
            _dbInspectionType = value
        End Set
    End Property
    Private _dbInstallationType As String
    <DataMember()>
    Public Property dbInstallationType As String
        Get
            Return _dbInstallationType
        End Get
        Set(value As String)
            _dbInstallationType = value
        End Set
    End Property

    Private _dbInspector As String
    <DataMember()>
    Public Property dbInspector As String
        Get
            Return _dbInspector
        End Get
        Set(value As String)
            _dbInspector = value
        End Set
    End Property
    ''' <summary>
    ''' Text rather than a DateTime, so the format the caller chose is what appears, and no date
    ''' check is made here.
    ''' </summary>
    Private _strScheduleDate As String
    <DataMember()>
    Public Property strScheduleDate As String
        Get
            Return _strScheduleDate
        End Get
        Set(value As String)
            _strScheduleDate = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from strScheduleDate, so a row can carry a time without a date, or a date
    ''' without a time.
    ''' </summary>
    Private _strScheduleTime As String
    <DataMember()>
    Public Property strScheduleTime As String
        Get
            Return _strScheduleTime
        End Get
        Set(value As String)
            _strScheduleTime = value
        End Set
    End Property
    Private _dbContactName As String
    <DataMember()>
    Public Property dbContactName As String
        Get
            Return _dbContactName
        End Get
        Set(value As String)
            _dbContactName = value
        End Set
    End Property
    ''' <summary>
    ''' dbConsumerNo and dbSupplierNo are strings, so any leading zeros or separators in the
    ''' assigned text are kept as given.
    ''' </summary>
    Private _dbConsumerNo As String
    <DataMember()>
    Public Property dbConsumerNo As String
        Get
            Return _dbConsumerNo
        End Get
        Set(value As String)
            _dbConsumerNo = value
        End Set
    End Property

    Private _dbSupplierNo As String
    <DataMember()>
    Public Property dbSupplierNo As String
        Get
            Return _dbSupplierNo
        End Get
        Set(value As String)
            _dbSupplierNo = value
        End Set
    End Property
    ''' <summary>
    ''' Set and read as given. No lookup or formatting ties it to dbInspector or dbContactName.
    ''' </summary>
    Private _strAgendamentor As String
    <DataMember()>
    Public Property strAgendamentor As String
        Get
            Return _strAgendamentor
        End Get
        Set(value As String)
            _strAgendamentor = value
        End Set
    End Property

    ''' <summary>
    ''' Close date as text, independent of the schedule fields. Nothing here checks that it falls
    ''' after strScheduleDate.
    ''' </summary>
    Private _strClosedDate As String
    <DataMember()>
    Public Property strClosedDate As String
        Get
            Return _strClosedDate
        End Get
        Set(value As String)
            _strClosedDate = value
        End Set
    End Property

End Class
