' Maps rows of the dbo.[Log] table to a plain LINQ to SQL entity class, with each property backed
' by the private field named in its Column attribute's Storage. No member is marked as primary key
' and the class raises no change events, so LINQ to SQL can read these rows through this class but
' will not insert, update or delete them. Each setter compares the new value with the stored one
' and writes it only when they differ.
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.[Log]")>
Public Class Log

    ''' <summary>
    ''' Backs LogID. The column is NOT NULL but carries no IsPrimaryKey, so LINQ to SQL treats it as
    ''' an ordinary column and does not use it to identify rows.
    ''' </summary>
    Private _LogID As Integer

    ''' <summary>
    ''' Nullable so that a NULL in the Int column reads back as Nothing instead of 0.
    ''' </summary>
    Private _EventID As Nullable(Of Integer)

    Private _Priority As Integer

    Private _Severity As String

    Private _Title As String

    Private _Timestamp As Date

    Private _MachineName As String

    Private _AppDomainName As String

    Private _ProcessID As String

    Private _ProcessName As String

    Private _ThreadName As String

    Private _Win32ThreadId As String

    Private _Message As String

    Private _FormattedMessage As String

    ''' <summary>
    ''' LINQ to SQL needs this parameterless constructor to create instances. It then writes each
    ''' column straight into the field named by Storage, so the setters do not run while rows are
    ''' loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_LogID", DbType:="Int NOT NULL")>
    Public Property LogID() As Integer
        Get
            Return Me._LogID
        End Get
        Set(ByVal value As Integer)
            If ((Me._LogID <> value)) Then
                Me._LogID = value
            End If
        End Set
    End Property

    <Column(Storage:="_EventID", DbType:="Int")>
    Public Property EventID() As Nullable(Of Integer)
        Get
            Return Me._EventID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' With Nullable values, = yields Nothing when either side is Nothing, and If treats
            ' that as False. For example, going from Nothing to 5 makes the first test Nothing,
            ' but the HasValue values differ (False vs True), so the value is stored. From Nothing
            ' to Nothing, both tests fail and nothing is written.
            If (Not (Me._EventID = value) OrElse (Me._EventID.HasValue <> value.HasValue)) Then
                Me._EventID = value
            End If
        End Set
    End Property

    <Column(Storage:="_Priority", DbType:="Int NOT NULL")>
    Public Property Priority() As Integer
        Get
            Return Me._Priority
        End Get
        Set(ByVal value As Integer)
            If ((Me._Priority <> value)) Then
                Me._Priority = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The length in NVarChar(32) is mapping metadata only; the setter stores a string of any
    ''' length. CanBeNull:=False matches the NOT NULL column.
    ''' </summary>
    <Column(Storage:="_Severity", DbType:="NVarChar(32) NOT NULL", CanBeNull:=False)>
    Public Property Severity() As String
        Get
            Return Me._Severity
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' Nothing and an empty string count as different and replacing one with the other is
            ' stored.
            If (String.Equals(Me._Severity, value) = False) Then
                Me._Severity = value
            End If
        End Set
    End Property

    <Column(Storage:="_Title", DbType:="NVarChar(256) NOT NULL", CanBeNull:=False)>
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Title, value) = False) Then
                Me._Title = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-nullable Date that matches the NOT NULL column. A row's value is always present, so no
    ''' Nothing check is needed here.
    ''' </summary>
    <Column(Storage:="_Timestamp", DbType:="DateTime NOT NULL")>
    Public Property Timestamp() As Date
        Get
            Return Me._Timestamp
        End Get
        Set(ByVal value As Date)
            If ((Me._Timestamp <> value)) Then
                Me._Timestamp = value
            End If
        End Set
    End Property

    <Column(Storage:="_MachineName", DbType:="NVarChar(32) NOT NULL", CanBeNull:=False)>
    Public Property MachineName() As String
        Get
            Return Me._MachineName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MachineName, value) = False) Then
                Me._MachineName = value
            End If
        End Set
    End Property

    <Column(Storage:="_AppDomainName", DbType:="NVarChar(512) NOT NULL", CanBeNull:=False)>
    Public Property AppDomainName() As String
        Get
            Return Me._AppDomainName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AppDomainName, value) = False) Then
                Me._AppDomainName = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProcessID", DbType:="NVarChar(256) NOT NULL", CanBeNull:=False)>
    Public Property ProcessID() As String
        Get
            Return Me._ProcessID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ProcessID, value) = False) Then
                Me._ProcessID = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProcessName", DbType:="NVarChar(512) NOT NULL", CanBeNull:=False)>
    Public Property ProcessName() As String
        Get
            Return Me._ProcessName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ProcessName, value) = False) Then
                Me._ProcessName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the columns above, ThreadName has neither NOT NULL nor CanBeNull:=False, so Nothing
    ''' is a valid value.
    ''' </summary>
    <Column(Storage:="_ThreadName", DbType:="NVarChar(512)")>
    Public Property ThreadName() As String
        Get
            Return Me._ThreadName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ThreadName, value) = False) Then
                Me._ThreadName = value
            End If
        End Set
    End Property

    <Column(Storage:="_Win32ThreadId", DbType:="NVarChar(128)")>
    Public Property Win32ThreadId() As String
        Get
            Return Me._Win32ThreadId
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Win32ThreadId, value) = False) Then
                Me._Win32ThreadId = value
            End If
        End Set
    End Property

    <Column(Storage:="_Message", DbType:="NVarChar(1500)")>
    Public Property Message() As String
        Get
            Return Me._Message
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Message, value) = False) Then
                Me._Message = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' NText columns cannot be compared in SQL Server WHERE clauses, so UpdateCheck.Never keeps
    ''' this column out of LINQ to SQL's optimistic concurrency check.
    ''' </summary>
    <Column(Storage:="_FormattedMessage", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>
    Public Property FormattedMessage() As String
        Get
            Return Me._FormattedMessage
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FormattedMessage, value) = False) Then
                Me._FormattedMessage = value
            End If
        End Set
    End Property

End Class
