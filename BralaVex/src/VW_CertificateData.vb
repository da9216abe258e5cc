' Maps rows read from dbo.VW_CertificateData into plain objects that carry company, client,
' technician, inspection, schedule and location fields side by side. Each property is a column
' mapping over a private backing field. Its setter stores the value only when it differs and
' raises no event, because the class implements neither notification interface. No column is
' marked as a primary key, so LINQ to SQL materializes these rows as read-only query results
' rather than entities it inserts, updates or deletes. Most dates and times arrive as strings, and
' nothing here parses them.
Imports System.Data.Linq.Mapping

''' <summary>
''' Without an IsPrimaryKey column the DataContext cannot identify individual rows, so changing a
''' property alters only the object in memory and is never written back.
''' </summary>
<Table(Name:="dbo.VW_CertificateData")> _
Public Class VW_CertificateData
    
    ''' <summary>
    ''' LINQ to SQL writes these fields directly through the Storage names in the column attributes,
    ''' bypassing the setters. Renaming a field without updating its Storage string breaks
    ''' materialization.
    ''' </summary>
    Private _CompanyName As String
    
    Private _CompanyAddress As String
    
    Private _CompanyPostalCode As String
    
    Private _CompanyLocalidade As String
    
    Private _CompanyTelephone As String
    
    Private _CompanyLicense As String
    
    Private _CompanyLicenseNumber As String
    
    Private _ClientName As String
    
    Private _ClientAddress As String
    
    Private _ClientPostalCode As String
    
    Private _ClientLocalidade As String
    
    Private _ClientTelephone As String
    
    Private _InspectionDate As String
    
    Private _TechnicianProfile As String
    
    Private _TechnicianName As String
    
    Private _TechnicianLicense As String
    
    Private _executionId As Long
    
    Private _InspectionType As String
    
    Private _InspectionDescription As String
    
    Private _DTName As String
    
    Private _InspectionTypeId As Long
    
    Private _InstallationType As String
    
    Private _CurrentDate As String
    
    Private _DTLicense As String
    
    Private _CertificateApprovedDate As System.Nullable(Of Date)
    
    Private _Concelho As String
    
    Private _Towncode As String
    
    Private _Latitude As String
    
    Private _Longitude As String
    
    Private _ScheduleCode As String
    
    Private _InspectionTime As String
    
    Private _ScheduleDate As String
    
    Private _ScheduleTime As String
    
    Private _PreviousCertificateApprovedDate As String
    
    Private _Telephone_Support As String
    
    ''' <summary>
    ''' A query fills every field. On a hand-built instance, the string fields hold Nothing and the
    ''' Long fields hold 0, even for columns declared NOT NULL.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' CanBeNull:=false mirrors the NOT NULL in DbType for LINQ to SQL's own use. The setter itself
    ''' does no checking, so Nothing can still be assigned in memory.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyName() As String
        Get
            Return Me._CompanyName
        End Get
        Set
            ' String.Equals compares ordinally and case-sensitively and treats two Nothing values
            ' as equal. Assigning a value that differs only in letter case therefore still
            ' replaces the stored string.
            If (String.Equals(Me._CompanyName, value) = false) Then
                Me._CompanyName = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyAddress", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyAddress() As String
        Get
            Return Me._CompanyAddress
        End Get
        Set
            If (String.Equals(Me._CompanyAddress, value) = false) Then
                Me._CompanyAddress = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CompanyPostalCode allows up to 50 characters while ClientPostalCode allows 20. These widths
    ''' are database rules only; a longer string is accepted on assignment.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyPostalCode", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyPostalCode() As String
        Get
            Return Me._CompanyPostalCode
        End Get
        Set
            If (String.Equals(Me._CompanyPostalCode, value) = false) Then
                Me._CompanyPostalCode = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CompanyLocalidade is limited to 20 characters, whereas ClientLocalidade allows 50, so the
    ''' two cannot be assumed interchangeable when copying between them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLocalidade", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyLocalidade() As String
        Get
            Return Me._CompanyLocalidade
        End Get
        Set
            If (String.Equals(Me._CompanyLocalidade, value) = false) Then
                Me._CompanyLocalidade = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyTelephone", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyTelephone() As String
        Get
            Return Me._CompanyTelephone
        End Get
        Set
            If (String.Equals(Me._CompanyTelephone, value) = false) Then
                Me._CompanyTelephone = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CompanyLicense (up to 50 characters) and CompanyLicenseNumber (up to 100) are separate NOT
    ''' NULL columns, and each arrives as its own string.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLicense", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyLicense() As String
        Get
            Return Me._CompanyLicense
        End Get
        Set
            If (String.Equals(Me._CompanyLicense, value) = false) Then
                Me._CompanyLicense = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyLicenseNumber", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property CompanyLicenseNumber() As String
        Get
            Return Me._CompanyLicenseNumber
        End Get
        Set
            If (String.Equals(Me._CompanyLicenseNumber, value) = false) Then
                Me._CompanyLicenseNumber = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientName", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get
        Set
            If (String.Equals(Me._ClientName, value) = false) Then
                Me._ClientName = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No CanBeNull is given, so this column is nullable. Among the client fields it is the only
    ''' one that can arrive as Nothing from the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientAddress", DbType:="VarChar(139)")>  _
    Public Property ClientAddress() As String
        Get
            Return Me._ClientAddress
        End Get
        Set
            If (String.Equals(Me._ClientAddress, value) = false) Then
                Me._ClientAddress = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientPostalCode", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property ClientPostalCode() As String
        Get
            Return Me._ClientPostalCode
        End Get
        Set
            If (String.Equals(Me._ClientPostalCode, value) = false) Then
                Me._ClientPostalCode = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientLocalidade", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property ClientLocalidade() As String
        Get
            Return Me._ClientLocalidade
        End Get
        Set
            If (String.Equals(Me._ClientLocalidade, value) = false) Then
                Me._ClientLocalidade = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ClientTelephone", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property ClientTelephone() As String
        Get
            Return Me._ClientTelephone
        End Get
        Set
            If (String.Equals(Me._ClientTelephone, value) = false) Then
                Me._ClientTelephone = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The inspection date arrives as text of at most 20 characters rather than as a Date.
    ''' Comparing or sorting these values in code orders them by characters, not by calendar date.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property InspectionDate() As String
        Get
            Return Me._InspectionDate
        End Get
        Set
            If (String.Equals(Me._InspectionDate, value) = false) Then
                Me._InspectionDate = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianProfile", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property TechnicianProfile() As String
        Get
            Return Me._TechnicianProfile
        End Get
        Set
            If (String.Equals(Me._TechnicianProfile, value) = false) Then
                Me._TechnicianProfile = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property TechnicianName() As String
        Get
            Return Me._TechnicianName
        End Get
        Set
            If (String.Equals(Me._TechnicianName, value) = false) Then
                Me._TechnicianName = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TechnicianLicense", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property TechnicianLicense() As String
        Get
            Return Me._TechnicianLicense
        End Get
        Set
            If (String.Equals(Me._TechnicianLicense, value) = false) Then
                Me._TechnicianLicense = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Value-type columns are compared with plain equality. BigInt maps to Long, and NOT NULL means
    ''' the database never supplies a missing value here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_executionId", DbType:="BigInt NOT NULL")>  _
    Public Property executionId() As Long
        Get
            Return Me._executionId
        End Get
        Set
            If ((Me._executionId = value)  _
                        = false) Then
                Me._executionId = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' InspectionType, InspectionDescription and InstallationType are NVarChar, so they may carry
    ''' Unicode text, while most other text columns are VarChar. Both map to String here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionType", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property InspectionType() As String
        Get
            Return Me._InspectionType
        End Get
        Set
            If (String.Equals(Me._InspectionType, value) = false) Then
                Me._InspectionType = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionDescription", DbType:="NVarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property InspectionDescription() As String
        Get
            Return Me._InspectionDescription
        End Get
        Set
            If (String.Equals(Me._InspectionDescription, value) = false) Then
                Me._InspectionDescription = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property DTName() As String
        Get
            Return Me._DTName
        End Get
        Set
            If (String.Equals(Me._DTName, value) = false) Then
                Me._DTName = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A numeric identifier held as Long. It is compared by value like executionId and defaults to
    ''' 0 on an instance not filled by a query.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionTypeId", DbType:="BigInt NOT NULL")>  _
    Public Property InspectionTypeId() As Long
        Get
            Return Me._InspectionTypeId
        End Get
        Set
            If ((Me._InspectionTypeId = value)  _
                        = false) Then
                Me._InspectionTypeId = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InstallationType", DbType:="NVarChar(200) NOT NULL", CanBeNull:=false)>  _
    Public Property InstallationType() As String
        Get
            Return Me._InstallationType
        End Get
        Set
            If (String.Equals(Me._InstallationType, value) = false) Then
                Me._InstallationType = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' CurrentDate is nullable text of up to 20 characters. It is not a Date, and nothing in the
    ''' class converts it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CurrentDate", DbType:="NVarChar(20)")>  _
    Public Property CurrentDate() As String
        Get
            Return Me._CurrentDate
        End Get
        Set
            If (String.Equals(Me._CurrentDate, value) = false) Then
                Me._CurrentDate = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DTLicense", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
    Public Property DTLicense() As String
        Get
            Return Me._DTLicense
        End Get
        Set
            If (String.Equals(Me._DTLicense, value) = false) Then
                Me._DTLicense = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This is the only column typed as a date. Nullable(Of Date) lets a NULL arrive as Nothing,
    ''' and Equals treats two Nothing values as equal, so reassigning Nothing changes nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CertificateApprovedDate", DbType:="DateTime")>  _
    Public Property CertificateApprovedDate() As System.Nullable(Of Date)
        Get
            Return Me._CertificateApprovedDate
        End Get
        Set
            If (Me._CertificateApprovedDate.Equals(value) = false) Then
                Me._CertificateApprovedDate = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Concelho is nullable, while the neighbouring Towncode column is NOT NULL. Code reading both
    ''' should expect Nothing only from Concelho.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Concelho", DbType:="NVarChar(200)")>  _
    Public Property Concelho() As String
        Get
            Return Me._Concelho
        End Get
        Set
            If (String.Equals(Me._Concelho, value) = false) Then
                Me._Concelho = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Towncode", DbType:="NVarChar(255) NOT NULL", CanBeNull:=false)>  _
    Public Property Towncode() As String
        Get
            Return Me._Towncode
        End Get
        Set
            If (String.Equals(Me._Towncode, value) = false) Then
                Me._Towncode = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Latitude and Longitude arrive as nullable text of up to 30 characters each. Any numeric use
    ''' needs parsing outside this class.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Latitude", DbType:="VarChar(30)")>  _
    Public Property Latitude() As String
        Get
            Return Me._Latitude
        End Get
        Set
            If (String.Equals(Me._Latitude, value) = false) Then
                Me._Latitude = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Longitude", DbType:="VarChar(30)")>  _
    Public Property Longitude() As String
        Get
            Return Me._Longitude
        End Get
        Set
            If (String.Equals(Me._Longitude, value) = false) Then
                Me._Longitude = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ScheduleCode is required text of up to 30 characters and arrives as a plain string with no
    ''' further checking.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleCode", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
    Public Property ScheduleCode() As String
        Get
            Return Me._ScheduleCode
        End Get
        Set
            If (String.Equals(Me._ScheduleCode, value) = false) Then
                Me._ScheduleCode = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' At most five characters fit, so a value such as "09:30" fills the column exactly.
    ''' ScheduleTime below has the same width.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InspectionTime", DbType:="VarChar(5) NOT NULL", CanBeNull:=false)>  _
    Public Property InspectionTime() As String
        Get
            Return Me._InspectionTime
        End Get
        Set
            If (String.Equals(Me._InspectionTime, value) = false) Then
                Me._InspectionTime = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' ScheduleDate, like InspectionDate, is required text of up to 20 characters, not a Date
    ''' value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleDate", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
    Public Property ScheduleDate() As String
        Get
            Return Me._ScheduleDate
        End Get
        Set
            If (String.Equals(Me._ScheduleDate, value) = false) Then
                Me._ScheduleDate = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScheduleTime", DbType:="VarChar(5) NOT NULL", CanBeNull:=false)>  _
    Public Property ScheduleTime() As String
        Get
            Return Me._ScheduleTime
        End Get
        Set
            If (String.Equals(Me._ScheduleTime, value) = false) Then
                Me._ScheduleTime = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike CertificateApprovedDate, the previous approval date arrives as nullable text of up to
    ''' 12 characters. Comparing the two requires a conversion that this class does not perform.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PreviousCertificateApprovedDate", DbType:="VarChar(12)")>  _
    Public Property PreviousCertificateApprovedDate() As String
        Get
            Return Me._PreviousCertificateApprovedDate
        End Get
        Set
            If (String.Equals(Me._PreviousCertificateApprovedDate, value) = false) Then
                Me._PreviousCertificateApprovedDate = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Telephone_Support is nullable, while CompanyTelephone and ClientTelephone are both NOT NULL.
    ''' Of the three telephone fields, only this one can arrive as Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Telephone_Support", DbType:="VarChar(20)")>  _
    Public Property Telephone_Support() As String
        Get
            Return Me._Telephone_Support
        End Get
        Set
            If (String.Equals(Me._Telephone_Support, value) = false) Then
                Me._Telephone_Support = value
            End If
        End Set
    End Property
End Class
