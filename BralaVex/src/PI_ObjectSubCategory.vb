' Maps one row of dbo.PI_ObjectSubCategory for LINQ to SQL, between a parent category and a set of
' checklist execution details. Column setters raise PropertyChanging, write the field and raise
' PropertyChanged only when the value changes. The parent link is kept twice, as the EntityRef
' _PI_ObjectCategory and as the raw key _ID_PI_ObjectCategory. The reference setter updates both
' and moves this object between the parents' subcategory sets, while the key setter refuses direct
' changes once a reference is loaded or assigned. The details set uses attach and detach callbacks
' that set or clear each detail's PI_ObjectSubCategory reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System

<Table(Name:="dbo.PI_ObjectSubCategory")>  _
Public Class PI_ObjectSubCategory
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One reused args object, because the changing event never carries a property name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _Description As String
    
    ''' <summary>
    ''' Foreign key to the parent's ID, kept in step with _PI_ObjectCategory by the
    ''' PI_ObjectCategory setter.
    ''' </summary>
    Private _ID_PI_ObjectCategory As Long
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    Private _PI_ChecklistExecutionDetails As EntitySet(Of PI_ChecklistExecutionDetail)
    
    ''' <summary>
    ''' Holds the parent object, and HasLoadedOrAssignedValue records whether it has been fetched or
    ''' set, which decides whether the key may still be written directly.
    ''' </summary>
    Private _PI_ObjectCategory As EntityRef(Of PI_ObjectCategory)
    
    Public Sub New()
        MyBase.New
        Me._PI_ChecklistExecutionDetails = New EntitySet(Of PI_ChecklistExecutionDetail)(AddressOf Me.attach_PI_ChecklistExecutionDetails, AddressOf Me.detach_PI_ChecklistExecutionDetails)
        ' EntityRef is a structure, so Nothing gives it the default empty state with no loaded or
        ' assigned value.
        Me._PI_ObjectCategory = Nothing
    End Sub
    
    ''' <summary>
    ''' The database generates this key and AutoSync.OnInsert reads it back after insert.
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
    
    <Column(Storage:="_Description", DbType:="VarChar(100) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' String.Equals compares by content and treats two Nothing values as equal.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Column(Storage:="_ID_PI_ObjectCategory", DbType:="BigInt NOT NULL")>  _
    Public Property ID_PI_ObjectCategory() As Long
        Get
            Return Me._ID_PI_ObjectCategory
        End Get
        Set
            If ((Me._ID_PI_ObjectCategory = value)  _
                        = false) Then
                ' Once the parent object is loaded or assigned, the key may change only through
                ' PI_ObjectCategory, so the key and the reference cannot disagree.
                If Me._PI_ObjectCategory.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._ID_PI_ObjectCategory = value
                Me.SendPropertyChanged("ID_PI_ObjectCategory")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable Equals treats two empty values as equal, so no events fire for that case.
            If (Me._CreatorUserId.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CreatorUserId = value
                Me.SendPropertyChanged("CreatorUserId")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreationDate", DbType:="DateTime")>  _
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
    
    <Column(Storage:="_ModifierUserId", DbType:="Int")>  _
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
    
    <Association(Name:="PI_ObjectSubCategory_PI_ChecklistExecutionDetail", Storage:="_PI_ChecklistExecutionDetails", ThisKey:="ID", OtherKey:="ID_PI_ObjectSubCategory")>  _
    Public Property PI_ChecklistExecutionDetails() As EntitySet(Of PI_ChecklistExecutionDetail)
        Get
            Return Me._PI_ChecklistExecutionDetails
        End Get
        Set
            ' Assign swaps the contents of the existing set, so attach and detach still run for
            ' each detail.
            Me._PI_ChecklistExecutionDetails.Assign(value)
        End Set
    End Property
    
    <Association(Name:="PI_ObjectCategory_PI_ObjectSubCategory", Storage:="_PI_ObjectCategory", ThisKey:="ID_PI_ObjectCategory", OtherKey:="ID", IsForeignKey:=true)>  _
    Public Property PI_ObjectCategory() As PI_ObjectCategory
        Get
            Return Me._PI_ObjectCategory.Entity
        End Get
        Set
            ' Kept so that this object can be taken out of the old parent's subcategory set.
            Dim previousValue As PI_ObjectCategory = Me._PI_ObjectCategory.Entity
            ' Runs on a real change or while no parent has been loaded or assigned, so even a
            ' first assignment of Nothing goes through.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._PI_ObjectCategory.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference before Remove matters: Remove calls the old parent's
                    ' detach callback, which sets this property to Nothing again, and with the
                    ' reference already empty that nested call finds no change and returns.
                    Me._PI_ObjectCategory.Entity = Nothing
                    previousValue.PI_ObjectSubCategories.Remove(Me)
                End If
                Me._PI_ObjectCategory.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Add calls the new parent's attach callback, which assigns this property the
                    ' same parent again; the reference was set on the line above, so that nested
                    ' call sees no change.
                    value.PI_ObjectSubCategories.Add(Me)
                    ' The key is copied from the parent's ID as it stands now, for example a
                    ' parent with ID 7 gives a key of 7.
                    Me._ID_PI_ObjectCategory = value.ID
                Else
                    ' With no parent, the key falls back to the Long default of 0.
                    Me._ID_PI_ObjectCategory = CType(Nothing,Long)
                End If
                Me.SendPropertyChanged("PI_ObjectCategory")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised before any field is written so listeners can capture the old state.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        ' Announces a change to this object, then points the added detail back at this subcategory
        ' so that both ends of the association name each other.
        entity.PI_ObjectSubCategory = Me
    End Sub
    
    Private Sub detach_PI_ChecklistExecutionDetails(ByVal entity As PI_ChecklistExecutionDetail)
        Me.SendPropertyChanging
        ' Clears the removed detail's back reference so it no longer points at this subcategory.
        entity.PI_ObjectSubCategory = Nothing
    End Sub
End Class
