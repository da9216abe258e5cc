' Maps each row of dbo.CH_dvReadorUnreadMessage to a plain LINQ to SQL entity. Each row carries a
' message's ids, subject and text, time, sender, read and delete flags, and the display names of
' client, project, employee and user. Every Column attribute names a private Storage field, so
' LINQ to SQL fills those fields directly when it materializes rows, and the property setters run
' only when application code assigns them. No column is marked IsPrimaryKey and the class raises
' no change events, so a DataContext cannot insert, update or delete these rows through
' SubmitChanges; instances carry query results for reading.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.CH_dvReadorUnreadMessage")> _
Public Partial Class CH_dvReadorUnreadMessage

    ''' <summary>
    ''' Backs the Int NOT NULL MessageId column; a newly constructed instance holds 0 until a query
    ''' or caller sets it.
    ''' </summary>
    Private _MessageId As Integer

    ''' <summary>
    ''' Nullable because the GroupId column allows NULL; a NULL row leaves HasValue False rather
    ''' than 0, so callers must check HasValue before reading Value.
    ''' </summary>
    Private _GroupId As System.Nullable(Of Integer)

    Private _projectId As System.Nullable(Of Integer)

    Private _Clientid As Integer

    Private _subject As String

    Private _Message As String

    Private _MessageTime As System.Nullable(Of Date)

    Private _SenderId As System.Nullable(Of Integer)

    Private _IsSenderDelete As Boolean

    Private _IsMessageRead As Boolean

    Private _MessageStatus As String

    Private _IsReceiverDelete As Boolean

    Private _EmployeeId As Integer

    Private _ToPerson As String

    Private _ClientName As String

    Private _ProjectName As String

    Private _EmployeeName As String

    Private _UserName As String

    Private _UploadedFile As String

    ''' <summary>
    ''' Does nothing: every field keeps its type default (0, False or Nothing) until LINQ to SQL or
    ''' a caller assigns it.
    ''' </summary>
    Public Sub New()
    End Sub

    <Column(Storage:="_MessageId", DbType:="Int NOT NULL")> _
    Public Property MessageId() As Integer
        Get
            Return Me._MessageId
        End Get
        Set(ByVal value As Integer)
            If ((Me._MessageId = value)  _
                        = false) Then
                Me._MessageId = value
            End If
        End Set
    End Property

    <Column(Storage:="_GroupId", DbType:="Int")> _
    Public Property GroupId() As System.Nullable(Of Integer)
        Get
            Return Me._GroupId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two Nothing values as equal and Nothing versus 0 as
            ' different, so moving from NULL to 0 does store the new value.
            If (Me._GroupId.Equals(value) = false) Then
                Me._GroupId = value
            End If
        End Set
    End Property

    <Column(Storage:="_projectId", DbType:="Int")> _
    Public Property projectId() As System.Nullable(Of Integer)
        Get
            Return Me._projectId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._projectId.Equals(value) = false) Then
                Me._projectId = value
            End If
        End Set
    End Property

    <Column(Storage:="_Clientid", DbType:="Int NOT NULL")> _
    Public Property Clientid() As Integer
        Get
            Return Me._Clientid
        End Get
        Set(ByVal value As Integer)
            If ((Me._Clientid = value)  _
                        = false) Then
                Me._Clientid = value
            End If
        End Set
    End Property


    <Column(Storage:="_subject", DbType:="VarChar(250)")> _
    Public Property subject() As String
        Get
            Return Me._subject
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals is ordinal, case-sensitive and accepts Nothing on either
            ' side, so a change in letter case alone is stored, and Nothing versus an empty string
            ' also counts as a change.
            If (String.Equals(Me._subject, value) = false) Then
                Me._subject = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' CanBeNull:=False tells LINQ to SQL this column never holds NULL, so rows always arrive with
    ''' text of up to 2000 characters; the setter itself still accepts Nothing.
    ''' </summary>
    <Column(Storage:="_Message", DbType:="VarChar(2000) NOT NULL", CanBeNull:=false)> _
    Public Property Message() As String
        Get
            Return Me._Message
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Message, value) = false) Then
                Me._Message = value
            End If
        End Set
    End Property

    <Column(Storage:="_MessageTime", DbType:="DateTime")> _
    Public Property MessageTime() As System.Nullable(Of Date)
        Get
            Return Me._MessageTime
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._MessageTime.Equals(value) = false) Then
                Me._MessageTime = value
            End If
        End Set
    End Property

    <Column(Storage:="_SenderId", DbType:="Int")> _
    Public Property SenderId() As System.Nullable(Of Integer)
        Get
            Return Me._SenderId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._SenderId.Equals(value) = false) Then
                Me._SenderId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each Bit NOT NULL column maps to a Boolean, 1 reading as True and 0 as False. IsSenderDelete
    ''' and IsReceiverDelete are separate columns, so the two sides' flags are stored and read
    ''' independently.
    ''' </summary>
    <Column(Storage:="_IsSenderDelete", DbType:="Bit NOT NULL")> _
    Public Property IsSenderDelete() As Boolean
        Get
            Return Me._IsSenderDelete
        End Get
        Set(ByVal value As Boolean)
            If ((Me._IsSenderDelete = value)  _
                        = false) Then
                Me._IsSenderDelete = value
            End If
        End Set
    End Property

    <Column(Storage:="_IsMessageRead", DbType:="Bit NOT NULL")> _
    Public Property IsMessageRead() As Boolean
        Get
            Return Me._IsMessageRead
        End Get
        Set(ByVal value As Boolean)
            If ((Me._IsMessageRead = value)  _
                        = false) Then
                Me._IsMessageRead = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The VarChar(10) column caps MessageStatus at 10 characters; the class does not check length
    ''' itself.
    ''' </summary>
    <Column(Storage:="_MessageStatus", DbType:="VarChar(10)")> _
    Public Property MessageStatus() As String
        Get
            Return Me._MessageStatus
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MessageStatus, value) = false) Then
                Me._MessageStatus = value
            End If
        End Set
    End Property

    <Column(Storage:="_IsReceiverDelete", DbType:="Bit NOT NULL")> _
    Public Property IsReceiverDelete() As Boolean
        Get
            Return Me._IsReceiverDelete
        End Get
        Set(ByVal value As Boolean)
            If ((Me._IsReceiverDelete = value)  _
                        = false) Then
                Me._IsReceiverDelete = value
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeId", DbType:="Int NOT NULL")> _
    Public Property EmployeeId() As Integer
        Get
            Return Me._EmployeeId
        End Get
        Set(ByVal value As Integer)
            If ((Me._EmployeeId = value)  _
                        = false) Then
                Me._EmployeeId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ToPerson, ClientName, ProjectName, EmployeeName and UserName are plain VarChar(50) text
    ''' fields returned next to the ids, so changing Clientid or EmployeeId on an instance leaves
    ''' the matching name unchanged.
    ''' </summary>
    <Column(Storage:="_ToPerson", DbType:="VarChar(50)")> _
    Public Property ToPerson() As String
        Get
            Return Me._ToPerson
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ToPerson, value) = false) Then
                Me._ToPerson = value
            End If
        End Set
    End Property

    <Column(Storage:="_ClientName", DbType:="VarChar(50)")> _
    Public Property ClientName() As String
        Get
            Return Me._ClientName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ClientName, value) = false) Then
                Me._ClientName = value
            End If
        End Set
    End Property

    <Column(Storage:="_ProjectName", DbType:="VarChar(50)")> _
    Public Property ProjectName() As String
        Get
            Return Me._ProjectName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ProjectName, value) = false) Then
                Me._ProjectName = value
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeName", DbType:="VarChar(50)")> _
    Public Property EmployeeName() As String
        Get
            Return Me._EmployeeName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EmployeeName, value) = false) Then
                Me._EmployeeName = value
            End If
        End Set
    End Property

    <Column(Storage:="_UserName", DbType:="VarChar(50)")> _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._UserName, value) = false) Then
                Me._UserName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds a name or path of up to 100 characters, or Nothing when the column is NULL.
    ''' </summary>
    <Column(Storage:="_UploadedFile", DbType:="VarChar(100)")> _
    Public Property UploadedFile() As String
        Get
            Return Me._UploadedFile
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._UploadedFile, value) = false) Then
                Me._UploadedFile = value
            End If
        End Set
    End Property
End Class
