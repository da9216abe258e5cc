' Maps a row of dbo.tblMail, holding sender, recipients, subject, body, status, retry count,
' several dates and attachment lists, to a LINQ to SQL entity, and exposes three one-to-many links
' from its MAIL_ID to notification log, inspection mail and inspection communication rows. Scalar
' setters use the compare, notify-changing, write, notify-changed sequence so a DataContext can
' snapshot originals before the first edit. The child collections are EntitySets built in the
' constructor with attach and detach callbacks: adding a child points the child's tblMail at this
' mail and removing it clears that reference, keeping both ends of each relation in step.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.tblMail")>  _
Public Class tblMail
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared args object with an empty name serves every changing notification from every
    ''' instance, since the event never names the property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _MAIL_ID As Long
    
    Private _MAIL_FROM As String
    
    Private _MAIL_TO As String
    
    Private _MAIL_CC As String
    
    Private _MAIL_BCC As String
    
    Private _MAIL_MESSAGE As String
    
    Private _MAIL_SUBJECT As String
    
    Private _MAIL_STATUS As Byte
    
    Private _MAIL_NO_OF_RETRY As System.Nullable(Of Integer)
    
    Private _MAIL_TEMP_PROCESS As System.Nullable(Of Byte)
    
    Private _MAIL_CREATED_DATE As System.Nullable(Of Date)
    
    Private _MAIL_UPDATE_DATE As System.Nullable(Of Date)
    
    Private _LastProcessedDate As System.Nullable(Of Date)
    
    Private _AttachmentFiles As String
    
    Private _MailType As String
    
    Private _BadgeCount As System.Nullable(Of Integer)
    
    Private _API_Status As String
    
    Private _API_OpenCount As System.Nullable(Of Integer)
    
    Private _AttachmentFilesName As String
    
    ''' <summary>
    ''' The three sets hold child rows joined on this MAIL_ID; each field is assigned only in the
    ''' constructor, so the private callbacks below stay wired for the object's whole life.
    ''' </summary>
    Private _PI_Notificationlogs As EntitySet(Of PI_Notificationlog)
    
    Private _PI_InspectionMails As EntitySet(Of PI_InspectionMail)
    
    Private _PI_InspectionCommunications As EntitySet(Of PI_InspectionCommunication)
    
    Public Sub New()
        MyBase.New
        ' Each set receives this object's attach and detach methods and calls them as children are
        ' added or removed, which is how each child's reference to its mail is kept without
        ' callers setting it themselves.
        Me._PI_Notificationlogs = New EntitySet(Of PI_Notificationlog)(AddressOf Me.attach_PI_Notificationlogs, AddressOf Me.detach_PI_Notificationlogs)
        Me._PI_InspectionMails = New EntitySet(Of PI_InspectionMail)(AddressOf Me.attach_PI_InspectionMails, AddressOf Me.detach_PI_InspectionMails)
        Me._PI_InspectionCommunications = New EntitySet(Of PI_InspectionCommunication)(AddressOf Me.attach_PI_InspectionCommunications, AddressOf Me.detach_PI_InspectionCommunications)
    End Sub
    
    ''' <summary>
    ''' Server-generated identity; AutoSync.OnInsert reads the assigned value back into _MAIL_ID
    ''' after insert, and before that it holds the Long default 0 unless set. The three associations
    ''' below join on this value.
    ''' </summary>
    <Column(Storage:="_MAIL_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property MAIL_ID() As Long
        Get
            Return Me._MAIL_ID
        End Get
        Set
            If ((Me._MAIL_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._MAIL_ID = value
                Me.SendPropertyChanged("MAIL_ID")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_FROM", DbType:="NVarChar(200)")>  _
    Public Property MAIL_FROM() As String
        Get
            Return Me._MAIL_FROM
        End Get
        Set
            ' Shared String.Equals treats two Nothing values as equal, so re-assigning Nothing
            ' stays silent, while Nothing versus an empty string counts as a change and raises
            ' both events.
            If (String.Equals(Me._MAIL_FROM, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_FROM = value
                Me.SendPropertyChanged("MAIL_FROM")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' UpdateCheck.Never keeps this NText column out of the optimistic concurrency comparison on
    ''' update, which is needed because SQL Server cannot compare NText values for equality; a
    ''' concurrent change to this column alone is therefore not reported as a conflict.
    ''' </summary>
    <Column(Storage:="_MAIL_TO", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>  _
    Public Property MAIL_TO() As String
        Get
            Return Me._MAIL_TO
        End Get
        Set
            If (String.Equals(Me._MAIL_TO, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_TO = value
                Me.SendPropertyChanged("MAIL_TO")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_CC", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>  _
    Public Property MAIL_CC() As String
        Get
            Return Me._MAIL_CC
        End Get
        Set
            If (String.Equals(Me._MAIL_CC, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_CC = value
                Me.SendPropertyChanged("MAIL_CC")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_BCC", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>  _
    Public Property MAIL_BCC() As String
        Get
            Return Me._MAIL_BCC
        End Get
        Set
            If (String.Equals(Me._MAIL_BCC, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_BCC = value
                Me.SendPropertyChanged("MAIL_BCC")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same concurrency exclusion as the recipient columns; NText has no declared length, so bodies
    ''' of any size fit.
    ''' </summary>
    <Column(Storage:="_MAIL_MESSAGE", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>  _
    Public Property MAIL_MESSAGE() As String
        Get
            Return Me._MAIL_MESSAGE
        End Get
        Set
            If (String.Equals(Me._MAIL_MESSAGE, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_MESSAGE = value
                Me.SendPropertyChanged("MAIL_MESSAGE")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_SUBJECT", DbType:="NVarChar(200)")>  _
    Public Property MAIL_SUBJECT() As String
        Get
            Return Me._MAIL_SUBJECT
        End Get
        Set
            If (String.Equals(Me._MAIL_SUBJECT, value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_SUBJECT = value
                Me.SendPropertyChanged("MAIL_SUBJECT")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Non-nullable Byte matching TinyInt NOT NULL: a new object starts at 0, and plain = compares
    ''' the values, so writing the current status again raises nothing.
    ''' </summary>
    <Column(Storage:="_MAIL_STATUS", DbType:="TinyInt NOT NULL")>  _
    Public Property MAIL_STATUS() As Byte
        Get
            Return Me._MAIL_STATUS
        End Get
        Set
            If ((Me._MAIL_STATUS = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._MAIL_STATUS = value
                Me.SendPropertyChanged("MAIL_STATUS")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable Equals counts Nothing and 0 as different, so setting a retry count of 0 on a row
    ''' whose column is null raises both events and is written on submit.
    ''' </summary>
    <Column(Storage:="_MAIL_NO_OF_RETRY", DbType:="Int")>  _
    Public Property MAIL_NO_OF_RETRY() As System.Nullable(Of Integer)
        Get
            Return Me._MAIL_NO_OF_RETRY
        End Get
        Set
            If (Me._MAIL_NO_OF_RETRY.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_NO_OF_RETRY = value
                Me.SendPropertyChanged("MAIL_NO_OF_RETRY")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Nullable TinyInt, unlike MAIL_STATUS, so it can be absent; the Byte type limits it to 0
    ''' through 255.
    ''' </summary>
    <Column(Storage:="_MAIL_TEMP_PROCESS", DbType:="TinyInt")>  _
    Public Property MAIL_TEMP_PROCESS() As System.Nullable(Of Byte)
        Get
            Return Me._MAIL_TEMP_PROCESS
        End Get
        Set
            If (Me._MAIL_TEMP_PROCESS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_TEMP_PROCESS = value
                Me.SendPropertyChanged("MAIL_TEMP_PROCESS")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_CREATED_DATE", DbType:="DateTime")>  _
    Public Property MAIL_CREATED_DATE() As System.Nullable(Of Date)
        Get
            Return Me._MAIL_CREATED_DATE
        End Get
        Set
            If (Me._MAIL_CREATED_DATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_CREATED_DATE = value
                Me.SendPropertyChanged("MAIL_CREATED_DATE")
            End If
        End Set
    End Property
    
    <Column(Storage:="_MAIL_UPDATE_DATE", DbType:="DateTime")>  _
    Public Property MAIL_UPDATE_DATE() As System.Nullable(Of Date)
        Get
            Return Me._MAIL_UPDATE_DATE
        End Get
        Set
            If (Me._MAIL_UPDATE_DATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._MAIL_UPDATE_DATE = value
                Me.SendPropertyChanged("MAIL_UPDATE_DATE")
            End If
        End Set
    End Property
    
    <Column(Storage:="_LastProcessedDate", DbType:="DateTime")>  _
    Public Property LastProcessedDate() As System.Nullable(Of Date)
        Get
            Return Me._LastProcessedDate
        End Get
        Set
            If (Me._LastProcessedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._LastProcessedDate = value
                Me.SendPropertyChanged("LastProcessedDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(MAX) rather than NText, so this column keeps the default update check and does take
    ''' part in conflict detection.
    ''' </summary>
    <Column(Storage:="_AttachmentFiles", DbType:="VarChar(MAX)")>  _
    Public Property AttachmentFiles() As String
        Get
            Return Me._AttachmentFiles
        End Get
        Set
            If (String.Equals(Me._AttachmentFiles, value) = false) Then
                Me.SendPropertyChanging
                Me._AttachmentFiles = value
                Me.SendPropertyChanged("AttachmentFiles")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column allows 10 characters; the setter does not check length, so a longer value fails
    ''' only when the server receives it on submit.
    ''' </summary>
    <Column(Storage:="_MailType", DbType:="VarChar(10)")>  _
    Public Property MailType() As String
        Get
            Return Me._MailType
        End Get
        Set
            If (String.Equals(Me._MailType, value) = false) Then
                Me.SendPropertyChanging
                Me._MailType = value
                Me.SendPropertyChanged("MailType")
            End If
        End Set
    End Property
    
    <Column(Storage:="_BadgeCount", DbType:="Int")>  _
    Public Property BadgeCount() As System.Nullable(Of Integer)
        Get
            Return Me._BadgeCount
        End Get
        Set
            If (Me._BadgeCount.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._BadgeCount = value
                Me.SendPropertyChanged("BadgeCount")
            End If
        End Set
    End Property
    
    <Column(Storage:="_API_Status", DbType:="NVarChar(50)")>  _
    Public Property API_Status() As String
        Get
            Return Me._API_Status
        End Get
        Set
            If (String.Equals(Me._API_Status, value) = false) Then
                Me.SendPropertyChanging
                Me._API_Status = value
                Me.SendPropertyChanged("API_Status")
            End If
        End Set
    End Property
    
    <Column(Storage:="_API_OpenCount", DbType:="Int")>  _
    Public Property API_OpenCount() As System.Nullable(Of Integer)
        Get
            Return Me._API_OpenCount
        End Get
        Set
            If (Me._API_OpenCount.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._API_OpenCount = value
                Me.SendPropertyChanged("API_OpenCount")
            End If
        End Set
    End Property
    
    <Column(Storage:="_AttachmentFilesName", DbType:="VarChar(MAX)")>  _
    Public Property AttachmentFilesName() As String
        Get
            Return Me._AttachmentFilesName
        End Get
        Set
            If (String.Equals(Me._AttachmentFilesName, value) = false) Then
                Me.SendPropertyChanging
                Me._AttachmentFilesName = value
                Me.SendPropertyChanged("AttachmentFilesName")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' One-to-many link from MAIL_ID here to MAIL_ID_TBLMAIL on PI_Notificationlog rows; with
    ''' default deferred loading, LINQ to SQL fills the set from the database when it is first
    ''' enumerated.
    ''' </summary>
    <Association(Name:="tblMail_PI_Notificationlog", Storage:="_PI_Notificationlogs", ThisKey:="MAIL_ID", OtherKey:="MAIL_ID_TBLMAIL")>  _
    Public Property PI_Notificationlogs() As EntitySet(Of PI_Notificationlog)
        Get
            Return Me._PI_Notificationlogs
        End Get
        Set
            ' Assign replaces the contents of the existing set instead of swapping the reference,
            ' so the attach and detach callbacks run for the rows added and removed.
            Me._PI_Notificationlogs.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern as the notification logs, joined on MAIL_ID_tblMail in the child table.
    ''' </summary>
    <Association(Name:="tblMail_PI_InspectionMail", Storage:="_PI_InspectionMails", ThisKey:="MAIL_ID", OtherKey:="MAIL_ID_tblMail")>  _
    Public Property PI_InspectionMails() As EntitySet(Of PI_InspectionMail)
        Get
            Return Me._PI_InspectionMails
        End Get
        Set
            Me._PI_InspectionMails.Assign(value)
        End Set
    End Property
    
    <Association(Name:="tblMail_PI_InspectionCommunication", Storage:="_PI_InspectionCommunications", ThisKey:="MAIL_ID", OtherKey:="MAIL_ID_tblMail")>  _
    Public Property PI_InspectionCommunications() As EntitySet(Of PI_InspectionCommunication)
        Get
            Return Me._PI_InspectionCommunications
        End Get
        Set
            Me._PI_InspectionCommunications.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised before any field changes and also before a child is attached or detached, letting the
    ''' DataContext capture this mail's original state; skipped when there are no subscribers.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent Is Nothing)) _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Raised after the write with the property's name; the association callbacks do not call it,
    ''' so adding or removing children produces only the changing notification on this object.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent Is Nothing))  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called by the EntitySet when a log row is added: it announces a change first, then points
    ''' the child's tblMail at this mail so both sides of the relation agree.
    ''' </summary>
    Private Sub attach_PI_Notificationlogs(ByVal entity As PI_Notificationlog)
        Me.SendPropertyChanging
        entity.tblMail = Me
    End Sub
    
    ''' <summary>
    ''' Called when a log row is removed from the set; the child's tblMail becomes Nothing, leaving
    ''' it with no mail on that side of the relation.
    ''' </summary>
    Private Sub detach_PI_Notificationlogs(ByVal entity As PI_Notificationlog)
        Me.SendPropertyChanging
        entity.tblMail = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach step for inspection mail rows, so a row added through PI_InspectionMails also
    ''' reports this mail as its tblMail.
    ''' </summary>
    Private Sub attach_PI_InspectionMails(ByVal entity As PI_InspectionMail)
        Me.SendPropertyChanging
        entity.tblMail = Me
    End Sub
    
    Private Sub detach_PI_InspectionMails(ByVal entity As PI_InspectionMail)
        Me.SendPropertyChanging
        entity.tblMail = Nothing
    End Sub
    
    Private Sub attach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
        Me.SendPropertyChanging
        entity.tblMail = Me
    End Sub
    
    ''' <summary>
    ''' Inspection communication rows follow the same rule: attaching sets their tblMail to this
    ''' mail and detaching clears it.
    ''' </summary>
    Private Sub detach_PI_InspectionCommunications(ByVal entity As PI_InspectionCommunication)
        Me.SendPropertyChanging
        entity.tblMail = Nothing
    End Sub
End Class
