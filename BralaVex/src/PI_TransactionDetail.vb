' Maps one row of dbo.PI_TransactionDetails, a paid amount with creation and modification stamps.
' Each row is linked to a checklist execution, to a DormeVelAgendamentor, and twice to
' PI_Transaction: once through ID_PI_Transaction and once through ID_PI_Transaction_Parent. Each
' of the four links pairs a key column with an EntityRef. The reference setter updates the key
' field and the matching collection on the old and new related objects, while the key setter
' throws once the reference is loaded or assigned. Every setter raises PropertyChanging before
' writing and PropertyChanged after, and only when the value differs, so a DataContext can track
' edits.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_TransactionDetails")>
Public Class PI_TransactionDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _ID As Long

    Private _ID_PI_Transaction As Long

    ''' <summary>
    ''' Optional key: Nothing means the detail has no checklist execution.
    ''' </summary>
    Private _ID_PI_ChecklistExecution As System.Nullable(Of Long)

    ''' <summary>
    ''' Stored as Decimal(18,2), so the column keeps two decimal places.
    ''' </summary>
    Private _PaidValue As System.Nullable(Of Decimal)

    Private _CreatedUserId As System.Nullable(Of Integer)

    Private _CreatedDate As System.Nullable(Of Date)

    Private _ModifiedUserId As System.Nullable(Of Integer)

    Private _ModifiedDate As System.Nullable(Of Date)

    Private _AgendamentorId_DormeVelAgendamentor As System.Nullable(Of Integer)

    ''' <summary>
    ''' Second, non-nullable key to PI_Transaction, backing the PI_Transaction1 reference; it is a
    ''' separate link from ID_PI_Transaction and may point at a different row.
    ''' </summary>
    Private _ID_PI_Transaction_Parent As Long

    Private _PI_ChecklistExecution As EntityRef(Of PI_ChecklistExecution)

    Private _PI_Transaction As EntityRef(Of PI_Transaction)

    ''' <summary>
    ''' Holds the transaction reached through ID_PI_Transaction_Parent, kept apart from
    ''' _PI_Transaction so the two links never share state.
    ''' </summary>
    Private _PI_Transaction1 As EntityRef(Of PI_Transaction)

    Private _DormeVelAgendamentor As EntityRef(Of DormeVelAgendamentor)

    ''' <summary>
    ''' Reused for every PropertyChanging raise; its empty name tells listeners only that the object
    ''' is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        ' Each reference starts empty and unassigned, so all four key setters may run until a
        ' related object is loaded or assigned.
        Me._PI_ChecklistExecution = CType(Nothing, EntityRef(Of PI_ChecklistExecution))
        Me._PI_Transaction = CType(Nothing, EntityRef(Of PI_Transaction))
        Me._PI_Transaction1 = CType(Nothing, EntityRef(Of PI_Transaction))
        Me._DormeVelAgendamentor = CType(Nothing, EntityRef(Of DormeVelAgendamentor))
    End Sub

    ''' <summary>
    ''' Filled in by the database; AutoSync.OnInsert reads the generated value back after an insert,
    ''' so it is 0 on a new detail until submitted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Long)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Transaction", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_Transaction() As Long
        Get
            Return Me._ID_PI_Transaction
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_Transaction = value) = False) Then
                ' Refused while PI_Transaction is loaded or assigned, since writing the key alone
                ' would leave it disagreeing with the held object. For example, after loading a
                ' detail whose transaction has ID 7, setting this to 8 throws; setting it to 7
                ' does not, because the equality test skips the body.
                If Me._PI_Transaction.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Transaction = value
                Me.SendPropertyChanged("ID_PI_Transaction")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_ChecklistExecution", DbType:="BigInt")>
    Public Property ID_PI_ChecklistExecution() As System.Nullable(Of Long)
        Get
            Return Me._ID_PI_ChecklistExecution
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            ' Nullable Equals treats empty as equal only to empty, so going from 5 to Nothing is a
            ' change and still meets the reference guard below.
            If (Me._ID_PI_ChecklistExecution.Equals(value) = False) Then
                If Me._PI_ChecklistExecution.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_ChecklistExecution = value
                Me.SendPropertyChanged("ID_PI_ChecklistExecution")
            End If
        End Set
    End Property

    <Column(Storage:="_PaidValue", DbType:="Decimal(18,2)")>
    Public Property PaidValue() As System.Nullable(Of Decimal)
        Get
            Return Me._PaidValue
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Comparing Nullable(Of Decimal) uses Decimal equality, so 1.5 and 1.50 count as equal
            ' and raise no events.
            If (Me._PaidValue.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PaidValue = value
                Me.SendPropertyChanged("PaidValue")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedUserId", DbType:="Int")>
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

    <Column(Storage:="_CreatedDate", DbType:="DateTime")>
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

    <Column(Storage:="_ModifiedUserId", DbType:="Int")>
    Public Property ModifiedUserId() As System.Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")>
    Public Property ModifiedDate() As System.Nullable(Of Date)
        Get
            Return Me._ModifiedDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ModifiedDate.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedDate = value
                Me.SendPropertyChanged("ModifiedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_AgendamentorId_DormeVelAgendamentor", DbType:="Int")>
    Public Property AgendamentorId_DormeVelAgendamentor() As System.Nullable(Of Integer)
        Get
            Return Me._AgendamentorId_DormeVelAgendamentor
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AgendamentorId_DormeVelAgendamentor.Equals(value) = False) Then
                ' This key joins to the AgendamentorId column of DormeVelAgendamentor, not to an
                ' ID column, and is guarded like the other keys.
                If Me._DormeVelAgendamentor.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._AgendamentorId_DormeVelAgendamentor = value
                Me.SendPropertyChanged("AgendamentorId_DormeVelAgendamentor")
            End If
        End Set
    End Property

    <Column(Storage:="_ID_PI_Transaction_Parent", DbType:="BigInt NOT NULL")>
    Public Property ID_PI_Transaction_Parent() As Long
        Get
            Return Me._ID_PI_Transaction_Parent
        End Get
        Set(ByVal value As Long)
            If ((Me._ID_PI_Transaction_Parent = value) = False) Then
                ' The guard checks _PI_Transaction1, the reference paired with this parent key,
                ' not _PI_Transaction.
                If Me._PI_Transaction1.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ID_PI_Transaction_Parent = value
                Me.SendPropertyChanged("ID_PI_Transaction_Parent")
            End If
        End Set
    End Property

    <Association(Name:="PI_ChecklistExecution_PI_TransactionDetail", Storage:="_PI_ChecklistExecution", ThisKey:="ID_PI_ChecklistExecution", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_ChecklistExecution() As PI_ChecklistExecution
        Get
            Return Me._PI_ChecklistExecution.Entity
        End Get
        Set(ByVal value As PI_ChecklistExecution)
            Dim previousValue As PI_ChecklistExecution = Me._PI_ChecklistExecution.Entity
            ' Proceeds when the value differs, or when the reference was never loaded or assigned,
            ' so even assigning Nothing to a fresh detail marks the link as set and blocks later
            ' raw key writes.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_ChecklistExecution.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' Clearing the reference before removing this detail from the old execution's
                ' collection means a handler that sets this property to Nothing sees no change and
                ' returns at the guard.
                If (previousValue IsNot Nothing) Then
                    Me._PI_ChecklistExecution.Entity = Nothing
                    previousValue.PI_TransactionDetails.Remove(Me)
                End If
                Me._PI_ChecklistExecution.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_TransactionDetails.Add(Me)
                    ' Written to the field directly, since the key setter would now throw; an
                    ' execution with ID 12 gives a key of 12.
                    Me._ID_PI_ChecklistExecution = New System.Nullable(Of Long)(value.ID)
                Else
                    ' Detaching stores an empty Nullable, so the column is saved as NULL.
                    Me._ID_PI_ChecklistExecution = New System.Nullable(Of Long)()
                End If
                Me.SendPropertyChanged("PI_ChecklistExecution")
            End If
        End Set
    End Property

    <Association(Name:="PI_Transaction_PI_TransactionDetail", Storage:="_PI_Transaction", ThisKey:="ID_PI_Transaction", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_Transaction() As PI_Transaction
        Get
            Return Me._PI_Transaction.Entity
        End Get
        Set(ByVal value As PI_Transaction)
            Dim previousValue As PI_Transaction = Me._PI_Transaction.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_Transaction.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._PI_Transaction.Entity = Nothing
                    previousValue.PI_TransactionDetails.Remove(Me)
                End If
                Me._PI_Transaction.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_TransactionDetails.Add(Me)
                    Me._ID_PI_Transaction = value.ID
                Else
                    ' ID_PI_Transaction is not nullable, so detaching writes 0 rather than NULL.
                    Me._ID_PI_Transaction = 0L
                End If
                Me.SendPropertyChanged("PI_Transaction")
            End If
        End Set
    End Property

    <Association(Name:="PI_Transaction_PI_TransactionDetail1", Storage:="_PI_Transaction1", ThisKey:="ID_PI_Transaction_Parent", OtherKey:="ID", IsForeignKey:=True)>
    Public Property PI_Transaction1() As PI_Transaction
        Get
            Return Me._PI_Transaction1.Entity
        End Get
        Set(ByVal value As PI_Transaction)
            Dim previousValue As PI_Transaction = Me._PI_Transaction1.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._PI_Transaction1.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._PI_Transaction1.Entity = Nothing
                    ' This link uses the PI_TransactionDetails1 collection, so a transaction lists
                    ' the details that name it as parent separately from those tied through
                    ' ID_PI_Transaction.
                    previousValue.PI_TransactionDetails1.Remove(Me)
                End If
                Me._PI_Transaction1.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_TransactionDetails1.Add(Me)
                    Me._ID_PI_Transaction_Parent = value.ID
                Else
                    ' Detaching the parent writes 0 to the non-nullable parent key.
                    Me._ID_PI_Transaction_Parent = 0L
                End If
                Me.SendPropertyChanged("PI_Transaction1")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelAgendamentor_PI_TransactionDetail", Storage:="_DormeVelAgendamentor", ThisKey:="AgendamentorId_DormeVelAgendamentor", OtherKey:="AgendamentorId", IsForeignKey:=True)>
    Public Property DormeVelAgendamentor() As DormeVelAgendamentor
        Get
            Return Me._DormeVelAgendamentor.Entity
        End Get
        Set(ByVal value As DormeVelAgendamentor)
            Dim previousValue As DormeVelAgendamentor = Me._DormeVelAgendamentor.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._DormeVelAgendamentor.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue IsNot Nothing) Then
                    Me._DormeVelAgendamentor.Entity = Nothing
                    ' The old and new agendamentor's PI_TransactionDetails collections are kept in
                    ' step with this reference.
                    previousValue.PI_TransactionDetails.Remove(Me)
                End If
                Me._DormeVelAgendamentor.Entity = value
                If (value IsNot Nothing) Then
                    value.PI_TransactionDetails.Add(Me)
                    ' The key copies AgendamentorId, not an ID; an agendamentor with
                    ' AgendamentorId 3 gives a key of 3, and Nothing gives an empty key.
                    Me._AgendamentorId_DormeVelAgendamentor = New System.Nullable(Of Integer)(value.AgendamentorId)
                Else
                    Me._AgendamentorId_DormeVelAgendamentor = New System.Nullable(Of Integer)()
                End If
                ' Only the reference's name is reported; no separate change event is raised for
                ' the key field written alongside it.
                Me.SendPropertyChanged("DormeVelAgendamentor")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every setter calls this before its field is written, never after, so listeners can still
    ''' read the old value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each call makes fresh event args naming the property, and nothing is raised when no handler
    ''' is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
