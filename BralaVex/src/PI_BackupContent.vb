' LINQ to SQL entity that maps one row of dbo.PI_BackupContent: a stored procedure name, primary
' key text, output name and asynchronous flag, linked to a PI_BackupType row. Each setter compares
' the new value with the current one and, only on a change, raises PropertyChanging, stores the
' field, then raises PropertyChanged, so a DataContext can track edits. The ID_PI_BackupTypes key
' and the PI_BackupType association share state: setting the association writes the key and
' updates the parent's PI_BackupContents collection, while setting the key directly is refused
' once the association is loaded or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_BackupContent")> _
Public Class PI_BackupContent
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance with an empty property name is passed on every PropertyChanging
    ''' raise, so listeners cannot tell from it which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long
    Private _ID_PI_BackupTypes As System.Nullable(Of Long)
    Private _Parent_ID_PI_BackupTypes As System.Nullable(Of Long)
    Private _StoredProcedure As String
    Private _PrimaryKey As String
    Private _OutputName As String
    Private _IsAsynchronous As System.Nullable(Of Boolean)
    Private _PI_BackupType As EntityRef(Of PI_BackupType)

    Public Sub New()
        ' Created here because both the key setter and the association setter read this EntityRef.
        Me._PI_BackupType = New EntityRef(Of PI_BackupType)
    End Sub

    ''' <summary>
    ''' The database assigns the identity value on insert, and AutoSync.OnInsert copies it back into
    ''' _ID afterwards.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID_PI_BackupTypes", DbType:="BigInt")> _
    Public Property ID_PI_BackupTypes() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_BackupTypes
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals counts two Nothing values as equal, so assigning Nothing over
            ' Nothing raises no events.
            If (Me._ID_PI_BackupTypes.Equals(value) = False) Then
                ' Once the parent entity has been loaded or assigned, the key may only change
                ' through PI_BackupType so the two stay in step; otherwise this throws.
                If Me._PI_BackupType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_BackupTypes = value
                Me.SendPropertyChanged("ID_PI_BackupTypes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No association is mapped on this column, so unlike ID_PI_BackupTypes it can be set at any
    ''' time.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Parent_ID_PI_BackupTypes", DbType:="BigInt")> _
    Public Property Parent_ID_PI_BackupTypes() As System.Nullable(Of Long)
        Get
            Return Me._Parent_ID_PI_BackupTypes
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._Parent_ID_PI_BackupTypes.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._Parent_ID_PI_BackupTypes = value
                Me.SendPropertyChanged("Parent_ID_PI_BackupTypes")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StoredProcedure", DbType:="VarChar(100)")> _
    Public Property StoredProcedure() As String
        Get
            Return Me._StoredProcedure
        End Get
        Set(ByVal value As String)
            ' String.Equals tolerates Nothing on either side and compares ordinally; an empty
            ' string replacing Nothing still counts as a change.
            If (String.Equals(Me._StoredProcedure, value) = False) Then
                Me.SendPropertyChanging()
                Me._StoredProcedure = value
                Me.SendPropertyChanged("StoredProcedure")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrimaryKey", DbType:="VarChar(100)")> _
    Public Property PrimaryKey() As String
        Get
            Return Me._PrimaryKey
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PrimaryKey, value) = False) Then
                Me.SendPropertyChanging()
                Me._PrimaryKey = value
                Me.SendPropertyChanged("PrimaryKey")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OutputName", DbType:="VarChar(100)")> _
    Public Property OutputName() As String
        Get
            Return Me._OutputName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._OutputName, value) = False) Then
                Me.SendPropertyChanging()
                Me._OutputName = value
                Me.SendPropertyChanged("OutputName")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsAsynchronous", DbType:="Bit")> _
    Public Property IsAsynchronous() As System.Nullable(Of Boolean)
        Get
            Return Me._IsAsynchronous
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._IsAsynchronous.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._IsAsynchronous = value
                Me.SendPropertyChanged("IsAsynchronous")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_BackupType_PI_BackupContent", Storage:="_PI_BackupType", ThisKey:="ID_PI_BackupTypes", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_BackupType() As PI_BackupType
        Get
            Return Me._PI_BackupType.Entity
        End Get
        Set(ByVal value As PI_BackupType)
            Dim previousValue As PI_BackupType = Me._PI_BackupType.Entity
            ' The second test lets the setter run when the reference has not yet been loaded or
            ' assigned, so assigning Nothing to a fresh entity still marks the reference as
            ' assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_BackupType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old parent is detached before the new one is attached, keeping both sides
                ' consistent: moving from a parent with ID 3 to one with ID 7 removes this row
                ' from the first collection, adds it to the second and sets the key to 7.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_BackupType.Entity = Nothing
                    previousValue.PI_BackupContents.Remove(Me)
                End If
                Me._PI_BackupType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_BackupContents.Add(Me)
                    ' Writes the field directly because the key property setter would throw now
                    ' that the reference is assigned.
                    Me._ID_PI_BackupTypes = value.ID
                Else
                    ' A Nothing parent leaves the foreign key null.
                    Me._ID_PI_BackupTypes = New Global.System.Nullable(Of Long)
                End If
                Me.SendPropertyChanged("PI_BackupType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike SendPropertyChanging, each call builds new arguments carrying the changed property's
    ''' name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
