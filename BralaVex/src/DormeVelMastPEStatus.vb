' Maps each row of dbo.DormeVelMastPEStatus to an object that LINQ to SQL can track. Each object
' holds a database-assigned ID, a description of up to 50 characters and the set of
' DormeVelPedidodoEsclarecimento rows whose PEStatusId points at it. Each setter first checks that
' the value really differs, then raises PropertyChanging, writes the field and raises
' PropertyChanged, so the change tracker sees each edit once. Adding a request to the set or
' removing one runs the attach or detach callback, which sets or clears that request's
' back-reference.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel
<Table(Name:="dbo.DormeVelMastPEStatus")> _
Public Class DormeVelMastPEStatus
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance serves every change notice. The changing event carries an empty property
    ''' name, so listeners learn only that something on this object is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _PEStatusId As Integer

    Private _PEStatusDescription As String

    Private _DormeVelPedidodoEsclarecimentos As EntitySet(Of DormeVelPedidodoEsclarecimento)

    Public Sub New()
        MyBase.New()
        ' The callbacks repoint each request's DormeVelMastPEStatus when it is added to or removed
        ' from this set. This keeps both sides linked.
        Me._DormeVelPedidodoEsclarecimentos = New EntitySet(Of DormeVelPedidodoEsclarecimento)(AddressOf Me.attach_DormeVelPedidodoEsclarecimentos, AddressOf Me.detach_DormeVelPedidodoEsclarecimentos)
    End Sub

    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert means the identity value is read back into this
    ''' property after an insert. A new object holds 0 until then.
    ''' </summary>
    <Column(Storage:="_PEStatusId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property PEStatusId() As Integer
        Get
            Return Me._PEStatusId
        End Get
        Set(value As Integer)
            If ((Me._PEStatusId = value) = False) Then
                Me.SendPropertyChanging()
                Me._PEStatusId = value
                Me.SendPropertyChanged("PEStatusId")
            End If
        End Set
    End Property

    <Column(Storage:="_PEStatusDescription", DbType:="VarChar(50)")> _
    Public Property PEStatusDescription() As String
        Get
            Return Me._PEStatusDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PEStatusDescription, value) = False) Then
                Me.SendPropertyChanging()
                Me._PEStatusDescription = value
                Me.SendPropertyChanged("PEStatusDescription")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelMastPEStatus_DormeVelPedidodoEsclarecimento", Storage:="_DormeVelPedidodoEsclarecimentos", ThisKey:="PEStatusId", OtherKey:="PEStatusId")> _
    Public Property DormeVelPedidodoEsclarecimentos() As EntitySet(Of DormeVelPedidodoEsclarecimento)
        Get
            Return Me._DormeVelPedidodoEsclarecimentos
        End Get
        Set(value As EntitySet(Of DormeVelPedidodoEsclarecimento))
            ' Copies the items of value into the existing set instead of replacing the field, so
            ' the attach and detach callbacks from the constructor stay in place.
            Me._DormeVelPedidodoEsclarecimentos.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    Private Sub attach_DormeVelPedidodoEsclarecimentos(entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging()
        entity.DormeVelMastPEStatus = Me
    End Sub

    Private Sub detach_DormeVelPedidodoEsclarecimentos(entity As DormeVelPedidodoEsclarecimento)
        Me.SendPropertyChanging()
        entity.DormeVelMastPEStatus = Nothing
    End Sub
End Class
