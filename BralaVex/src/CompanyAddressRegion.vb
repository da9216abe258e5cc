' Maps one row of dbo.CompanyAddressRegions for LINQ to SQL, linking a DormeVelClientAddress to a
' DormeVelMastRegion through two non-nullable integer keys. Each column property writes its
' private field only when the value differs, raising PropertyChanging before the write and
' PropertyChanged after it. The two parent properties keep the reference, the key field and the
' parent's CompanyAddressRegions collection in step. The key properties refuse direct changes once
' the matching reference is loaded or assigned. Both paths write the same private key field, so
' once a parent object is in hand the reference property is the one to set.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.CompanyAddressRegions")> _
Public Class CompanyAddressRegion
    Implements INotifyPropertyChanging, INotifyPropertyChanged
#Region "Private Members"
#Region "Column Mapped Private Members"
    ''' <summary>
    ''' Primary key filled by the database identity; it stays 0 on a new object until it is set or
    ''' an insert writes the generated value back.
    ''' </summary>
    Private _ID As Long
    ''' <summary>
    ''' Holds the client address key; it is written either through its own property or by the
    ''' DormeVelClientAddress setter, which copies ClientAddressId into it.
    ''' </summary>
    Private _ClientAddressId_DormeVelClientAddress As Integer
    Private _RegionId_DormeVelMastRegions As Integer
    ''' <summary>
    ''' The audit fields are plain nullable columns with no link to any other member, and nothing in
    ''' this class fills them itself.
    ''' </summary>
    Private _CreatedUser As Nullable(Of Integer)
    Private _CreationDate As Nullable(Of Date)
    Private _ModifiedUser As Nullable(Of Integer)
    Private _ModifiedDate As Nullable(Of Date)
#End Region
#Region "Child and Parent Private Members"
    ''' <summary>
    ''' Holders for the two parents; HasLoadedOrAssignedValue on each one decides whether the
    ''' matching key property may still be set directly.
    ''' </summary>
    Private _DormeVelMastRegion As EntityRef(Of DormeVelMastRegion)
    Private _DormeVelClientAddress As EntityRef(Of DormeVelClientAddress)
