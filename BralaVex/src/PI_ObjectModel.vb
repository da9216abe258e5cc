Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System

''' <summary>
''' One object model. PI_ObjectAttribute.ID_PI_ObjectModel holds its ID (no association is mapped).
''' </summary>
<Table(Name:="dbo.PI_ObjectModel")>  _
Public Class PI_ObjectModel
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' PropertyChanging is raised without a property name, so one shared instance serves every
    ''' setter and no new args object is made per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' The backing fields are what LINQ to SQL reads and writes directly: each Column attribute
    ''' names one as its Storage, so loading a row does not go through the setters and raises no
    ''' events.
    ''' </summary>
    Private _ID As Long
    
    Private _Code As String
    
    Private _Description As String
    
    Private _CreatedUserId As System.Nullable(Of Integer)
    
    Private _CreatedDate As System.Nullable(Of Date)
    
    Private _ModifiedUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' MyBase.New calls Object's constructor; every field starts at its default (ID 0, strings and
    ''' nullables Nothing).
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The database assigns ID on insert; with AutoSync OnInsert the generated value is written
    ''' back into _ID after SubmitChanges, so a new instance reads 0 until then.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Assigning the current value raises neither event, so a listener sees no change when
            ' nothing changed.
            If ((Me._ID = value)  _
                        = false) Then
                ' Changing is raised before the field is written, so a listener can still read the
                ' old value.
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Column(Storage:="_Code", DbType:="VarChar(50)")>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            ' The shared String.Equals accepts Nothing on either side: Nothing equals Nothing, and
            ' Nothing differs from the empty string.
            If (String.Equals(Me._Code, value) = false) Then
                Me.SendPropertyChanging
                Me._Code = value
                Me.SendPropertyChanged("Code")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike Code, Description is mapped as not nullable (NOT NULL, CanBeNull false).
    ''' </summary>
    <Column(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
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
    
    <Column(Storage:="_CreatedUserId", DbType:="Int")>  _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set
            ' Nullable Equals treats two empty values as equal and an empty value as different
            ' from any number, so setting Nothing over a value raises both events.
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
    
    ''' <summary>
    ''' Through this interface a listener learns that a property is about to change; the setters
    ''' pass no name with it.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Overridable, so a derived class can run its own code on every change or replace how the
    ''' events are raised.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the delegate field VB generates behind the event; it is Nothing
        ' while no handler is attached.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Same check for the PropertyChanged delegate; new event args carrying the property's name
        ' are built only when there is a listener.
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
