' Maps rows of dbo.DormeVelMastCivilStatus to LINQ to SQL objects, each holding an identity key, a
' description and the DormeVelEmployeeBasic rows that point at it. Setters only notify and store
' when the value really differs, raising PropertyChanging first so change tracking sees the old
' state. Adding or removing an employee through the child EntitySet runs the attach or detach
' handler, which rewrites that employee's DormeVelMastCivilStatus reference.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.DormeVelMastCivilStatus")> _
Public Class DormeVelMastCivilStatus
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _CivilStatusId As Integer

    Private _Description As String

    Private _DormeVelEmployeeBasics As EntitySet(Of DormeVelEmployeeBasic)

    ''' <summary>
    ''' One shared instance serves every entity because the changing notification carries an empty
    ''' property name and never varies.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New
        Me._DormeVelEmployeeBasics = New EntitySet(Of DormeVelEmployeeBasic)(AddressOf Me.attach_DormeVelEmployeeBasics, AddressOf Me.detach_DormeVelEmployeeBasics)
    End Sub
    
    '''<summary>
    '''There are no comments for CivilStatusId in the schema.
    '''</summary>
    <Column(Storage:="_CivilStatusId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property CivilStatusId() As Integer
        Get
            Return Me._CivilStatusId
        End Get
        Set
            ' With the key equal to the incoming value, e.g. 4 assigned over 4, nothing is raised
            ' and the tracker sees no edit.
            If ((Me._CivilStatusId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CivilStatusId = value
                Me.SendPropertyChanged("CivilStatusId")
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
    <Association(Name:="DormeVelMastCivilStatus_DormeVelEmployeeBasic", Storage:="_DormeVelEmployeeBasics", ThisKey:="CivilStatusId", OtherKey:="CivilStatusID")>  _
    Public Property DormeVelEmployeeBasics() As EntitySet(Of DormeVelEmployeeBasic)
        Get
            ' Children link where their CivilStatusID equals this CivilStatusId; status 3, for
            ' instance, gathers every employee row whose CivilStatusID is 3.
            Return Me._DormeVelEmployeeBasics
        End Get
        Set
            Me._DormeVelEmployeeBasics.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden field Visual Basic creates for the event; it is
        ' Nothing while no handler is subscribed, and then nothing is raised.
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, DormeVelMastCivilStatus.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        ' The changing notice goes out before the child's reference is rewritten, so this status
        ' is recorded as affected before the link moves.
        Me.SendPropertyChanging
        entity.DormeVelMastCivilStatus = Me
    End Sub
    
    Private Sub detach_DormeVelEmployeeBasics(ByVal entity As DormeVelEmployeeBasic)
        Me.SendPropertyChanging
        entity.DormeVelMastCivilStatus = Nothing
    End Sub
End Class
