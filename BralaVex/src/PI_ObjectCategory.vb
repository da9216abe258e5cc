' Maps one row of the dbo.PI_ObjectCategory table for LINQ to SQL and reports every property
' change to listeners such as the DataContext change tracker. Each column setter compares the new
' value with the stored one. Only when they differ does it raise PropertyChanging, write the
' field, then raise PropertyChanged with the property name. The subcategory collection is an
' EntitySet whose attach and detach callbacks set or clear each child's PI_ObjectCategory
' reference, so adding or removing a child here also updates the child's side and its foreign key.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System

<Table(Name:="dbo.PI_ObjectCategory")>  _
Public Class PI_ObjectCategory
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared by all instances: the changing event never names a property, so one empty-name args
    ''' object is reused instead of being allocated on every change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _ID As Long
    
    Private _Description As String
    
    Private _CreatorUserId As System.Nullable(Of Integer)
    
    Private _CreationDate As System.Nullable(Of Date)
    
    Private _ModifierUserId As System.Nullable(Of Integer)
    
    Private _ModifiedDate As System.Nullable(Of Date)
    
    ''' <summary>
    ''' Child rows whose ID_PI_ObjectCategory matches this ID, as the Association below declares;
    ''' the set is created once in the constructor and is never replaced.
    ''' </summary>
    Private _PI_ObjectSubCategories As EntitySet(Of PI_ObjectSubCategory)
    
    Public Sub New()
        MyBase.New
        ' The two callbacks run when a subcategory is added to or removed from this set, which
        ' keeps the child's back reference in step with the collection.
        Me._PI_ObjectSubCategories = New EntitySet(Of PI_ObjectSubCategory)(AddressOf Me.attach_PI_ObjectSubCategories, AddressOf Me.detach_PI_ObjectSubCategories)
    End Sub
    
    ''' <summary>
    ''' The database generates this key and AutoSync.OnInsert reads it back into _ID after insert,
    ''' so a new object holds the Long default of 0 until then.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Long
        Get
            Return Me._ID
        End Get
        Set
            ' Events fire only on a real change; assigning the current value again does nothing.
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
            ' String.Equals compares by content and treats two Nothing values as equal, so
            ' assigning an equal string raises no events.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    <Column(Storage:="_CreatorUserId", DbType:="Int")>  _
    Public Property CreatorUserId() As System.Nullable(Of Integer)
        Get
            Return Me._CreatorUserId
        End Get
        Set
            ' Nullable Equals counts two empty values as equal, so clearing an already empty value
            ' raises no events.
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
    
    <Association(Name:="PI_ObjectCategory_PI_ObjectSubCategory", Storage:="_PI_ObjectSubCategories", ThisKey:="ID", OtherKey:="ID_PI_ObjectCategory")>  _
    Public Property PI_ObjectSubCategories() As EntitySet(Of PI_ObjectSubCategory)
        Get
            Return Me._PI_ObjectSubCategories
        End Get
        Set
            ' Assign replaces the contents of the existing set rather than the set object, so the
            ' attach and detach callbacks still run for each child moved in or out.
            Me._PI_ObjectSubCategories.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raised before a field is written so that a listener can capture the old state.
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
    
    Private Sub attach_PI_ObjectSubCategories(ByVal entity As PI_ObjectSubCategory)
        ' Announces a change to this category first, then lets the child's setter copy this ID
        ' into its foreign key and confirm membership in this set.
        Me.SendPropertyChanging
        entity.PI_ObjectCategory = Me
    End Sub
    
    Private Sub detach_PI_ObjectSubCategories(ByVal entity As PI_ObjectSubCategory)
        Me.SendPropertyChanging
        ' The child's setter turns this into a foreign key of 0.
        entity.PI_ObjectCategory = Nothing
    End Sub
End Class
