' Maps one row of dbo.PI_SyncSettings, holding a database-generated ID and four text columns:
' server name, database name, user name and password. It has no associations, so each setter only
' compares the new value with the stored one and, when they differ, raises PropertyChanging,
' writes the field and raises PropertyChanged, which lets LINQ to SQL track the row for update.
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_SyncSettings")> _
Public Class PI_SyncSetting
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Reused for every PropertyChanging event, so the event never names the property about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ServerName As String

    Private _DatabaseName As String

    Private _Username As String

    Private _Password As String

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' IDENTITY key: the database assigns it on insert and AutoSync.OnInsert copies it back, so a
    ''' new object reads 0 until submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The NVarChar length lives only in the mapping; the setter does not check it, so a
    ''' 31-character server name is accepted here and the limit is left to the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServerName", DbType:="NVarChar(30)")> _
    Public Property ServerName() As String
        Get
            Return Me._ServerName
        End Get
        Set(ByVal value As String)
            ' String.Equals is an ordinal, case-sensitive comparison, so changing only the letter
            ' case, such as "srv" to "SRV", counts as a change and raises both events.
            If (String.Equals(Me._ServerName, value) = false) Then
                Me.SendPropertyChanging
                Me._ServerName = value
                Me.SendPropertyChanged("ServerName")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DatabaseName", DbType:="NVarChar(50)")> _
    Public Property DatabaseName() As String
        Get
            Return Me._DatabaseName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DatabaseName, value) = false) Then
                Me.SendPropertyChanging
                Me._DatabaseName = value
                Me.SendPropertyChanged("DatabaseName")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Username", DbType:="NVarChar(15)")> _
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Username, value) = false) Then
                Me.SendPropertyChanging
                Me._Username = value
                Me.SendPropertyChanged("Username")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Password", DbType:="NVarChar(15)")> _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(ByVal value As String)
            ' Handled the same way as the other text columns, with the same 15-character mapped
            ' length as Username.
            If (String.Equals(Me._Password, value) = false) Then
                Me.SendPropertyChanging
                Me._Password = value
                Me.SendPropertyChanged("Password")
            End If
        End Set
    End Property

    Public Event PropertyChanging As ComponentModel.PropertyChangingEventHandler Implements ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised before each write, with the shared empty-name argument, and only when a handler is
    ''' attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, PI_SyncSetting.emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after each write with the changed property's name, and only when a handler is
    ''' attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
