' Holds one product checklist group row as a LINQ to SQL entity with a 64-bit identity key, an
' order number, a two-character group type, audit fields and a certificate flag. It has two parent
' references, each paired with a non-nullable integer key field. The key setters refuse changes
' once their reference holds a value, while the reference setters update the parent's
' PI_ProductChecklistGroups collection and copy the parent's key into the field. As in the country
' entity, setters raise PropertyChanging before writing and PropertyChanged after, only when the
' value really differs. There are no child collections, so the constructor only creates the two
' empty references.
Imports System.Data.Linq
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

''' <summary>
''' Maps one row of dbo.PI_ProductChecklistGroup. Each group belongs to one DormeVelMastserviceType
''' and one PI_TblMasterServiceType.
''' </summary>
<Table(Name:="dbo.PI_ProductChecklistGroup")>  _
Public Class PI_ProductChecklistGroup
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Reused for every PropertyChanging event; its empty name means the event never says which
    ''' property is changing.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' BigInt identity assigned by the database and copied back on insert, so it is 0 on a new,
    ''' unsaved group.
    ''' </summary>
    Private _ID As Long
    
    ''' <summary>
    ''' Not nullable, so a group without a PI_TblMasterServiceType still holds an integer, 0 by
    ''' default.
    ''' </summary>
    Private _PIServiceTypeId_PI_TblMasterServiceType As Integer
    
    Private _GroupType As String
    
    ''' <summary>
    ''' Same as the other key: an integer that is 0 until set or copied from a parent.
    ''' </summary>
    Private _ServiceTypeId_DormeVelMastserviceType As Integer
    
    Private _OrderNo As Integer
    
    Private _CreatorUserID As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserID As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _IsGenerateCertificate As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Both references start unassigned in the constructor; once either is loaded or assigned, its
    ''' key setter throws.
    ''' </summary>
    Private _DormeVelMastserviceType As EntityRef(Of DormeVelMastserviceType)
    
    Private _PI_TblMasterServiceType As EntityRef(Of PI_TblMasterServiceType)
    
    Public Sub New()
        MyBase.New
        Me._DormeVelMastserviceType = New EntityRef(Of DormeVelMastserviceType)
        Me._PI_TblMasterServiceType = New EntityRef(Of PI_TblMasterServiceType)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Writing the same value again raises no events.
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PIServiceTypeId_PI_TblMasterServiceType", DbType:="Int NOT NULL")>  _
    Public Property PIServiceTypeId_PI_TblMasterServiceType() As Integer
        Get
            Return Me._PIServiceTypeId_PI_TblMasterServiceType
        End Get
        Set
            If ((Me._PIServiceTypeId_PI_TblMasterServiceType = value)  _
                        = false) Then
                ' The check runs before PropertyChanging, so a rejected change raises no events
                ' and leaves the key unchanged; change the parent through PI_TblMasterServiceType
                ' instead.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._PIServiceTypeId_PI_TblMasterServiceType = value
                Me.SendPropertyChanged("PIServiceTypeId_PI_TblMasterServiceType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Char(2) is fixed-length in the database, so a shorter value may come back padded with a
    ''' space, for example "A" read back as "A ", which String.Equals treats as different.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_GroupType", DbType:="Char(2) NOT NULL", CanBeNull:=false)>  _
    Public Property GroupType() As String
        Get
            Return Me._GroupType
        End Get
        Set
            If (String.Equals(Me._GroupType, value) = false) Then
                Me.SendPropertyChanging
                Me._GroupType = value
                Me.SendPropertyChanged("GroupType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ServiceTypeId_DormeVelMastserviceType", DbType:="Int NOT NULL")>  _
    Public Property ServiceTypeId_DormeVelMastserviceType() As Integer
        Get
            Return Me._ServiceTypeId_DormeVelMastserviceType
        End Get
        Set
            If ((Me._ServiceTypeId_DormeVelMastserviceType = value)  _
                        = false) Then
                ' Same rule as above for the DormeVelMastserviceType reference.
                If Me._DormeVelMastserviceType.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ServiceTypeId_DormeVelMastserviceType = value
                Me.SendPropertyChanged("ServiceTypeId_DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No range or uniqueness check is made here, so several groups may share an order number.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderNo", DbType:="Int NOT NULL")>  _
    Public Property OrderNo() As Integer
        Get
            Return Me._OrderNo
        End Get
        Set
            If ((Me._OrderNo = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._OrderNo = value
                Me.SendPropertyChanged("OrderNo")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreatorUserID", DbType:="Int")>  _
    Public Property CreatorUserID() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserID
        End Get
        Set
            If (Me._CreatorUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserID = value
                Me.SendPropertyChanged("CreatorUserID")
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifierUserID", DbType:="Int")>  _
    Public Property ModifierUserID() As System.Nullable(Of Integer)
        Get
            Return Me._ModifierUserID
        End Get
        Set
            If (Me._ModifierUserID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._ModifierUserID = value
                Me.SendPropertyChanged("ModifierUserID")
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
    ''' Three-state flag: Nothing, True and False are all distinct under the Equals check.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsGenerateCertificate", DbType:="Bit")>  _
    Public Property IsGenerateCertificate() As System.Nullable(Of Boolean)
        Get
            Return Me._IsGenerateCertificate
        End Get
        Set
            If (Me._IsGenerateCertificate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._IsGenerateCertificate = value
                Me.SendPropertyChanged("IsGenerateCertificate")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="DormeVelMastserviceType_PI_ProductChecklistGroup", Storage:="_DormeVelMastserviceType", ThisKey:="ServiceTypeId_DormeVelMastserviceType", OtherKey:="ServiceTypeId", IsForeignKey:=true)>  _
    Public Property DormeVelMastserviceType() As DormeVelMastserviceType
        Get
            Return Me._DormeVelMastserviceType.Entity
        End Get
        Set
            Dim previousValue As DormeVelMastserviceType = Me._DormeVelMastserviceType.Entity
            ' The OrElse part makes a first assignment run even when old and new are both Nothing,
            ' so the reference becomes assigned and the key is reset to 0.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelMastserviceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference before Remove means a parent callback that sets this
                    ' property back to Nothing finds nothing to detach and returns.
                    Me._DormeVelMastserviceType.Entity = Nothing
                    previousValue.PI_ProductChecklistGroups.Remove(Me)
                End If
                Me._DormeVelMastserviceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ProductChecklistGroups.Add(Me)
                    ' Written to the field, not through the key setter, which would throw now that
                    ' the reference is assigned; a parent with ServiceTypeId 12 leaves the key at
                    ' 12.
                    Me._ServiceTypeId_DormeVelMastserviceType = value.ServiceTypeId
                Else
                    ' The key is not nullable, so removing the parent sets it to 0 rather than
                    ' Nothing.
                    Me._ServiceTypeId_DormeVelMastserviceType = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("DormeVelMastserviceType")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="PI_TblMasterServiceType_PI_ProductChecklistGroup", Storage:="_PI_TblMasterServiceType", ThisKey:="PIServiceTypeId_PI_TblMasterServiceType", OtherKey:="PIServiceTypeId", IsForeignKey:=true)>  _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            ' Same synchronisation as DormeVelMastserviceType: the entity reference, the parent's
            ' collection and the key are all updated together.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    ' The reference is cleared before Remove for the same reason as in
                    ' DormeVelMastserviceType.
                    previousValue.PI_ProductChecklistGroups.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (Not (value) Is Nothing) Then
                    value.PI_ProductChecklistGroups.Add(Me)
                    ' Copied into the field directly, bypassing the key setter, which would throw
                    ' here.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = value.PIServiceTypeId
                Else
                    ' With no parent the key falls back to 0.
                    Me._PIServiceTypeId_PI_TblMasterServiceType = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' Nothing is raised when no handler is attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' Each call builds new args carrying the property name.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
