' Maps one row of dbo.PI_TransparancyData to an object for LINQ to SQL, with a server-generated
' bigint key and nullable client, user and date columns. Every setter follows one pattern: it
' compares the incoming value with the stored field, and only when they differ does it raise
' PropertyChanging, write the field, then raise PropertyChanged with the property's name. A
' DataContext that tracks the object listens to PropertyChanging to copy original values before
' the first edit, so that order of steps is what lets SubmitChanges detect the change.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.PI_TransparancyData")>  _
Public Class PI_TransparancyData
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared by every instance and every setter: the changing notification never names a property,
    ''' so one empty-named args object is reused instead of allocating one per write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _Name As String
    
    Private _Description As String
    
    Private _ClientId As System.Nullable(Of Integer)
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreatedDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert means the server assigns the identity on insert and the
    ''' value is read back into _ID afterwards; until then it holds the Long default 0 unless set.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Column(Storage:="_Name", DbType:="VarChar(100)")>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            ' Shared String.Equals accepts Nothing on either side, so assigning Nothing over
            ' Nothing raises no events, while Nothing versus an empty string counts as a change
            ' and raises both.
            If (String.Equals(Me._Name, value) = false) Then
                Me.SendPropertyChanging
                Me._Name = value
                Me.SendPropertyChanged("Name")
            End If
        End Set
    End Property
    
    <Column(Storage:="_Description", DbType:="VarChar(5000)")>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ClientId", DbType:="Int")>  _
    Public Property ClientId() As System.Nullable(Of Integer)
        Get
            Return Me._ClientId
        End Get
        Set
            ' Nullable Equals treats two empty values as equal and an empty value as different
            ' from 0, so setting Nothing over Nothing is silent while going from Nothing to 0
            ' raises both events.
            If (Me._ClientId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ClientId = value
                Me.SendPropertyChanged("ClientId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            If (Me._CreatedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatedDate", DbType:="DateTime")>  _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set
            If (Me._CreatedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedUserId", DbType:="Int")>  _
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set
            If (Me._ModifiedUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>  _
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set
            If (Me._ModifiedDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raises the nameless changing notification before a field is written, and is skipped when
    ''' nothing has subscribed; being Overridable, a subclass can intercept every pending change in
    ''' one place.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent Is Nothing)) _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Raised after the field is written, carrying the exact property name so listeners know which
    ''' value moved; a new args object is built each time because the name varies.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent Is Nothing))  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