#End Region
#End Region
#Region "OnPropertyChanging, OnPropertyChanged, Ctor"
    ''' <summary>
    ''' EntityRef is a structure, so these lines reset both holders to empty, with nothing loaded or
    ''' assigned.
    ''' </summary>
    Public Sub New()
        _DormeVelMastRegion = New EntityRef(Of DormeVelMastRegion)
        _DormeVelClientAddress = New EntityRef(Of DormeVelClientAddress)
    End Sub
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' One shared instance with an empty name serves every PropertyChanging event, so listeners
    ''' learn which property changed only from the PropertyChanged that follows.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New PropertyChangingEventArgs(String.Empty)
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
#Region "Column Mapped Properties"
    ''' <summary>
    ''' Because Storage names _ID, LINQ to SQL reads and writes the field directly when it loads
    ''' rows or syncs the identity after insert, so those writes skip this setter and raise no
    ''' events.
    ''' </summary>
    <Column(Storage:="_ID", DBType:="BigInt NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            ' An equal value returns early, so assigning the current value raises neither event.
            If (Me._ID <> value) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ClientAddressId_DormeVelClientAddress", DBType:="Int NOT NULL")> _
    Public Property ClientAddressId_DormeVelClientAddress() As Integer
        Get
            Return Me._ClientAddressId_DormeVelClientAddress
        End Get
        Set(ByVal value As Integer)
            If (Me._ClientAddressId_DormeVelClientAddress <> value) Then
                ' The key cannot be changed here once the DormeVelClientAddress reference is loaded
                ' or assigned. Change the reference instead, which sets this field itself.
                If Me._DormeVelClientAddress.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ClientAddressId_DormeVelClientAddress = value
                Me.SendPropertyChanged("ClientAddressId_DormeVelClientAddress")
            End If
        End Set
    End Property

    <Column(Storage:="_RegionId_DormeVelMastRegions", DBType:="Int NOT NULL")> _
    Public Property RegionId_DormeVelMastRegions() As Integer
        Get
            Return Me._RegionId_DormeVelMastRegions
        End Get
        Set(ByVal value As Integer)
            If (Me._RegionId_DormeVelMastRegions <> value) Then
                ' Same rule for the region key: change it through DormeVelMastRegion once that
                ' reference is loaded or assigned.
                If Me._DormeVelMastRegion.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._RegionId_DormeVelMastRegions = value
                Me.SendPropertyChanged("RegionId_DormeVelMastRegions")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUser", DBType:="Int")> _
    Public Property CreatedUser() As Nullable(Of Integer)
        Get
            Return Me._CreatedUser
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal, so assigning Nothing to an already
            ' empty field raises no events, while 5 against an empty field counts as a change.
            If (Me._CreatedUser.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUser = value
                Me.SendPropertyChanged("CreatedUser")
            End If
        End Set
    End Property

    <Column(Storage:="_CreationDate", DBType:="DateTime")> _
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._CreationDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUser", DBType:="Int")> _
    Public Property ModifiedUser() As Nullable(Of Integer)
        Get
            Return Me._ModifiedUser
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._ModifiedUser.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUser = value
                Me.SendPropertyChanged("ModifiedUser")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DBType:="DateTime")> _
    Public Property ModifiedDate() As Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

#End Region
#Region "Parent Property"
    <Association(Name:="DormeVelMastRegion_CompanyAddressRegion", Storage:="_DormeVelMastRegion", ThisKey:="RegionId_DormeVelMastRegions", OtherKey:="RegionId", IsForeignKey:=True)> _
    Public Property DormeVelMastRegion() As DormeVelMastRegion
        Get
            Return Me._DormeVelMastRegion.Entity
        End Get
        Set(ByVal value As DormeVelMastRegion)
            Dim previousValue As DormeVelMastRegion = Me._DormeVelMastRegion.Entity
            ' The second test lets the body run even when the value matches, as long as nothing
            ' was loaded or assigned yet. Setting Nothing on a fresh object still runs, leaves the
            ' reference marked as assigned and resets the key, after which
            ' RegionId_DormeVelMastRegions throws on any differing value.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelMastRegion.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before the old parent's collection is told, so if
                    ' that removal calls back into this setter, the setter finds no previous value
                    ' and does not loop.
                    Me._DormeVelMastRegion.Entity = Nothing
                    previousValue.CompanyAddressRegions.Remove(Me)
                End If
                Me._DormeVelMastRegion.Entity = value
                If (value Is Nothing) Then
                    ' Nothing assigned to an Integer gives 0. Clearing the region therefore leaves
                    ' RegionId_DormeVelMastRegions at 0, not NULL.
                    Me._RegionId_DormeVelMastRegions = Nothing
                Else
                    ' The new parent's collection is updated before the key is copied. A region
                    ' with RegionId 7 leaves the key field at 7 without passing through the
                    ' guarded key setter or its events.
                    value.CompanyAddressRegions.Add(Me)
                    Me._RegionId_DormeVelMastRegions = value.RegionId
                End If
                Me.SendPropertyChanged("DormeVelMastRegion")
            End If
        End Set
    End Property
    <Association(Name:="DormeVelClientAddress_CompanyAddressRegion", Storage:="_DormeVelClientAddress", ThisKey:="ClientAddressId_DormeVelClientAddress", OtherKey:="ClientAddressId", IsForeignKey:=True)> _
    Public Property DormeVelClientAddress() As DormeVelClientAddress
        Get
            Return Me._DormeVelClientAddress.Entity
        End Get
        Set(ByVal value As DormeVelClientAddress)
            ' Same order as DormeVelMastRegion, for the client address and its CompanyAddressRegions
            ' collection.
            Dim previousValue As DormeVelClientAddress = Me._DormeVelClientAddress.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelClientAddress.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelClientAddress.Entity = Nothing
                    previousValue.CompanyAddressRegions.Remove(Me)
                End If
                Me._DormeVelClientAddress.Entity = value
                If (value Is Nothing) Then
                    ' As with the region key, Nothing stored in this Integer field gives 0.
                    Me._ClientAddressId_DormeVelClientAddress = Nothing
                Else
                    value.CompanyAddressRegions.Add(Me)
                    ' The key is written straight to the field, so only the single
                    ' DormeVelClientAddress PropertyChanged is raised for both the reference and
                    ' the key.
                    Me._ClientAddressId_DormeVelClientAddress = value.ClientAddressId
                End If
                Me.SendPropertyChanged("DormeVelClientAddress")
            End If
        End Set
    End Property
#End Region

End Class
