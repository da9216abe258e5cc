' A LINQ to SQL entity that maps one row of the dbo.PI_BackupHistory table, with each mapped
' column held in a private backing field. Every setter compares the old and new values. Only on a
' real change does it raise PropertyChanging before the write and PropertyChanged after it, so a
' change tracker or bound UI sees just the changes. The foreign key ID_PI_BackupTypes is kept in
' step with the PI_BackupType association through an EntityRef. Assigning the association updates
' both the key and the related type's PI_BackupHistories collection, while setting the raw key is
' refused once the association holds a value.
Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.PI_BackupHistory")> _
Public Class PI_BackupHistory
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One shared argument object with an empty property name is reused for every changing
    ''' notification, so no allocation happens per set, but listeners cannot tell from it which
    ''' property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _ID_PI_BackupTypes As System.Nullable(Of Long)

    Private _DateString As String

    Private _ProductId As System.Nullable(Of Integer)

    Private _BackupDocuments As System.Nullable(Of Boolean)

    Private _BackupStatus As System.Nullable(Of Char)

    Private _FilePath As String

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _CompletedOn As System.Nullable(Of Date)

    Private _EmailId As String

    Private _MAIL_ID_tblMail As System.Nullable(Of Long)

    ''' <summary>
    ''' Holds the related PI_BackupType; its HasLoadedOrAssignedValue flag decides whether the raw
    ''' key may still be set and whether the association setter must run.
    ''' </summary>
    Private _PI_BackupType As System.Data.Linq.EntityRef(Of PI_BackupType)

    Public Sub New()
        MyBase.New()
        ' Assigning Nothing to this structure field leaves it at its default, with no entity
        ' loaded or assigned, so the raw key stays settable.
        Me._PI_BackupType = Nothing
    End Sub

    ''' <summary>
    ''' The database generates this identity value. AutoSync OnInsert reads it back into _ID after
    ''' the row is inserted, so before insert it holds whatever was last assigned (0 by default).
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' Assigning the same value raises no events, so an unchanged entity is not reported as
            ' modified; every setter below follows this pattern.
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
            ' Nullable Equals treats two Nothing values as equal and Nothing versus a number as
            ' different, so clearing or setting the key counts as a change.
            If (Me._ID_PI_BackupTypes.Equals(value) = False) Then
                ' Once the association holds a loaded or assigned type, a different raw key would
                ' disagree with it, so the change is rejected with an exception; reassign
                ' PI_BackupType instead.
                If Me._PI_BackupType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_BackupTypes = value
                Me.SendPropertyChanged("ID_PI_BackupTypes")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateString", DbType:="VarChar(100)")> _
    Public Property DateString() As String
        Get
            Return Me._DateString
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' changing case, or switching between Nothing and an empty string, raises the change
            ' events.
            If (String.Equals(Me._DateString, value) = False) Then
                Me.SendPropertyChanging()
                Me._DateString = value
                Me.SendPropertyChanged("DateString")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductId", DbType:="Int")> _
    Public Property ProductId() As System.Nullable(Of Integer)
        Get
            Return Me._ProductId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ProductId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ProductId = value
                Me.SendPropertyChanged("ProductId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BackupDocuments", DbType:="Bit")> _
    Public Property BackupDocuments() As System.Nullable(Of Boolean)
        Get
            Return Me._BackupDocuments
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._BackupDocuments.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._BackupDocuments = value
                Me.SendPropertyChanged("BackupDocuments")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Char(1) column maps to a nullable single character, so a status holds at most one
    ''' character or Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BackupStatus", DbType:="Char(1)")> _
    Public Property BackupStatus() As System.Nullable(Of Char)
        Get
            Return Me._BackupStatus
        End Get
        Set(ByVal value As System.Nullable(Of Char))
            If (Me._BackupStatus.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._BackupStatus = value
                Me.SendPropertyChanged("BackupStatus")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FilePath", DbType:="VarChar(200)")> _
    Public Property FilePath() As String
        Get
            Return Me._FilePath
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FilePath, value) = False) Then
                Me.SendPropertyChanging()
                Me._FilePath = value
                Me.SendPropertyChanged("FilePath")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedUserId", DbType:="Int")> _
    Public Property CreatedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._CreatedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatedDate", DbType:="DateTime")> _
    Public Property CreatedDate() As System.Nullable(Of Date)
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CreatedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompletedOn", DbType:="DateTime")> _
    Public Property CompletedOn() As System.Nullable(Of Date)
        Get
            Return Me._CompletedOn
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._CompletedOn.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CompletedOn = value
                Me.SendPropertyChanged("CompletedOn")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmailId", DbType:="VarChar(50)")> _
    Public Property EmailId() As String
        Get
            Return Me._EmailId
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EmailId, value) = False) Then
                Me.SendPropertyChanging()
                Me._EmailId = value
                Me.SendPropertyChanged("EmailId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MAIL_ID_tblMail", DbType:="BigInt")> _
    Public Property MAIL_ID_tblMail() As System.Nullable(Of Long)
        Get
            Return Me._MAIL_ID_tblMail
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._MAIL_ID_tblMail.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._MAIL_ID_tblMail = value
                Me.SendPropertyChanged("MAIL_ID_tblMail")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The association matches this row's ID_PI_BackupTypes to the ID of a PI_BackupType;
    ''' IsForeignKey marks this side as the one holding the key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_BackupType_PI_BackupHistory", Storage:="_PI_BackupType", ThisKey:="ID_PI_BackupTypes", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property PI_BackupType() As PI_BackupType
        Get
            Return Me._PI_BackupType.Entity
        End Get
        Set(ByVal value As PI_BackupType)
            Dim previousValue As PI_BackupType = Me._PI_BackupType.Entity
            ' The second test lets the body run even when the value is equal but nothing has been
            ' loaded or assigned yet. So assigning Nothing to an untouched reference still marks
            ' it assigned and clears the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._PI_BackupType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The old type's collection is updated so it no longer lists this history row; the
                ' reference is cleared before that Remove call.
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_BackupType.Entity = Nothing
                    previousValue.PI_BackupHistories.Remove(Me)
                End If
                Me._PI_BackupType.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding to the new type's collection keeps both sides of the relationship
                    ' consistent in memory without a database round trip.
                    value.PI_BackupHistories.Add(Me)
                    ' The backing field is written directly because the ID_PI_BackupTypes setter
                    ' would throw now that the association has a value. For example, assigning a
                    ' type whose ID is 7 sets the key to 7, and assigning Nothing clears it, with
                    ' only a PI_BackupType change event raised.
                    Me._ID_PI_BackupTypes = value.ID
                Else
                    Me._ID_PI_BackupTypes = Nothing
                End If
                Me.SendPropertyChanged("PI_BackupType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised before a field is written, and only when a handler is attached. Subscribers therefore
    ''' see the entity still holding its old value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new argument object carrying the property name is built for each change, unlike the shared
    ''' changing arguments.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
