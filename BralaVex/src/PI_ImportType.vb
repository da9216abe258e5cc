' Maps one row of dbo.PI_ImportType for LINQ to SQL and holds the parent side of its link to
' PI_ProductSetting rows. The constructor wires the PI_ProductSettings set to two handlers, so an
' item added to the set has its PI_ImportType pointed at this object, and a removed item has it
' cleared. Column setters raise PropertyChanging and PropertyChanged around each real change and
' stay silent when the new value equals the old one.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.PI_ImportType")> _
Public Class PI_ImportType
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _ID As Long

    Private _Description As String

    Private _CreatedUserId As Integer

    Private _CreatedDate As Date

    Private _ModifiedUserId As Nullable(Of Integer)

    Private _ModifiedDate As Nullable(Of Date)

    Private _PI_ProductSettings As EntitySet(Of PI_ProductSetting)

    Public Sub New()
        MyBase.New()
        ' The EntitySet keeps both callbacks and runs them on each add and remove. Without them
        ' the child's PI_ImportType would not follow its membership in this set.
        Me._PI_ProductSettings = New EntitySet(Of PI_ProductSetting)(AddressOf Me.attach_PI_ProductSettings, AddressOf Me.detach_PI_ProductSettings)
    End Sub

    ''' <summary>
    ''' The BigInt identity is filled by the database and copied back on insert, so a new object
    ''' reads 0 until it is submitted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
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

    <Column(Storage:="_Description", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals accepts Nothing on either side and compares ordinally, so "abc"
            ' to "ABC" counts as a change but Nothing to Nothing does not. The mapping declares
            ' the column NOT NULL and up to 50 characters, and this setter checks neither.
            If (String.Equals(Me._Description, value) = False) Then
                Me.SendPropertyChanging()
                Me._Description = value
                Me.SendPropertyChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedUserId and CreatedDate are non-nullable, so until they are assigned they hold 0 and
    ''' Date.MinValue rather than no value.
    ''' </summary>
    <Column(Storage:="_CreatedUserId", DbType:="Int NOT NULL")> _
    Public Property CreatedUserId() As Integer
        Get
            Return Me._CreatedUserId
        End Get
        Set(ByVal value As Integer)
            If ((Me._CreatedUserId = value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedUserId = value
                Me.SendPropertyChanged("CreatedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_CreatedDate", DbType:="DateTime NOT NULL")> _
    Public Property CreatedDate() As Date
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As Date)
            If ((Me._CreatedDate = value) = False) Then
                Me.SendPropertyChanging()
                Me._CreatedDate = value
                Me.SendPropertyChanged("CreatedDate")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedUserId", DbType:="Int")> _
    Public Property ModifiedUserId() As Nullable(Of Integer)
        Get
            Return Me._ModifiedUserId
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._ModifiedUserId.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ModifiedUserId = value
                Me.SendPropertyChanged("ModifiedUserId")
            End If
        End Set
    End Property

    <Column(Storage:="_ModifiedDate", DbType:="DateTime")> _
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

    ''' <summary>
    ''' Without IsForeignKey this side is the parent. The key lives in
    ''' PI_ProductSetting.ID_PI_ImportType and is matched against ID.
    ''' </summary>
    <Association(Name:="PI_ImportType_PI_ProductSetting", Storage:="_PI_ProductSettings", ThisKey:="ID", OtherKey:="ID_PI_ImportType")> _
    Public Property PI_ProductSettings() As EntitySet(Of PI_ProductSetting)
        Get
            Return Me._PI_ProductSettings
        End Get
        Set(ByVal value As EntitySet(Of PI_ProductSetting))
            ' Assign refills the existing set from value instead of replacing the field, so the
            ' handlers wired in the constructor stay attached.
            Me._PI_ProductSettings.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    Private Sub attach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
        ' PropertyChanging is raised on this parent before the child's PI_ImportType is pointed at
        ' it. The detach handler below does the same with Nothing.
        Me.SendPropertyChanging()
        entity.PI_ImportType = Me
    End Sub

    Private Sub detach_PI_ProductSettings(ByVal entity As PI_ProductSetting)
        Me.SendPropertyChanging()
        entity.PI_ImportType = Nothing
    End Sub
End Class
