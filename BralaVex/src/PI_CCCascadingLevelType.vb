' Maps each row of the dbo.PI_CCCascadingLevelTypes table to an object for LINQ to SQL, with one
' property per column and column attributes that give the storage field, SQL type and key
' settings. Every setter first compares the new value with the stored one. Only when they differ
' does it raise PropertyChanging, write the field, then raise PropertyChanged with the property's
' name. That order lets a change tracker listening on PropertyChanging see the object before the
' write. ID is generated by the database, and no setter validates its value.
Imports System.Data.Linq.Mapping

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_CCCascadingLevelTypes")>  _
Public Class PI_CCCascadingLevelType
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared args object with an empty property name is reused for every PropertyChanging
    ''' notification. Handlers of that event learn that something on this object is about to change,
    ''' but not which property; only PropertyChanged carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _ID_PI_CCCascadingDropdownMaster As Integer
    
    Private _Description As String
    
    Private _Bookmark As String
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _Level As System.Nullable(Of Integer)
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The database assigns ID on insert, and AutoSync.OnInsert copies the generated value back
    ''' into _ID afterwards, so a new object reads 0 here until the row has been inserted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Setting the value already held does nothing: no events fire, so assigning the same
            ' ID again never marks the object as changed.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This is an Int NOT NULL column with no association declared on it in this class, so it holds
    ''' a bare number and is 0 until set.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_CCCascadingDropdownMaster", DbType:="Int NOT NULL")>  _
    Public Property ID_PI_CCCascadingDropdownMaster() As Integer
        Get
            Return Me._ID_PI_CCCascadingDropdownMaster
        End Get
        Set
            If ((Me._ID_PI_CCCascadingDropdownMaster = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID_PI_CCCascadingDropdownMaster = value
                Me.SendPropertyChanged("ID_PI_CCCascadingDropdownMaster")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(100)")>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' This is the shared two-argument String.Equals: Nothing equals Nothing, but Nothing
            ' and an empty string differ, and the comparison is case-sensitive, so changing "abc"
            ' to "ABC" raises both events.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Bookmark", DbType:="NVarChar(100)")>  _
    Public Property Bookmark() As String
        Get
            Return Me._Bookmark
        End Get
        Set
            If (String.Equals(Me._Bookmark, value) = false) Then
                Me.SendPropertyChanging
                Me._Bookmark = value
                Me.SendPropertyChanged("Bookmark")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' User ids here are nullable Int, while PI_MivoMexIntegration stores them as BigInt. Values
    ''' beyond the Int range will not fit.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable Equals treats two empty values as equal, so Nothing to Nothing is silent,
            ' while Nothing to 5 or 5 to Nothing raises both events.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
    Public Property CreationDate() As System.Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set
            If (Me._CreationDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserId", DbType:="Int")>  _
    Public Property ModifierUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserId
        End Get
        Set
            If (Me._ModifierUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserId = value
                Me.SendPropertyChanged("ModifierUserId")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime")>  _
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
    ''' The bracketed Name makes the generated SQL quote the column identifier Level, while the
    ''' property and storage field keep the plain name.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="[Level]", Storage:="_Level", DbType:="Int")>  _
    Public Property Level() As System.Nullable(Of Integer)
        Get
            Return Me._Level
        End Get
        Set
            If (Me._Level.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._Level = value
                Me.SendPropertyChanged("Level")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Each setter calls this before writing its field. It is Overridable, so a derived class can
    ''' change how a pending change is announced.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' This is called after the field is written, with the property's own name; a new args object
    ''' is built each time, and only when a handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
