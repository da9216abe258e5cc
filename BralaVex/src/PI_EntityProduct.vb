' Maps one row of dbo.PI_EntityProduct for LINQ to SQL. The row links a PI_Entity to a
' PI_TblMasterServiceType, each through a key column paired with an EntityRef, and also holds a
' default flag and audit fields. Setters raise PropertyChanging before the write and
' PropertyChanged after it, and only when the value actually changes. Once a reference has been
' loaded or assigned, its key column refuses direct edits. The reference setters then keep the key
' and the other side's PI_EntityProducts collection in step.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
<Table(Name:="dbo.PI_EntityProduct")>
Public Class PI_EntityProduct
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Reused for every PropertyChanging event, so the notification never names the property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)

    Private _ID_PI_Entity As System.Nullable(Of Long)

    Private _IsDefault As System.Nullable(Of Boolean)

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    ''' <summary>
    ''' Once this holds a loaded or assigned entity, ID_PI_Entity can no longer be set directly.
    ''' </summary>
    Private _PI_Entity As EntityRef(Of PI_Entity)

    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)

    ''' <summary>
    ''' Both EntityRefs must be created here, because the reference and key setters read them
    ''' without null checks.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._PI_Entity = New EntityRef(Of PI_Entity)
        Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
    End Sub

    ''' <summary>
    ''' The database generates this value as an IDENTITY; AutoSync.OnInsert copies it back after an
    ''' insert, and until then a new object holds 0.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>
    Public Property ID As Long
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

    <Column(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int")>
    Public Property PIServiceTypeId_PI_TblMasterServiceType As System.Nullable(Of Integer)
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set
            If (Me._PIServiceTypeId_PI_TblMasterServiceType.Equals(value) = false) Then
                ' A changed key with a loaded or assigned PI_TblMasterServiceType throws, because
                ' the key and the referenced object would then disagree; setting an equal value
                ' never reaches this check.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                
                Me.SendPropertyChanging
                Me._PIServiceTypeId_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
            End If
            
        End Set
    End Property

    <Column(Storage:="_ID_PI_Entity", DbType:="BigInt")>
    Public Property ID_PI_Entity As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_Entity
        End Get
        Set
            If (Me._ID_PI_Entity.Equals(value) = false) Then
                ' Same rule for PI_Entity: after the reference is loaded or assigned, change the
                ' link through the PI_Entity property instead.
                If Me._PI_Entity.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                
                Me.SendPropertyChanging
                Me._ID_PI_Entity = value
                Me.SendPropertyChanged("ID_PI_Entity")
            End If
            
        End Set
    End Property

    <Column(Storage:="_IsDefault", DbType:="Bit")>
    Public Property IsDefault As System.Nullable(Of Boolean)
        Get
            Return Me._IsDefault
        End Get
        Set
            ' Nullable Equals counts Nothing as unequal to both True and False, so moving from
            ' unset to False raises both notifications.
            If (Me._IsDefault.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsDefault = value
                Me.SendPropertyChanged("IsDefault")
            End If
            
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")>
    Public Property CreatedUserId As System.Nullable(Of Integer)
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

    <Column(Storage:="_CreatedDate", DbType:="DateTime")>
    Public Property CreatedDate As System.Nullable(Of Date)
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

    <Column(Storage:="_ModifiedUserId", DbType:="Int")>
    Public Property ModifiedUserId As System.Nullable(Of Integer)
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

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate As System.Nullable(Of Date)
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
    ''' This side holds the foreign key: ID_PI_Entity refers to PI_Entity.ID.
    ''' </summary>
    <Association(Name:="PI_Entity_PI_EntityProduct", Storage:="_PI_Entity", ThisKey:="ID_PI_Entity", OtherKey:="ID", IsForeignKey:=true)>
    Public Property PI_Entity As PI_Entity
        Get
            Return Me._PI_Entity.Entity
        End Get
        Set
            Dim previousValue As PI_Entity = Me._PI_Entity.Entity
            ' Passes when the object differs, or when the reference was never loaded or assigned,
            ' so even a first assignment of Nothing marks it assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_Entity.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference before Remove means any call back into this setter
                    ' from the old entity's collection finds Nothing stored and stops.
                    Me._PI_Entity.Entity = CType(Nothing,PI_Entity)
                    previousValue.PI_EntityProducts.Remove(Me)
                End If
                
                ' Storing the new entity before Add lets any call back into this setter from
                ' PI_EntityProducts see an equal value and do nothing.
                Me._PI_Entity.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EntityProducts.Add(Me)
                    ' Written to the field, not the property, since the ID_PI_Entity setter would
                    ' now throw; an entity with ID 12 leaves the key at 12, and Nothing clears it.
                    Me._ID_PI_Entity = value.ID
                Else
                    Me._ID_PI_Entity = Nothing
                End If
                
                Me.SendPropertyChanged("PI_Entity")
            End If
            
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_PI_EntityProduct", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>
    Public Property PI_TblMasterServiceType As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set
            ' Same order as PI_Entity: unlink from the old service type's collection, store the
            ' new one, link, then copy PIServiceTypeId into the key field.
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = CType(Nothing,PI_TblMasterServiceType)
                    previousValue.PI_EntityProducts.Remove(Me)
                End If
                
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_EntityProducts.Add(Me)
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    Me._PIServiceTypeId_PI_TblMasterServiceType = Nothing
                End If
                
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
            
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised ahead of each field write, so a listener sees the object as it was before the change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
        
    End Sub

    ''' <summary>
    ''' A new argument object carrying the changed property's name is built for each notification.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
        
    End Sub
End Class
