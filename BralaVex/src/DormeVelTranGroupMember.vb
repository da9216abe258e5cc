' Maps rows of dbo.DormeVelTranGroupMembers, each tying an EmployeeId to a GroupId with its own
' message status, read and receiver-delete flags and uploaded file name, under a
' database-generated GroupMemberId. The employee is the only association: an EntityRef to
' DormeVelEmployeeBasic whose setter moves the row between employees' DormeVelTranGroupMembers
' collections and copies EmployeeId. GroupId is a plain integer with no reference object and no
' lock. Each setter raises PropertyChanging before storing a changed value and PropertyChanged
' after it so a DataContext can track the change.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic

<Table(Name:="dbo.DormeVelTranGroupMembers")> _
Partial Public Class DormeVelTranGroupMember
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _GroupMemberId As Integer

    Private _GroupId As Integer

    Private _EmployeeId As Integer

    Private _MessageStatus As String

    Private _IsMessageRead As Boolean

    Private _IsReceiverDelete As Boolean

    Private _UploadedFile As String

    ''' <summary>
    ''' HasLoadedOrAssignedValue on this EntityRef becomes True once the employee is loaded or
    ''' assigned, and from then on the EmployeeId setter refuses a different value.
    ''' </summary>
    Private _DormeVelEmployeeBasic As EntityRef(Of DormeVelEmployeeBasic)

    Public Sub New()
        ' The EntityRef must exist before EmployeeId or DormeVelEmployeeBasic is set, since both
        ' setters read it.
        Me._DormeVelEmployeeBasic = New EntityRef(Of DormeVelEmployeeBasic)()
    End Sub

    ''' <summary>
    ''' SQL Server fills this IDENTITY key on insert, and AutoSync.OnInsert copies it back after
    ''' SubmitChanges; a new member reads 0 until then.
    ''' </summary>
    <Column(Storage:="_GroupMemberId", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property GroupMemberId() As Integer
        Get
            Return Me._GroupMemberId
        End Get
        Set(ByVal value As Integer)
            If ((Me._GroupMemberId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._GroupMemberId = value
                Me.SendPropertyChanged("GroupMemberId")
            End If
        End Set
    End Property

    <Column(Storage:="_GroupId", DbType:="Int NOT NULL")> _
    Public Property GroupId() As Integer
        Get
            Return Me._GroupId
        End Get
        Set(ByVal value As Integer)
            ' GroupId has no associated EntityRef, so unlike EmployeeId it can be changed at any
            ' time without an exception.
            If ((Me._GroupId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._GroupId = value
                Me.SendPropertyChanged("GroupId")
            End If
        End Set
    End Property

    <Column(Storage:="_EmployeeId", DbType:="Int NOT NULL")> _
    Public Property EmployeeId() As Integer
        Get
            Return Me._EmployeeId
        End Get
        Set(ByVal value As Integer)
            If ((Me._EmployeeId = value)  _
                        = false) Then
                ' Once the employee reference is loaded or assigned, setting the key directly
                ' throws. Change the member through DormeVelEmployeeBasic instead, which also keeps
                ' the employee's DormeVelTranGroupMembers collection in step.
                If Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._EmployeeId = value
                Me.SendPropertyChanged("EmployeeId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Limited to 10 characters by its VarChar(10) column; the setter does not check length.
    ''' </summary>
    <Column(Storage:="_MessageStatus", DbType:="VarChar(10)")> _
    Public Property MessageStatus() As String
        Get
            Return Me._MessageStatus
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MessageStatus, value) = false) Then
                Me.SendPropertyChanging
                Me._MessageStatus = value
                Me.SendPropertyChanged("MessageStatus")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The read and receiver-delete flags live on the member row, so each employee in a group keeps
    ''' their own state for the same GroupId.
    ''' </summary>
    <Column(Storage:="_IsMessageRead", DbType:="Bit NOT NULL")> _
    Public Property IsMessageRead() As Boolean
        Get
            Return Me._IsMessageRead
        End Get
        Set(ByVal value As Boolean)
            If ((Me._IsMessageRead = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsMessageRead = value
                Me.SendPropertyChanged("IsMessageRead")
            End If
        End Set
    End Property

    <Column(Storage:="_IsReceiverDelete", DbType:="Bit NOT NULL")> _
    Public Property IsReceiverDelete() As Boolean
        Get
            Return Me._IsReceiverDelete
        End Get
        Set(ByVal value As Boolean)
            If ((Me._IsReceiverDelete = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._IsReceiverDelete = value
                Me.SendPropertyChanged("IsReceiverDelete")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds up to 100 characters, or Nothing when the column is NULL.
    ''' </summary>
    <Column(Storage:="_UploadedFile", DbType:="VarChar(100)")> _
    Public Property UploadedFile() As String
        Get
            Return Me._UploadedFile
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._UploadedFile, value) = false) Then
                Me.SendPropertyChanging
                Me._UploadedFile = value
                Me.SendPropertyChanged("UploadedFile")
            End If
        End Set
    End Property

    <Association(Name:="DormeVelEmployeeBasic_DormeVelTranGroupMember", Storage:="_DormeVelEmployeeBasic", ThisKey:="EmployeeId", OtherKey:="EmployeeId", IsForeignKey:=true)> _
    Public Property DormeVelEmployeeBasic() As DormeVelEmployeeBasic
        Get
            Return Me._DormeVelEmployeeBasic.Entity
        End Get
        Set(ByVal value As DormeVelEmployeeBasic)
            Dim previousValue As DormeVelEmployeeBasic = Me._DormeVelEmployeeBasic.Entity
            ' The OrElse clause admits an assignment while the reference is still neither loaded
            ' nor assigned, even if Entity compares equal, so the first assignment always marks it
            ' assigned and copies EmployeeId.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._DormeVelEmployeeBasic.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' Entity is cleared before Remove, so while the old employee's collection runs its
                ' removal, this row already points at no employee.
                If (Not (previousValue) Is Nothing) Then
                    Me._DormeVelEmployeeBasic.Entity = Nothing
                    previousValue.DormeVelTranGroupMembers.Remove(Me)
                End If
                Me._DormeVelEmployeeBasic.Entity = value
                If (value Is Nothing) Then
                    ' Detaching sets EmployeeId to 0, the Integer default, through the field,
                    ' bypassing the key setter's exception check.
                    Me._EmployeeId = CType(Nothing, Integer)
                Else
                    value.DormeVelTranGroupMembers.Add(Me)
                    ' Example: assigning an employee whose EmployeeId is 12 adds this row to that
                    ' employee's DormeVelTranGroupMembers and sets EmployeeId to 12 through the
                    ' field; a later direct EmployeeId = 15 then throws.
                    Me._EmployeeId = value.EmployeeId
                End If
                Me.SendPropertyChanged("DormeVelEmployeeBasic")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised with the shared empty-name args before each field changes; SendPropertyChanged
    ''' follows with the property's name once the new value is stored.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
