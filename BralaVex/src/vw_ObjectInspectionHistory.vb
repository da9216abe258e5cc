' Describes the columns of dbo.vw_ObjectInspectionHistory so LINQ to SQL can materialize query
' results into instances. Each property is a plain getter plus a setter that assigns only when the
' value differs; there are no change notifications, no associations and no member marked
' IsPrimaryKey. Without a primary key, LINQ to SQL neither identity-caches these objects nor
' writes changes to them back, so each query yields fresh instances.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.vw_ObjectInspectionHistory")>
Public Class vw_ObjectInspectionHistory

    Private _ID As Long

    Private _ID_PI_Establishment As Long

    Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)

    Private _Action As String

    Private _Product As String

    Private _InspectionType As String

    Private _ScheduleDate As System.Nullable(Of Date)

    Private _InspectionDate As System.Nullable(Of Date)

    Private _InspectionStatus As String

    Private _InspectionReference As String

    Private _InspectionResult As String

    Private _Inspector As String

    Private _ReportDate As System.Nullable(Of Date)

    Private _CertificateNumber As String

    Private _CertificateDate As System.Nullable(Of Date)

    Private _NextAction As String

    Private _PeriodNextInspection As String

    Private _NumberOfPeriods As System.Nullable(Of Integer)

    Private _ValidityDate As System.Nullable(Of Date)

    Private _ToRemindDays As System.Nullable(Of Integer)

    Private _ToRemindDate As System.Nullable(Of Date)

    Private _NumberOfReminders As System.Nullable(Of Integer)

    Private _DateLastReminder As System.Nullable(Of Date)

    Private _Active As System.Nullable(Of Boolean)

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _duplicateRecCount As System.Nullable(Of Long)

    ''' <summary>
    ''' Nothing to initialize: with no associations, every field keeps its default until a query
    ''' result fills it.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' IsDbGenerated marks this value as supplied by the database, and AutoSync.Always asks LINQ to
    ''' SQL to read it back after insert and update alike; it does not act as the key, because
    ''' IsPrimaryKey is absent.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.Always, DbType:="BigInt NOT NULL IDENTITY", IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Assigning through the setter raises no event, so anything bound to this object is
            ' not told of the change.
            If ((Me._ID = value) _
                        = False) Then
                Me._ID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-nullable Long matching the NOT NULL column, so a fresh instance reads 0 rather than
    ''' Nothing until filled.
    ''' </summary>
    <Column(Storage:="_ID_PI_Establishment", DbType:="BigInt NOT NULL")> _
    Public Property ID_PI_Establishment() As Long
        Get
            Return Me._ID_PI_Establishment
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_Establishment = value) _
                        = False) Then
                Me._ID_PI_Establishment = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' An Int column, so this is a nullable Integer rather than the Long used for the BigInt
    ''' columns; Nothing stands for NULL.
    ''' </summary>
    <Column(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")> _
    Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
        Get
            Return Me._AgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals counts two Nothing values as equal and Nothing against 0 as
            ' different.
            If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = False) Then
                Me._AgendamentorId_DormeVelAgendamentor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The VarChar(20) length in DbType is not enforced here; the setter accepts a string of any
    ''' length.
    ''' </summary>
    <Column(Storage:="_Action", DbType:="VarChar(20)")> _
    Public Property Action() As String
        Get
            Return Me._Action
        End Get
        Set(ByVal value As String)
            ' String.Equals is the shared overload, so Nothing on either side does not throw,
            ' though Nothing and "" still count as different values.
            If (String.Equals(Me._Action, value) = False) Then
                Me._Action = value
            End If
        End Set
    End Property

    <Column(Storage:="_Product", DbType:="VarChar(100)")> _
    Public Property Product() As String
        Get
            Return Me._Product
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Product, value) = False) Then
                Me._Product = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NVarChar, unlike the VarChar text columns around it, so this column can carry Unicode text.
    ''' </summary>
    <Column(Storage:="_InspectionType", DbType:="NVarChar(100)")> _
    Public Property InspectionType() As String
        Get
            Return Me._InspectionType
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionType, value) = False) Then
                Me._InspectionType = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing maps to a NULL DateTime; date and time of day are held together in one Date value.
    ''' </summary>
    <Column(Storage:="_ScheduleDate", DbType:="DateTime")> _
    Public Property ScheduleDate() As System.Nullable(Of Date)
        Get
            Return Me._ScheduleDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Date equality compares tick counts, so two values differing only by milliseconds are
            ' treated as different.
            If (Me._ScheduleDate.Equals(value) = False) Then
                Me._ScheduleDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_InspectionDate", DbType:="DateTime")> _
    Public Property InspectionDate() As System.Nullable(Of Date)
        Get
            Return Me._InspectionDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._InspectionDate.Equals(value) = False) Then
                Me._InspectionDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_InspectionStatus", DbType:="NVarChar(150)")> _
    Public Property InspectionStatus() As String
        Get
            Return Me._InspectionStatus
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionStatus, value) = False) Then
                Me._InspectionStatus = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(30) text like CertificateNumber; neither property checks the format of what it
    ''' holds.
    ''' </summary>
    <Column(Storage:="_InspectionReference", DbType:="VarChar(30)")> _
    Public Property InspectionReference() As String
        Get
            Return Me._InspectionReference
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionReference, value) = False) Then
                Me._InspectionReference = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text of up to 200 characters, whereas TM_Task keeps its own InspectionResult as a single
    ''' nullable Char.
    ''' </summary>
    <Column(Storage:="_InspectionResult", DbType:="NVarChar(200)")> _
    Public Property InspectionResult() As String
        Get
            Return Me._InspectionResult
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InspectionResult, value) = False) Then
                Me._InspectionResult = value
            End If
        End Set
    End Property

    <Column(Storage:="_Inspector", DbType:="VarChar(50)")> _
    Public Property Inspector() As String
        Get
            Return Me._Inspector
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Inspector, value) = False) Then
                Me._Inspector = value
            End If
        End Set
    End Property

    <Column(Storage:="_ReportDate", DbType:="DateTime")> _
    Public Property ReportDate() As System.Nullable(Of Date)
        Get
            Return Me._ReportDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ReportDate.Equals(value) = False) Then
                Me._ReportDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as text rather than a number, so leading zeros and letters are kept as returned.
    ''' </summary>
    <Column(Storage:="_CertificateNumber", DbType:="VarChar(30)")> _
    Public Property CertificateNumber() As String
        Get
            Return Me._CertificateNumber
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CertificateNumber, value) = False) Then
                Me._CertificateNumber = value
            End If
        End Set
    End Property

    <Column(Storage:="_CertificateDate", DbType:="DateTime")> _
    Public Property CertificateDate() As System.Nullable(Of Date)
        Get
            Return Me._CertificateDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CertificateDate.Equals(value) = False) Then
                Me._CertificateDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_NextAction", DbType:="VarChar(20)")> _
    Public Property NextAction() As String
        Get
            Return Me._NextAction
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._NextAction, value) = False) Then
                Me._NextAction = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free text of at most 10 characters in the column; the class does not parse it or relate it
    ''' to NumberOfPeriods.
    ''' </summary>
    <Column(Storage:="_PeriodNextInspection", DbType:="VarChar(10)")> _
    Public Property PeriodNextInspection() As String
        Get
            Return Me._PeriodNextInspection
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PeriodNextInspection, value) = False) Then
                Me._PeriodNextInspection = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A nullable Integer for an Int column; Nothing for NULL, which is distinct from 0.
    ''' </summary>
    <Column(Storage:="_NumberOfPeriods", DbType:="Int")> _
    Public Property NumberOfPeriods() As System.Nullable(Of Integer)
        Get
            Return Me._NumberOfPeriods
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._NumberOfPeriods.Equals(value) = False) Then
                Me._NumberOfPeriods = value
            End If
        End Set
    End Property

    <Column(Storage:="_ValidityDate", DbType:="DateTime")> _
    Public Property ValidityDate() As System.Nullable(Of Date)
        Get
            Return Me._ValidityDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ValidityDate.Equals(value) = False) Then
                Me._ValidityDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ToRemindDays, ToRemindDate and NumberOfReminders are stored independently; nothing in the
    ''' class derives one from another, so they show exactly what the query returned.
    ''' </summary>
    <Column(Storage:="_ToRemindDays", DbType:="Int")> _
    Public Property ToRemindDays() As System.Nullable(Of Integer)
        Get
            Return Me._ToRemindDays
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ToRemindDays.Equals(value) = False) Then
                Me._ToRemindDays = value
            End If
        End Set
    End Property

    <Column(Storage:="_ToRemindDate", DbType:="DateTime")> _
    Public Property ToRemindDate() As System.Nullable(Of Date)
        Get
            Return Me._ToRemindDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ToRemindDate.Equals(value) = False) Then
                Me._ToRemindDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_NumberOfReminders", DbType:="Int")> _
    Public Property NumberOfReminders() As System.Nullable(Of Integer)
        Get
            Return Me._NumberOfReminders
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._NumberOfReminders.Equals(value) = False) Then
                Me._NumberOfReminders = value
            End If
        End Set
    End Property

    <Column(Storage:="_DateLastReminder", DbType:="DateTime")> _
    Public Property DateLastReminder() As System.Nullable(Of Date)
        Get
            Return Me._DateLastReminder
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._DateLastReminder.Equals(value) = False) Then
                Me._DateLastReminder = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A nullable Boolean for a Bit column gives three states, True, False and Nothing for NULL, so
    ''' check HasValue before reading Value, which throws when there is none.
    ''' </summary>
    <Column(Storage:="_Active", DbType:="Bit")> _
    Public Property Active() As System.Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._Active.Equals(value) = False) Then
                Me._Active = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer for an Int column, whereas TM_Task stores its user ids as Long.
    ''' </summary>
    <Column(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me._CreatedUserId = value
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreatedDate.Equals(value) = False) Then
                Me._CreatedDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A BigInt count held as a nullable Long; the class only carries the number the query returns
    ''' and computes nothing itself.
    ''' </summary>
    <Column(Storage:="_duplicateRecCount", DbType:="BigInt")> _
    Public Property duplicateRecCount() As System.Nullable(Of Long)
        Get
            Return Me._duplicateRecCount
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' With no notifications to suppress, the equality check here only avoids a redundant
            ' assignment.
            If (Me._duplicateRecCount.Equals(value) = False) Then
                Me._duplicateRecCount = value
            End If
        End Set
    End Property
End Class
