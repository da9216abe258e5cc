' Maps rows of dbo.DormeVelMastClientType to LINQ to SQL objects and lists the DormeVelClientBasic
' rows that use each type. Setters skip unchanged values and otherwise wrap the store between a
' PropertyChanging and a PropertyChanged notice, which change tracking depends on. The child
' EntitySet calls back into this class on every add and remove so each client's
' DormeVelMastClientType reference follows the collection.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelMastClientType")> _
Public Class DormeVelMastClientType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _ClientTypeId As Integer

    Private _Description As String

    Private _DormeVelClientBasics As EntitySet(Of DormeVelClientBasic)

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
        ' Created here rather than lazily so the attach and detach delegates are in place before
        ' the first client is added or loaded.
        Me._DormeVelClientBasics = New EntitySet(Of DormeVelClientBasic)(AddressOf Me.attach_DormeVelClientBasics, AddressOf Me.detach_DormeVelClientBasics)
    End Sub
    
    '''<summary>
    '''There are no comments for ClientTypeId in the schema.
    '''</summary>
    <Column(Storage:="_ClientTypeId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ClientTypeId() As Integer
        Get
            Return Me._ClientTypeId
        End Get
        Set
            ' ClientTypeId is generated by the database; after an insert AutoSync.OnInsert writes
            ' the new identity back through storage, so a fresh object holds 0 until then.
            If ((Me._ClientTypeId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ClientTypeId = value
                Me.SendPropertyChanged("ClientTypeId")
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
            ' Ordinal, case-sensitive comparison: "Retail" and "retail" differ, and Nothing equals
            ' only Nothing.
            If (String.Equals(Me._Description, value) = false) Then
                Me.SendPropertyChanging
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property
    
    '''<summary>
    '''There are no comments for DormeVelClientBasics in the schema.
    '''</summary>
    <Association(Name:="DormeVelMastClientType_DormeVelClientBasic", Storage:="_DormeVelClientBasics", ThisKey:="ClientTypeId", OtherKey:="ClientTypeId")>  _
    Public Property DormeVelClientBasics() As EntitySet(Of DormeVelClientBasic)
        Get
            Return Me._DormeVelClientBasics
        End Get
        Set
            ' The given clients replace the current contents of the same set, firing detach for
            ' each one dropped and attach for each one added.
            Me._DormeVelClientBasics.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastClientType.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        Me.SendPropertyChanging
        entity.DormeVelMastClientType = Me
    End Sub
    
    Private Sub detach_DormeVelClientBasics(ByVal entity As DormeVelClientBasic)
        ' Clearing the client's reference to Nothing undoes what attach set, after first raising
        ' the changing notice on this type.
        Me.SendPropertyChanging
        entity.DormeVelMastClientType = Nothing
    End Sub
End Class
