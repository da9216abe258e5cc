' Maps rows of the dbo.DOCNO_PRODUCTMAPPING table for LINQ to SQL, linking a DocNoManager row to a
' PI_TblMasterServiceType row through two foreign-key columns. Each setter raises PropertyChanging
' before the write and PropertyChanged after it, so a change tracker sees the old and new state.
' The two key setters refuse a new value once their matching reference is loaded or assigned. The
' association setters keep both sides in step: they move this row between the parents'
' DOCNO_PRODUCTMAPPINGs collections and copy the parent's key into the backing field.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DOCNO_PRODUCTMAPPING")> _
Public Class DOCNO_PRODUCTMAPPING
    Implements INotifyPropertyChanging, INotifyPropertyChanged


    ''' <summary>
    ''' One shared args object with an empty property name serves every changing notification, so
    ''' listeners learn only that some property is about to change, not which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs([String].Empty)

    Private _ID As Int64
    Private _ID_DOCNOMANAGER As Int64
    Private _PISERVICETYPEID_PI_TBLMASTERSERVICETYPE As Integer

    Private _DocNoManager As System.Data.Linq.EntityRef(Of DocNoManager)
    Private _PI_TblMasterServiceType As System.Data.Linq.EntityRef(Of PI_TblMasterServiceType)

    ''' <summary>
    ''' Default EntityRef values hold no entity and report no loaded or assigned value, so the key
    ''' properties can be set freely until an association is assigned or loaded.
    ''' </summary>
    Public Sub New()
        Me._DocNoManager = CType(Nothing, System.Data.Linq.EntityRef(Of DocNoManager))
        Me._PI_TblMasterServiceType = CType(Nothing, System.Data.Linq.EntityRef(Of PI_TblMasterServiceType))
    End Sub

    ''' <summary>
    ''' The database generates this value, and AutoSync.OnInsert reads it back into _ID after the
    ''' row is inserted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Int64
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Int64)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_DOCNOMANAGER", DbType:="BigInt NOT NULL")> _
    Public Property ID_DOCNOMANAGER() As Int64
        Get
            Return Me._ID_DOCNOMANAGER
        End Get
        Set(ByVal value As Int64)
            If ((Me._ID_DOCNOMANAGER = value) = False) Then
                ' Once the DocNoManager reference holds a value, changing only the key would leave
                ' the two disagreeing, so the setter throws; change the association instead.
                If Me._DocNoManager.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_DOCNOMANAGER = value
                Me.SendPropertyChanged("ID_DOCNOMANAGER")
            End If
        End Set
    End Property


    <Column(Storage:="_PISERVICETYPEID_PI_TBLMASTERSERVICETYPE", DbType:="Int NOT NULL")> _
    Public Property PISERVICETYPEID_PI_TBLMASTERSERVICETYPE() As Integer
        Get
            Return Me._PISERVICETYPEID_PI_TBLMASTERSERVICETYPE
        End Get
        Set(ByVal value As Integer)
            If ((Me._PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = value) = False) Then
                ' The same rule as ID_DOCNOMANAGER applies: the key is locked once the
                ' service-type reference is loaded or assigned.
                If Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = value
                Me.SendPropertyChanged("PISERVICETYPEID_PI_TBLMASTERSERVICETYPE")
            End If
        End Set
    End Property


    <Association(Name:="DocNoManager_DOCNO_PRODUCTMAPPING", Storage:="_DocNoManager", ThisKey:="ID_DOCNOMANAGER", OtherKey:="ID", IsForeignKey:=True)> _
    Public Property DocNoManager() As DocNoManager
        Get
            Return Me._DocNoManager.Entity
        End Get
        Set(ByVal value As DocNoManager)
            Dim previousValue As DocNoManager = Me._DocNoManager.Entity
            ' The body also runs when the reference was never loaded or assigned, so assigning
            ' Nothing to an untouched reference still marks it as assigned.
            If ((Object.Equals(previousValue, value) _
                        = False) _
                        OrElse (Me._DocNoManager.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) _
                            = False) Then
                    ' The reference is cleared before this row is removed from the old parent's
                    ' collection, so the row no longer points at that parent while the collection
                    ' changes.
                    Me._DocNoManager.Entity = Nothing
                    previousValue.DOCNO_PRODUCTMAPPINGs.Remove(Me)
                End If
                Me._DocNoManager.Entity = value
                If (value Is Nothing) _
                            = False Then
                    value.DOCNO_PRODUCTMAPPINGs.Add(Me)
                    ' The backing field is written directly because the ID_DOCNOMANAGER setter
                    ' would throw now that the reference has a value; for example, assigning a
                    ' manager whose ID is 42 sets the key to 42.
                    Me._ID_DOCNOMANAGER = value.ID
                Else
                    ' Nothing converts to 0 for Int64, so clearing the association leaves a key of
                    ' 0.
                    Me._ID_DOCNOMANAGER = Nothing
                End If
                Me.SendPropertyChanged("DocNoManager")
            End If
        End Set
    End Property

    <Association(Name:="PI_TblMasterServiceType_DOCNO_PRODUCTMAPPING", Storage:="_PI_TblMasterServiceType", ThisKey:="PISERVICETYPEID_PI_TBLMASTERSERVICETYPE", OtherKey:="PIServiceTypeId", IsForeignKey:=True)> _
    Public Property PI_TblMasterServiceType() As PI_TblMasterServiceType
        Get
            Return Me._PI_TblMasterServiceType.Entity
        End Get
        Set(ByVal value As PI_TblMasterServiceType)
            Dim previousValue As PI_TblMasterServiceType = Me._PI_TblMasterServiceType.Entity
            If ((Object.Equals(previousValue, value) _
                        = False) _
                        OrElse (Me._PI_TblMasterServiceType.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) _
                            = False) Then
                    Me._PI_TblMasterServiceType.Entity = Nothing
                    previousValue.DOCNO_PRODUCTMAPPINGs.Remove(Me)
                End If
                Me._PI_TblMasterServiceType.Entity = value
                If (value Is Nothing) _
                            = False Then
                    value.DOCNO_PRODUCTMAPPINGs.Add(Me)
                    ' The key is copied from the parent's PIServiceTypeId, bypassing the locked
                    ' setter in the same way as the DocNoManager key.
                    Me._PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = value.PIServiceTypeId
                Else
                    ' Nothing converts to 0 for Integer, so clearing the association leaves a key
                    ' of 0.
                    Me._PISERVICETYPEID_PI_TBLMASTERSERVICETYPE = Nothing
                End If
                Me.SendPropertyChanged("PI_TblMasterServiceType")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()

        ' The event is raised only when a handler is attached, and always with the shared
        ' empty-name args.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' Unlike the changing event, a new args object carries the name of the property that
            ' changed.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
