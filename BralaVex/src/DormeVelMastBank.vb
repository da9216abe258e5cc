' Maps rows of the dbo.DormeVelMastBanks table to objects for LINQ to SQL and exposes each bank's
' DormeVelEmployeeBasic rows as a tracked child collection. Every property setter raises
' PropertyChanging before it stores a new value and PropertyChanged after, so a DataContext can
' snapshot the entity and detect edits. The EntitySet built in the constructor calls the attach
' and detach handlers whenever a child enters or leaves the collection, keeping the child's
' reference to its bank in step.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelMastBanks")> _
Public Class DormeVelMastBank
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _BankId As Integer

    Private _Description As String

    Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
        ' The collection must exist before any add or load, and its two delegates are what tie
        ' each child's DormeVelMastBank reference to membership in this set.
        Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
    End Sub
    
    '''<summary>
    '''There are no comments for BankId in the schema.
    '''</summary>
    <Column(Storage:="_BankId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property BankId() As Integer
        Get
            Return Me._BankId
        End Get
        Set
            ' Assigning the current value returns early, so no events fire and the entity is not
            ' marked modified; a new bank reads 0 here until the database generates the identity
            ' and AutoSync.OnInsert copies it back after the insert.
            If ((Me._BankId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._BankId = value
                Me.SendPropertyChanged("BankId")
            End If
        End Set
    End Property
    
    '''<summary>
    '''There are no comments for Description in the schema.
    '''</summary>
    <Column(Storage:="_Description", DbType:="VarChar(150) NOT NULL", CanBeNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            ' String.Equals compares ordinally and case-sensitively, so "cash" to "Cash" counts as
            ' a change while Nothing to Nothing does not.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    '''<summary>
    '''There are no comments for DormeVelEmployeeBasics in the schema.
    '''</summary>
    <Association(Name:="DormeVelMastBank_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="BankId", OtherKey:="Bankid")>  _
    Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
        Get
            Return Me._DormeVelEmployeeBasics
        End Get
        Set
            ' Assign refills the existing set instead of swapping the reference, so the detach
            ' handler runs for children removed and the attach handler for those added.
            Me._DormeVelEmployeeBasics.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastBank.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.DormeVelMastBank = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.DormeVelMastBank = Nothing
    End Sub
End Class
