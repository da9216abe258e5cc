''' <summary>
''' Maps the dbo.LiteLog table for LINQ to SQL, one log row per instance. Each row has an identity
''' key plus nullable project name, time, message and stack trace columns. A setter acts only when
''' the value differs: it calls SendPropertyChanging before writing the field and
''' SendPropertyChanged with a property name afterwards. This lets a tracking DataContext mark the
''' object modified at the first change instead of keeping a copy of its original values.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.LiteLog")>  _
Public Class LiteLog
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    Private _LLogID As Integer

    Private _ProjectName As String

    Private _Date As System.Nullable(Of Date)

    Private _Messages As String

    Private _StackTrace As String

    ''' <summary>
    ''' One shared argument object with an empty property name serves every PropertyChanging event.
    ''' Listeners therefore learn that something is about to change but not which property, and no
    ''' new arguments are allocated per set.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The database assigns LLogID through IDENTITY. AutoSync.OnInsert copies the generated value
    ''' back into the field after an insert, so a new instance reads 0 until then.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LLogID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property LLogID() As Integer
        Get
            Return Me._LLogID
        End Get
        Set
            If ((Me._LLogID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._LLogID = value
                Me.SendPropertyChanged("LLogID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProjectName", DbType:="VarChar(50)")>  _
    Public Property ProjectName() As String
        Get
            Return Me._ProjectName
        End Get
        Set
            If (String.Equals(Me._ProjectName, value) = false) Then
                Me.SendPropertyChanging
                Me._ProjectName = value
                Me.SendPropertyChanged("ProjectName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SmallDateTime stores time only to the minute and covers a narrower range than Date, so
    ''' seconds do not survive the trip to the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Date", Storage:="_Date", DbType:="SmallDateTime")>  _
    Public Property [Date]() As System.Nullable(Of Date)
        Get
            Return Me._Date
        End Get
        Set
            If (Me._Date.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Date = value
                ' The name sent is the literal text "[Date]", brackets included, because the
                ' property is escaped as a Visual Basic keyword. A listener comparing against
                ' "Date" will not match.
                Me.SendPropertyChanged("[Date]")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Messages", DbType:="NVarChar(500)")>  _
    Public Property Messages() As String
        Get
            Return Me._Messages
        End Get
        Set
            If (String.Equals(Me._Messages, value) = false) Then
                Me.SendPropertyChanging
                Me._Messages = value
                Me.SendPropertyChanged("Messages")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StackTrace", DbType:="NVarChar(4000)")>  _
    Public Property StackTrace() As String
        Get
            Return Me._StackTrace
        End Get
        Set
            If (String.Equals(Me._StackTrace, value) = false) Then
                Me.SendPropertyChanging
                Me._StackTrace = value
                Me.SendPropertyChanged("StackTrace")
            End If
        End Set
    End Property

    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' This method is Overridable so a subclass can change how notifications go out.
    ''' PropertyChangingEvent is the delegate field Visual Basic keeps for the event, and the check
    ''' skips raising when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each call creates new PropertyChangedEventArgs carrying whatever name the setter passed,
    ''' including the bracketed "[Date]".
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing) _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub


End Class
